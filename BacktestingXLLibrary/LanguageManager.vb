Imports System.Globalization
Imports System.Threading

''' <summary>Applies the interface language that the ribbon's dropdown selects.</summary>
Public Class LanguageManager
    Public Shared Sub ChangeInterfaceLangugae(ByVal culture As CultureInfo)
        Thread.CurrentThread.CurrentUICulture = culture
    End Sub
End Class

''' <summary>Excel, as the add-in's startup hands it over; the ribbon and the manager work on it.</summary>
Public Module ExcelApplication
    Public MyExcel As Microsoft.Office.Interop.Excel.Application
End Module
