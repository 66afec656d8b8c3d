' Stand-in for Excel as the add-in's host: runs the add-in in an AppDomain of its own as Excel does
' (no entry assembly there), creates Excel, ThisAddIn and the ribbon, raises Load, then reads commands
' from standard input: click NAME, select NAME INDEX, open PATH, show, quit.
Imports System.IO
Imports BacktestingXLPackage2010
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools.Ribbon

Public Module Host

    Public Sub Main()
        AppDomain.CreateDomain("AddIn", Nothing, AppDomain.CurrentDomain.SetupInformation).DoCallBack(AddressOf Run)
    End Sub

    ''' <summary>Creates the add-in on that Excel and returns its ribbon, loaded, with the working directory at the root.</summary>
    Public Function Join(excel As Application) As RibbonBase
        Environment.CurrentDirectory = "/"
        Dim addIn As New ThisAddIn(New ApplicationFactory, excel)
        addIn.PerformStartup()
        Dim ribbon = addIn.CreateRibbonObjects()(0)
        ribbon.PerformLoad()
        Return ribbon
    End Function

    Private Sub Run()
        Dim folder = Environment.CurrentDirectory
        Dim excel As New Application
        Dim ribbon = Join(excel)
        Console.WriteLine("ready")
        Dim line = Console.ReadLine()
        While line IsNot Nothing AndAlso line <> "quit"
            Dim words = line.Split({" "c}, 3)
            Try
                Select Case words(0)
                    Case "click" : ribbon.Control(words(1)).PerformClick()
                    Case "select" : CType(ribbon.Control(words(1)), RibbonDropDown).PerformSelect(CInt(words(2)))
                    Case "open" : excel.Workbooks.Open(Path.Combine(folder, line.Substring(5)))
                    Case "show" : Show(excel.ActiveSheet)
                End Select
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            Console.WriteLine("done: " & line)
            line = Console.ReadLine()
        End While
    End Sub

    Private Sub Show(sheet As Worksheet)
        Dim used = sheet?.Sheet.RangeUsed()
        If used Is Nothing Then Return
        Console.WriteLine(sheet.Sheet.Name)
        For Each row In used.Rows()
            Console.WriteLine(String.Join(vbTab, row.Cells().Select(Function(c) c.Value)))
        Next
    End Sub

End Module
