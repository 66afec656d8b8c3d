Imports System.IO
Imports System.Threading
Imports BacktestingXLLibrary
Imports Microsoft.Office.Tools.Ribbon
Imports Xunit

Public Class RibbonTests

    ''' <summary>
    ''' Folder holding the add-in assembly, taken from its CodeBase URI; the tests add, rename and
    ''' remove files here to steer what the add-in finds.
    ''' </summary>
    Private Shared ReadOnly AddInFolder As String = Path.GetDirectoryName(New Uri(GetType(BacktestingXLPackage2010.ThisAddIn).Assembly.CodeBase).LocalPath)

    <Fact>
    Public Sub LoadFillsTheDropdownFromTheCultureFoldersAndReportsOthers()
        ' An extra culture folder the add-in cannot use, so loading must report it in a single
        ' message box.
        Directory.CreateDirectory(Path.Combine(AddInFolder, "zz"))
        Try
            Dim ribbon As RibbonBase = Nothing
            ' The ribbon is assigned inside the lambda because Shown only runs an Action and
            ' returns the texts of the forms shown.
            Assert.StartsWith("Culture name zz is not supported.", Shown(Sub() ribbon = Join()).Single())
            Dim languages = CType(ribbon.Control("cboxLanguage"), RibbonDropDown)
            ' Sorted so the check does not depend on the order the folders are found.
            Assert.Equal({"en", "ru"}, languages.Items.Select(Function(item) CStr(item.Tag.Name)).OrderBy(Function(name) name))
            Assert.Equal(languages.SelectedItem.Tag, Thread.CurrentThread.CurrentUICulture)
            Assert.False(languages.Visible)
        Finally
            ' Removed even on failure, so later joins do not report it again.
            Directory.Delete(Path.Combine(AddInFolder, "zz"))
        End Try
    End Sub

    <Fact>
    Public Sub ASelectionIsAppliedSavedAndGivesTheNextManagerItsLanguage()
        Dim languages = CType(Join().Control("cboxLanguage"), RibbonDropDown)
        Dim russian As Integer = languages.Items.FindIndex(Function(item) item.Tag.Name = "ru")
        languages.PerformSelect(russian)
        Assert.Equal("ru", Thread.CurrentThread.CurrentUICulture.Name)
        ' A second join stands in for a restart; it must pick up the saved Russian choice.
        Dim restarted = ExcelHost.Host.Join(New Microsoft.Office.Interop.Excel.Application)
        Click(restarted, "btnLanguage")
        Assert.True(restarted.Control("cboxLanguage").Visible)
        Assert.Equal(russian, CType(restarted.Control("cboxLanguage"), RibbonDropDown).SelectedItemIndex)
        Assert.Equal({"Нет открытой книги."}, Click(restarted, "ButtonDetailedReport"))
        ' Joining again selects English, so the saved choice does not carry into other tests.
        Join()
    End Sub

    <Fact>
    Public Sub ATemplateButtonOpensItsWorkbookOrTellsTheFileIsMissing()
        Click(Join(), "ButtonStrategyNewHihgLow")
        Assert.Equal(1.0, MyExcel.ActiveSheet.Cells(30, 3).Value)
        Dim template As String = Path.Combine(AddInFolder, "TetherLineStrategy.xlsm")
        ' Renamed so the button finds no file; the Finally block restores it.
        File.Move(template, template & ".away")
        Try
            Assert.Equal("File not found : " & template.Substring(1).Replace("/TetherLine", "\TetherLine"), Click(Join(), "ButtonTether_Line_Strategy").Single())
        Finally
            File.Move(template & ".away", template)
        End Try
    End Sub

    <Fact>
    Public Sub HelpAndAboutShowTheAddInsOwnFiles()
        ' Help opens no form, so no text is captured.
        Assert.Empty(Click(Join(), "btnHelp"))
        Assert.True(File.Exists(Path.Combine(AddInFolder, "BacktestingXLPro.chm")))
        Assert.Contains("BacktestingXL Pro" & vbCrLf & vbCrLf & "Version 1.0.0.0", Click(Join(), "btnAbout").Single())
    End Sub

End Class
