' Stand-in for the VSTO add-in runtime (Microsoft.Office.Tools): the add-in base with Startup and the
' factory that hands the ribbon its controls. The host creates the add-in, raises Startup and asks
' it for its ribbons.
Imports Microsoft.Office.Tools.Ribbon

Namespace Microsoft.Office.Tools

    Public Class AddInBase
        Public ReadOnly Property Application As Global.Microsoft.Office.Interop.Excel.Application
        Public Event Startup(sender As Object, e As EventArgs)

        Public Sub New(application As Global.Microsoft.Office.Interop.Excel.Application)
            Me.Application = application
        End Sub

        Public Sub PerformStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Public Overridable Function CreateRibbonObjects() As RibbonBase()
            Return {}
        End Function
    End Class

    Namespace Excel
        Public Class ApplicationFactory
            Public Function GetRibbonFactory() As RibbonFactory
                Return New RibbonFactory
            End Function
        End Class
    End Namespace

End Namespace
