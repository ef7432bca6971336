' A stand-in for Excel's object model: the members that the customization and the host call, over
' a workbook held in memory. It is not Excel.
Namespace Microsoft.Office.Interop.Excel

    Public Class Application
        Public Property ActiveSheet As Worksheet
        Public ReadOnly Worksheets As New List(Of Worksheet)

        ''' <summary>
        ''' A new workbook has Sheet1, Sheet2 and Sheet3, and Sheet1 is active.
        ''' </summary>
        Public Sub New()
            For i = 1 To 3
                Worksheets.Add(New Worksheet(Me, "Sheet" & i))
            Next
            ActiveSheet = Worksheets(0)
        End Sub

        Public ReadOnly Property Sheets(ByVal name As String) As Worksheet
            Get
                Return Worksheets.First(Function(sheet) sheet.Name = name)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly Application As Application
        Public ReadOnly Name As String
        ''' <summary>
        ''' The cells that have been reached, by row and then column.
        ''' </summary>
        Public ReadOnly UsedCells As New SortedDictionary(Of (Integer, Integer), Range)
        Public ReadOnly Shapes As New Dictionary(Of String, Shape)

        Public Sub New(ByVal application As Application, ByVal name As String)
            Me.Application = application
            Me.Name = name
        End Sub

        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                If Not UsedCells.ContainsKey((row, column)) Then UsedCells((row, column)) = New Range
                Return UsedCells((row, column))
            End Get
        End Property

        Public Sub [Select]()
            Application.ActiveSheet = Me
        End Sub
    End Class

    Public Class Range
        Public Property Value As Object
        Public ReadOnly Font As New Font
    End Class

    Public Class Font
        ''' <summary>
        ''' RGB as Excel reads it; 0, black, until one is set.
        ''' </summary>
        Public Property Color As Integer
    End Class

    Public Class Shape
        Public Property Name As String
        Public Property Left As Double
        Public Property Top As Double
        Public Property Rotation As Double
    End Class

End Namespace

Namespace Microsoft.Office.Core

    Public Enum RibbonControlSize
        RibbonControlSizeRegular
        RibbonControlSizeLarge
    End Enum

End Namespace
