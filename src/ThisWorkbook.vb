''' <summary>
''' The workbook that the customization belongs to. The host creates it with its factory and its
''' application, and it joins them to Globals for the ribbon.
''' </summary>
Public NotInheritable Class ThisWorkbook
    Inherits Microsoft.Office.Tools.Excel.WorkbookBase

    Public Sub New(ByVal factory As Microsoft.Office.Tools.Excel.Factory, ByVal application As Microsoft.Office.Interop.Excel.Application)
        MyBase.New(application)
        Globals.Factory = factory
        Globals.ThisWorkbook = Me
        Globals.Sheet2 = application.Sheets("Sheet2")
        Globals.Sheet3 = application.Sheets("Sheet3")
    End Sub
End Class

Friend Module Globals
    Friend Factory As Microsoft.Office.Tools.Excel.Factory
    Friend ThisWorkbook As ThisWorkbook
    Friend Sheet2, Sheet3 As Microsoft.Office.Interop.Excel.Worksheet
End Module
