Imports BacktestingXLLibrary
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools.Ribbon

''' <summary>
''' The add-in as Excel starts it: the startup hands Excel to the library, and Excel gets the ribbon
''' from here.
''' </summary>
Public Class ThisAddIn
    Inherits Microsoft.Office.Tools.AddInBase

    Public Sub New(ByVal factory As ApplicationFactory, ByVal application As Microsoft.Office.Interop.Excel.Application)
        MyBase.New(application)
        Globals.Factory = factory
    End Sub

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        MyExcel = Application
    End Sub

    Public Overrides Function CreateRibbonObjects() As RibbonBase()
        Return {New BacktestingXLPackageRibbon()}
    End Function
End Class

Friend NotInheritable Class Globals
    Friend Shared Factory As ApplicationFactory
End Class
