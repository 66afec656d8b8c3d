Imports System.IO
Imports System.Net
Imports BacktestingXLLibrary
Imports Xunit

''' <summary>
''' Drives the ribbon's commands end to end and checks the sheets and message texts they leave: the
''' formula editor, the report with numbers traced by hand, the settings dialog, and registration
''' and update checks against VendorServer, run on its own thread at the address that the library's
''' settings hold by default.
''' </summary>
Public Class ManagerTests

    <Fact>
    Public Sub TheEditorWritesTheFormulaToEveryDataRowWithItsReferencesMoved()
        Dim ribbon = Join()
        Click(ribbon, "ButtonStrategyMovAvgCross")
        ' The moving-average strategy leaves its formula in C2, which the editor offers as
        ' starting text before the new formula replaces it.
        Assert.Contains("=IF(D2>E2,1,IF(D2<E2,-1,0))", Click(ribbon, "ButtonStrategyEditor", {"=IF(D2>E2,-1,1)"}).Single())
        Dim sheet = MyExcel.ActiveSheet
        Assert.Equal("=IF(D101>E101,-1,1)", sheet.Range("C101").Formula)
        ' The value evaluated in row 101 must follow the moved references of the new formula.
        Assert.Equal(If(sheet.Cells(101, 4).Value > sheet.Cells(101, 5).Value, -1.0, 1.0), sheet.Cells(101, 3).Value)
    End Sub

    <Fact>
    Public Sub TheEditorRefusesNoWorkbookNoDataAndAnEmptyFormula()
        Dim ribbon = Join()
        Assert.Equal({"No workbook is open."}, Click(ribbon, "ButtonStrategyEditor"))
        MyExcel.Workbooks.Add()
        ' The added workbook is empty, so DataSheet finds last = 1.
        Assert.StartsWith("The active sheet has no data rows", Click(ribbon, "ButtonStrategyEditor").Single())
        Click(ribbon, "ButtonStrategyCloseMovAvg")
        Assert.Equal("The formula must not be empty.", Click(ribbon, "ButtonStrategyEditor", {" "}).Last())
        ' A blank answer leaves the strategy's formula in place, with its references moved to row
        ' 3.
        Assert.Equal("=IF(B3>D3,1,IF(B3<D3,-1,0))", MyExcel.ActiveSheet.Range("C3").Formula)
    End Sub

    ''' <summary>Long from 10 to 12, short from 12 to 9, flat, then short from 10 to the last price 12.</summary>
    <Fact>
    Public Sub TheReportTradesEachSignalWithTheCapitalAndCommissionOfSettings()
        Dim ribbon = Join()
        ' A negative capital and a non-numeric commission are both refused before anything is
        ' saved.
        Assert.Equal("Enter numbers of 0 or more.", Click(ribbon, "ButtonSettings", {"-5", "1"}).Last())
        Assert.Equal("Enter numbers of 0 or more.", Click(ribbon, "ButtonSettings", {"100", "one"}).Last())
        Click(ribbon, "ButtonSettings", {"1000", "1"})
        MyExcel.Workbooks.Add()
        ' Price and signal for each row; the report treats the last signal as 0, so the final
        ' short closes at 12.
        Dim rows(,) As Double = {{10, 1}, {11, 1}, {12, -1}, {9, 0}, {10, -1}, {12, -1}}
        For row As Integer = 0 To 5
            MyExcel.ActiveSheet.Cells(row + 2, 1).Value = New Date(2024, 1, row + 1)
            MyExcel.ActiveSheet.Cells(row + 2, 2).Value = rows(row, 0)
            MyExcel.ActiveSheet.Cells(row + 2, 3).Value = rows(row, 1)
        Next
        Click(ribbon, "ButtonDetailedReport")
        Dim report = MyExcel.ActiveSheet
        ' Final equity is 1000 + 199 + 298.75 - 300.55 = 1197.2, drawdown is 300.55 / 1497.75 =
        ' 20.0668 percent, and two of the three trades win.
        Assert.Equal({1000, 1197.2, 197.2, 3, 2, 20.0668}, Enumerable.Range(1, 6).Select(Function(row) Math.Round(CDbl(report.Cells(row, 2).Value), 4)))
        Assert.Equal({"Short", #1/5/2024#, 10.0, #1/6/2024#, 12.0}, Enumerable.Range(1, 5).Select(Function(column) report.Cells(11, column).Value))
        ' The third trade is 1497.75 / 10 = 149.775 units short from 10 to 12, minus commission 1.
        Assert.Equal(-300.55, CDbl(report.Cells(11, 6).Value), 6)
        ' Restores the defaults; the dialog's starting texts show the saved 1000 and 1.
        Assert.Contains("|1000|1|", Click(ribbon, "ButtonSettings", {"10000", "0"}).Single())
    End Sub

    <Fact>
    Public Sub RegistrationAndUpdatesTalkToTheServer()
        Dim table As String = Path.GetTempFileName()
        Dim listener As New HttpListener
        ' This is the ServerAddress default, so the library reaches this listener.
        listener.Prefixes.Add("http://127.0.0.1:8077/")
        listener.Start()
        Dim server As New Threading.Thread(Sub() VendorServer.Serve(listener, table))
        server.Start()
        Dim ribbon = Join()
        Assert.Equal("Registration refused: the key is not valid.", Click(ribbon, "Registration", {"Ivan", "KEY-1"}).Last())
        Assert.Equal("Fill in the name and the key.", Click(ribbon, "Registration", {"Ivan", ""}).Last())
        For Each version In {({"1.1", "A new version is available: 1.1."}), ({"1.0.0.0", "You have the newest version."}), ({"0.9", "You have the newest version."})}
            File.WriteAllText(table, "BacktestingXLPro 68 " & version(0))
            Assert.Equal({version(1)}, Click(ribbon, "btnNewVersion"))
        Next
        listener.Stop()
        ' Stopping the listener makes GetContext fail, which ends Serve, so the thread can be
        ' joined.
        server.Join()
        ' With nothing listening, the request raises WebException and the unreachable message is
        ' shown.
        Assert.Equal({"The server cannot be reached."}, Click(ribbon, "btnNewVersion"))
    End Sub

End Class
