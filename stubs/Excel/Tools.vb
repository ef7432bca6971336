' A stand-in for the Office tools runtime: the ribbon classes with the members that the designer
' code calls, PerformLoad and PerformClick for the host, the factory and WorkbookBase. It shows
' nothing: the host prints the ribbon.
Namespace Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom
        Office
    End Enum

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonControlEventArgs
        Inherits EventArgs
    End Class

    Public Class RibbonFactory
        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton
        End Function
    End Class

    ''' <summary>
    ''' What tabs, groups and buttons share. There is no layout here, so the layout calls do nothing.
    ''' </summary>
    Public Class RibbonComponent
        Public Property Label As String
        Public Property Name As String

        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(ByVal performLayout As Boolean)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonTab
        Inherits RibbonComponent
        Public ReadOnly ControlId As New RibbonControlId
        Public ReadOnly Groups As New List(Of RibbonGroup)
    End Class

    Public Class RibbonGroup
        Inherits RibbonComponent
        Public ReadOnly Items As New List(Of RibbonComponent)
    End Class

    Public Class RibbonButton
        Inherits RibbonComponent
        Public Property ControlSize As Microsoft.Office.Core.RibbonControlSize
        Public Property Image As System.Drawing.Image
        Public Property ShowImage As Boolean
        Public Event Click(ByVal sender As Object, ByVal e As RibbonControlEventArgs)

        ''' <summary>
        ''' Raises Click only when the host calls this method, with a new, empty
        ''' RibbonControlEventArgs; in Office the runtime raises Click when a user clicks the
        ''' button.
        ''' </summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs)
        End Sub
    End Class

    Public Class RibbonBase
        Inherits System.ComponentModel.Component
        Public ReadOnly Factory As RibbonFactory
        Public Property Name As String
        Public Property RibbonType As String
        Public ReadOnly Tabs As New List(Of RibbonTab)
        Public Event Load(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

        Public Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        ''' <summary>
        ''' Raises Load only when the host calls this method, and the host does so after printing
        ''' the ribbon; in Office the runtime raises Load itself when it loads the ribbon.
        ''' </summary>
        Public Sub PerformLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs)
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    Public Class Factory
        Public Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return New Microsoft.Office.Tools.Ribbon.RibbonFactory
        End Function
    End Class

    Public Class WorkbookBase
        Public ReadOnly Application As Microsoft.Office.Interop.Excel.Application

        Public Sub New(ByVal application As Microsoft.Office.Interop.Excel.Application)
            Me.Application = application
        End Sub
    End Class

End Namespace
