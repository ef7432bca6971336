' A stand-in for the Excel program that hosts a customization: it opens a workbook file, loads the
' customization, prints its ribbon, clicks buttons by their labels and prints the workbook back.
Public Module Host

    ''' <summary>
    ''' Excel.exe CUSTOMIZATION.dll WORKBOOK.tsv [BUTTON-LABEL …]: the ribbon and what goes wrong go
    ''' to standard error, the workbook in the file's own format to standard output.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        Console.OutputEncoding = New Text.UTF8Encoding(False)
        If args.Length < 2 Then
            Console.Error.WriteLine("usage: Excel.exe CUSTOMIZATION.dll WORKBOOK.tsv [BUTTON-LABEL ...]")
            Return 2
        End If
        Dim application = Open(args(1))
        Dim ribbons = Load(Assembly.LoadFrom(args(0)), application)
        Dim result = 0
        For Each label In args.Skip(2)
            If Not Click(ribbons, label) Then
                Console.Error.WriteLine("no button is labelled " & label)
                result = 1
            End If
        Next
        Save(application, Console.Out)
        Return result
    End Function

    ''' <summary>
    ''' Reads a workbook file: a line a cell (SHEET ROW COLUMN VALUE [FONT-COLOUR]) or a shape
    ''' (SHEET Shape NAME LEFT TOP ROTATION), split by tabs.
    ''' </summary>
    Public Function Open(ByVal path As String) As Application
        Dim application As New Application
        For Each line In File.ReadAllLines(path)
            If line = "" Then Continue For
            Dim fields = line.Split(ControlChars.Tab)
            Dim sheet = application.Sheets(fields(0))
            If fields(1) = "Shape" Then
                sheet.Shapes(fields(2)) = New Shape With {.Name = fields(2),
                    .Left = Double.Parse(fields(3), CultureInfo.InvariantCulture),
                    .Top = Double.Parse(fields(4), CultureInfo.InvariantCulture),
                    .Rotation = Double.Parse(fields(5), CultureInfo.InvariantCulture)}
            Else
                Dim cell = sheet.Cells(Integer.Parse(fields(1)), Integer.Parse(fields(2)))
                cell.Value = fields(3)
                If fields.Length > 4 Then cell.Font.Color = Integer.Parse(fields(4))
            End If
        Next
        Return application
    End Function

    ''' <summary>
    ''' Loads a customization into the application: creates its workbook class with the factory and
    ''' the application, then each of its ribbons, prints each ribbon and raises its Load.
    ''' </summary>
    Public Function Load(ByVal customization As Assembly, ByVal application As Application) As List(Of RibbonBase)
        Dim factory As New Microsoft.Office.Tools.Excel.Factory
        Dim types = customization.GetTypes()
        For Each type In types.Where(Function(t) t.IsSubclassOf(GetType(Microsoft.Office.Tools.Excel.WorkbookBase)))
            Activator.CreateInstance(type, factory, application)
        Next
        Dim ribbons As New List(Of RibbonBase)
        For Each type In types.Where(Function(t) t.IsSubclassOf(GetType(RibbonBase)))
            Dim ribbon = CType(Activator.CreateInstance(type), RibbonBase)
            For Each ribbonTab In ribbon.Tabs
                Console.Error.WriteLine("Tab " & ribbonTab.Label)
                For Each group In ribbonTab.Groups
                    Console.Error.WriteLine("  Group " & group.Label)
                    For Each item In group.Items
                        Console.Error.WriteLine("    Button " & item.Label)
                    Next
                Next
            Next
            ribbon.PerformLoad()
            ribbons.Add(ribbon)
        Next
        Return ribbons
    End Function

    ''' <summary>
    ''' Clicks the button with this label; False when no ribbon has one.
    ''' </summary>
    Public Function Click(ByVal ribbons As List(Of RibbonBase), ByVal label As String) As Boolean
        Dim button = ribbons.SelectMany(Function(r) r.Tabs).SelectMany(Function(t) t.Groups).
            SelectMany(Function(g) g.Items).OfType(Of RibbonButton)().FirstOrDefault(Function(b) b.Label = label)
        If button Is Nothing Then Return False
        button.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Writes the workbook in the format that Open reads: each sheet's non-empty cells, then its
    ''' shapes.
    ''' </summary>
    Public Sub Save(ByVal application As Application, ByVal writer As TextWriter)
        For Each sheet In application.Worksheets
            For Each cell In sheet.UsedCells
                Dim value = Convert.ToString(cell.Value.Value, CultureInfo.InvariantCulture)
                If value = "" Then Continue For
                writer.WriteLine(String.Join(ControlChars.Tab, sheet.Name, cell.Key.Item1, cell.Key.Item2, value) &
                    If(cell.Value.Font.Color = 0, "", ControlChars.Tab & cell.Value.Font.Color))
            Next
            For Each shape In sheet.Shapes.Values
                writer.WriteLine(String.Join(ControlChars.Tab, sheet.Name, "Shape", shape.Name,
                    shape.Left.ToString(CultureInfo.InvariantCulture), shape.Top.ToString(CultureInfo.InvariantCulture),
                    shape.Rotation.ToString(CultureInfo.InvariantCulture)))
            Next
        Next
    End Sub

End Module
