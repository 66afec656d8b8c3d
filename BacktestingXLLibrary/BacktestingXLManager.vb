Imports System.Collections.Specialized
Imports System.Globalization
Imports System.Net
Imports System.Resources
Imports Microsoft.Office.Interop.Excel

<Assembly: NeutralResourcesLanguage("en", UltimateResourceFallbackLocation.Satellite)>

''' <summary>The commands behind the ribbon; their texts are in the culture that the manager is given.</summary>
Public Class BacktestingXLManager

    ''' <summary>
    ''' Runs the ribbon's commands on the active sheet of MyExcel: commands that need input get it
    ''' through Ask, which turns resource names into phrases of the manager's culture and shows an
    ''' InputDialog, and all messages go through Say, which titles each box with GroupNameProduct.
    ''' The strategy editor and the report both start from DataSheet, which finds the data rows.
    ''' Capital and commission come from My.Settings, which RunSettings edits and saves, and
    ''' registration and update checks call the server at My.Settings.ServerAddress with
    ''' GroupNameProduct and GroupProduct, so both properties need setting before those commands
    ''' run.
    ''' </summary>
    Private Shared ReadOnly Strings As New ResourceManager("BacktestingXLLibrary.Strings", GetType(BacktestingXLManager).Assembly)
    ''' <summary>
    ''' Passed to every lookup in Phrase; when it is Nothing, ResourceManager falls back to the
    ''' thread's current UI culture.
    ''' </summary>
    Private ReadOnly Culture As CultureInfo

    Public Property GroupNameProduct As String
    Public Property GroupProduct As Long

    Public Sub New(ByVal culture As CultureInfo)
        Me.Culture = culture
    End Sub

    Private Function Phrase(ByVal name As String) As String
        ' Gives Nothing when no resource of that name exists in the culture or its fallbacks.
        Return Strings.GetString(name, Culture)
    End Function

    Private Sub Say(ByVal message As String, Optional ByVal style As MsgBoxStyle = MsgBoxStyle.Exclamation)
        MsgBox(message, style, GroupNameProduct)
    End Sub

    ''' <summary>A dialog of the named fields and their texts; Nothing when cancelled.</summary>
    Private Function Ask(ByVal title As String, ByVal ParamArray fields() As Object) As String()
        ' fields alternates a resource name and a starting text, so they must come in pairs:
        ' ("Formula", "=A1") gives texts(0) the phrase for Formula and texts(1) "=A1".
        Dim texts(fields.Length - 1) As String
        For i As Integer = 0 To fields.Length - 1 Step 2
            texts(i) = Phrase(CStr(fields(i)))
            texts(i + 1) = CStr(fields(i + 1))
        Next
        ' Using disposes the dialog once its answers have been read.
        Using dialog As New InputDialog(Phrase(title), Phrase("OK"), Phrase("Cancel"), texts)
            Return dialog.Ask()
        End Using
    End Function

    ''' <summary>The active sheet and the last row whose column A is filled; Nothing, after a message, when there is none.</summary>
    Private Function DataSheet(ByRef last As Integer) As Worksheet
        ' Nothing when no workbook is open.
        Dim sheet As Worksheet = MyExcel.ActiveSheet
        If sheet Is Nothing Then
            Say(Phrase("NoWorkbook"))
            Return Nothing
        End If
        ' Row 1 is the header; the scan stops at the first empty cell of column A, so rows after a
        ' gap are ignored. Example: A2:A101 filled and A102 empty give last = 101.
        last = 1
        While CStr(sheet.Cells(last + 1, 1).Value) <> ""
            last += 1
        End While
        ' last stays 1 only when A2 is empty.
        If last = 1 Then
            Say(Phrase("NoData"))
            Return Nothing
        End If
        Return sheet
    End Function

    Public Sub RunStrategyEditor()
        Dim last As Integer
        Dim sheet As Worksheet = DataSheet(last)
        If sheet Is Nothing Then Return
        ' The formula now in C2 is offered as the starting text.
        Dim answer() As String = Ask("EditorTitle", "Formula", sheet.Range("C2").Formula)
        If answer Is Nothing Then Return
        If answer(0).Trim() = "" Then
            Say(Phrase("EmptyFormula"))
            Return
        End If
        ' One formula assigned to the whole range has its relative references moved row by row, so
        ' =IF(D2>E2,-1,1) becomes =IF(D101>E101,-1,1) in row 101.
        sheet.Range("C2:C" & last).Formula = answer(0)
    End Sub

    ''' <summary>Trades the signals of column C at the prices of column B with the whole equity.</summary>
    Public Sub RunDetailedReport()
        Dim last As Integer
        Dim sheet As Worksheet = DataSheet(last)
        If sheet Is Nothing Then Return
        Dim capital As Double = My.Settings.InitialCapital
        Dim commission As Double = My.Settings.Commission
        Dim equity As Double = capital
        Dim peak As Double = capital
        ' drawdown starts at 0 and is kept as a percentage of the equity peak.
        Dim drawdown, units, entryPrice As Double
        Dim entryDate As Object = Nothing
        Dim position As Integer = 0
        Dim trades As New List(Of Object())
        For row As Integer = 2 To last
            ' The last row closes the last trade at its price and opens none.
            Dim signal As Integer = If(row = last, 0, Math.Sign(Val(CStr(sheet.Cells(row, 3).Value))))
            ' Only a change of signal closes or opens a position; an equal signal keeps the trade
            ' running.
            If signal = position Then Continue For
            Dim price As Double = CDbl(sheet.Cells(row, 2).Value)
            Dim day As Object = sheet.Cells(row, 1).Value
            If position <> 0 Then
                ' position signs the gain, so a short earns when the price falls. Example: 99.9167
                ' units short from 12 to 9 with commission 1 give 299.75 - 1 = 298.75.
                Dim profit As Double = units * (price - entryPrice) * position - commission
                equity += profit
                peak = Math.Max(peak, equity)
                ' Equity and drawdown are updated only at exits. Example: peak 1497.75 and equity
                ' 1197.2 give 300.55 / 1497.75 * 100 = 20.0668.
                drawdown = Math.Max(drawdown, (peak - equity) / peak * 100)
                trades.Add({Phrase(If(position > 0, "Long", "Short")), entryDate, entryPrice, day, price, profit})
            End If
            position = signal
            ' The whole equity is reinvested at each change; when the new signal is 0 these values
            ' are overwritten before any profit uses them.
            units = equity / price
            entryPrice = price
            entryDate = day
        Next

        ' The added workbook becomes active, so the report goes to its first sheet and the data
        ' sheet is left untouched.
        MyExcel.Workbooks.Add()
        Dim report As Worksheet = MyExcel.ActiveSheet
        ' Pairs of resource name and value, written to rows 1 to 6 as label in column A and value
        ' in column B.
        Dim summary() As Object = {"InitialCapital", capital, "FinalEquity", equity, "NetProfit", equity - capital,
            "Trades", trades.Count, "WinningTrades", trades.Where(Function(t) CDbl(t(5)) > 0).Count(), "MaxDrawdown", drawdown}
        For i As Integer = 0 To 5
            report.Cells(i + 1, 1).Value = Phrase(CStr(summary(2 * i)))
            report.Cells(i + 1, 2).Value = summary(2 * i + 1)
        Next
        ' Headers go to row 8 and trades from row 9, each trade array being in this column order.
        Dim columns() As String = {"Direction", "EntryDate", "EntryPrice", "ExitDate", "ExitPrice", "Profit"}
        For column As Integer = 0 To 5
            report.Cells(8, column + 1).Value = Phrase(columns(column))
            For i As Integer = 0 To trades.Count - 1
                report.Cells(9 + i, column + 1).Value = trades(i)(column)
            Next
        Next
    End Sub

    Public Sub RunSettings()
        ' The doubles become text through CStr and come back through Double.TryParse, both in the
        ' current culture, so the shown values parse back.
        Dim answer() As String = Ask("SettingsTitle", "InitialCapital", My.Settings.InitialCapital, "Commission", My.Settings.Commission)
        If answer Is Nothing Then Return
        Dim capital, commission As Double
        ' A negative or non-numeric entry, such as "-5" or "one", saves nothing.
        If Not Double.TryParse(answer(0), capital) OrElse Not Double.TryParse(answer(1), commission) OrElse capital < 0 OrElse commission < 0 Then
            Say(Phrase("BadNumber"))
            Return
        End If
        My.Settings.InitialCapital = capital
        My.Settings.Commission = commission
        ' Save persists the user-scoped values for the next session.
        My.Settings.Save()
    End Sub

    Public Sub RunRegistration()
        Dim answer() As String = Ask("RegistrationTitle", "Name", "", "Key", "")
        If answer Is Nothing Then Return
        ' Both the name and the key must contain more than blanks.
        If answer.Any(Function(field) field.Trim() = "") Then
            Say(Phrase("EmptyField"))
            Return
        End If
        ' Sent as a form-encoded POST; the server's reply is shown as it comes.
        Dim form As New NameValueCollection From {{"product", GroupNameProduct}, {"group", CStr(GroupProduct)}, {"name", answer(0)}, {"key", answer(1)}}
        Try
            Using client As New WebClient
                Say(Text.Encoding.UTF8.GetString(client.UploadValues(My.Settings.ServerAddress & "register", form)), MsgBoxStyle.Information)
            End Using
        Catch ex As WebException
            ' Only WebException is caught here.
            Say(Phrase("ServerUnreachable"))
        End Try
    End Sub

    ''' <summary>Tells when the server has a newer version; with showMessage also when not, or unreachable.</summary>
    Public Sub RunAutoupdate(ByVal showMessage As Boolean)
        Dim newest As Version
        Try
            Using client As New WebClient
                ' The trimmed reply is parsed as a Version, so "1.1" gives 1.1. A non-success
                ' status such as 404 also raises WebException and is treated like an unreachable
                ' server.
                newest = New Version(client.DownloadString(My.Settings.ServerAddress & "version?product=" & Uri.EscapeDataString(GroupNameProduct) & "&group=" & GroupProduct).Trim())
            End Using
        Catch ex As WebException
            If showMessage Then Say(Phrase("ServerUnreachable"))
            Return
        End Try
        If newest > GetType(BacktestingXLManager).Assembly.GetName().Version Then
            Say(String.Format(Phrase("NewVersion"), newest), MsgBoxStyle.Information)
        ElseIf showMessage Then
            Say(Phrase("CurrentVersion"), MsgBoxStyle.Information)
        End If
    End Sub

End Class
