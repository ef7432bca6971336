' Globals and Ribbon1's fields are shared, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the template and loads the customization with the host's own steps, then clicks the
''' buttons by their labels and reads sheet 2.
''' </summary>
Public Class RibbonTests
    Private ReadOnly Workbook As Application = Host.Open(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ExcelTemplate1.tsv"))
    Private ReadOnly Sheet As Worksheet = Workbook.Sheets("Sheet2")
    Private ReadOnly Ribbons As List(Of Microsoft.Office.Tools.Ribbon.RibbonBase) = Host.Load(GetType(ExcelTemplate1.Ribbon1).Assembly, Workbook)

    ''' <summary>
    ''' Fills columns J, K and L of each row, the first value, with the values after it.
    ''' </summary>
    Private Sub Fill(ByVal ParamArray rows()() As Object)
        For Each row In rows
            For i = 1 To row.Length - 1
                Sheet.Cells(CInt(row(0)), 9 + i).Value = row(i)
            Next
        Next
    End Sub

    Private Sub Click(ByVal label As String)
        Assert.True(Host.Click(Ribbons, label))
    End Sub

    Private Function Text(ByVal row As Integer, ByVal column As Integer) As String
        Return Convert.ToString(Sheet.Cells(row, column).Value)
    End Function

    ''' <summary>
    ''' The running time in row 27, " N分 N秒", in seconds.
    ''' </summary>
    Private Function Seconds(ByVal column As Integer) As Double
        Dim parts = Text(27, column).Split("分"c, "秒"c)
        Return Val(parts(0)) * 60 + Val(parts(1))
    End Function

    Private Sub AssertNoResults()
        For row = 27 To 30
            For column = 10 To 12
                Assert.Equal("", Text(row, column))
            Next
        Next
    End Sub

    <Fact>
    Public Sub LoadShowsTheRibbonWithItsImages()
        Dim ribbon = Ribbons.Single()
        Dim group = ribbon.Tabs.Single().Groups.Single()
        Assert.Equal("elvoNix_Sinkansen", ribbon.Tabs.Single().Label)
        Assert.Equal("東北新幹線上り", group.Label)
        Assert.Equal({"計算開始", "計算シートのリセット"}, group.Items.Select(Function(b) b.Label))
        Assert.All(group.Items.Cast(Of Microsoft.Office.Tools.Ribbon.RibbonButton), Sub(b) Assert.NotNull(b.Image))
    End Sub

    <Fact>
    Public Sub StartRunsTheMarkedTrainsToTokyo()
        Fill({7, "○", "○"}, {9, "300", "300"}, {17, "○"}, {18, "○"})
        Click("計算開始")

        For column = 10 To 11
            Assert.Matches("^ \d+分 \d+秒$", Text(27, column))
            Assert.Equal("上野", Text(29, column))
            Assert.True(CDbl(Sheet.Cells(30, column).Value) >= 351.8)
        Next
        Assert.True(Seconds(10) > Seconds(11))
        ' Train 1 slows for 大宮 and 上野, not for Tokyo, where no stop can be set.
        Assert.Equal(300, CDbl(Sheet.Cells(28, 10).Value), 6)
        For row = 27 To 30
            Assert.Equal("", Text(row, 12))
        Next
        For i = 1 To 2
            ' The end of the line, (36, 185) in millimetres, in points.
            Assert.InRange(Sheet.Shapes("PictE3_" & i).Left, 89, 89.5)
            Assert.InRange(Sheet.Shapes("PictE3_" & i).Top, 501, 502)
        Next
        Assert.Equal(205.5, Sheet.Shapes("PictE3_3").Left)
        Assert.Equal("", Text(2, 2))
    End Sub

    <Fact>
    Public Sub StartMarksEachBadInputAndRunsNothing()
        ' Row 7 marks train 1, row 8 gives its interval and row 9 its speed; then the row and the
        ' column of the bad input, and its message.
        Dim cases = {
            ("", "", "300", 7, 12, "　走行車両を指定してください。"),
            ("○", "x", "300", 8, 10, "数値を入力して下さい。"),
            ("○", "-1", "300", 8, 10, "　走行間隔  >= 0として下さい。"),
            ("○", "", "", 9, 10, "　時速 > 0として下さい。"),
            ("○", "", "0", 9, 10, "　時速 > 0km/hとして下さい。"),
            ("○", "", "3001", 9, 10, "　時速 < 3,000 km/hとして下さい。")}
        For Each c In cases
            Dim test As New RibbonTests
            test.Fill({7, c.Item1}, {8, c.Item2}, {9, c.Item3})
            test.Click("計算開始")

            Assert.Equal("NG ", test.Text(c.Item4, 13))
            Assert.Equal(c.Item6, test.Text(c.Item4, 14))
            For Each column In {c.Item5, 13, 14}
                Assert.Equal(RGB(192, 0, 0), test.Sheet.Cells(c.Item4, column).Font.Color)
            Next
            test.AssertNoResults()
        Next
    End Sub

    <Fact>
    Public Sub ResetClearsMarksAndResultsAndKeepsInputs()
        Fill({7, "○"}, {9, "600"})
        Click("計算開始")
        Fill({8, "x"})
        Click("計算開始")
        Assert.Equal("NG ", Text(8, 13))
        Assert.Equal("上野", Text(29, 10))

        Click("計算シートのリセット")

        For row = 7 To 9
            For column = 10 To 14
                Assert.Equal(0, Sheet.Cells(row, column).Font.Color)
            Next
            Assert.Equal("", Text(row, 13) & Text(row, 14))
        Next
        AssertNoResults()
        Assert.Equal({"○", "x", "600"}, {Text(7, 10), Text(8, 10), Text(9, 10)})
    End Sub
End Class
