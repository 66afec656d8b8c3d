' Connects the add-in's ribbon buttons to a shared BacktestingXLManager and to sample workbooks
' installed next to the assembly. Every manager action first gets the product group constants and
' then calls one Run method on the same lazily created instance. On load, the language combo is
' filled from culture-named subfolders of the install folder. The saved index is then selected and
' applied. Changing the selection applies the culture, saves it and its index to settings, and
' hides the combo again.
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports AboutLibrary
Imports BacktestingXLLibrary
Imports Microsoft.Office.Tools.Ribbon

Public Class BacktestingXLPackageRibbon

    ''' <summary>
    ''' The group number and name are copied onto the manager before every Run call, so each action
    ''' runs for this product.
    ''' </summary>
    Private Const GroupProduct As Long = 68
    Private Const GroupNameProduct As String = "BacktestingXLPro"
    Private Const TitleProduct As String = "BacktestingXL Pro"
    ''' <summary>
    ''' Prefix for the message shown when a template workbook fails to open.
    ''' </summary>
    Private Const FileNotFound As String = "File not found : "

    ''' <summary>
    ''' Backing field for the BacktestingXLManager property; it stays Nothing until the first button
    ''' that needs the manager is clicked.
    ''' </summary>
    Private _dManager As BacktestingXLManager

    Private Sub BacktestingXLPackageRibbon_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        LoadLanguages()
    End Sub

    Private Sub Registration_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles Registration.Click
        With BacktestingXLManager
            ' This goes through the property, so it reaches the same cached instance as the With
            ' block. Both group values must be set before the Run call that follows.
            BacktestingXLManager.GroupNameProduct = GroupNameProduct
            .GroupProduct = GroupProduct
            .RunRegistration()
        End With
    End Sub

    Private Sub ButtonSettings_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonSettings.Click
        With BacktestingXLManager
            BacktestingXLManager.GroupNameProduct = GroupNameProduct
            .GroupProduct = GroupProduct
            .RunSettings()
        End With
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnAbout.Click
        ' The About form is shown modally, then disposed once it closes.
        Dim About As New AboutForm()
        With About
            .AssemblyInfoProgect = My.Application.Info
            .ShowDialog()
            .Dispose()
        End With
        About = Nothing
    End Sub

#Region "Language"
    ''' <summary>
    ''' Creates the manager on first use with the language saved at that moment. Later changes to
    ''' My.Settings.Language are not passed to an instance that already exists.
    ''' </summary>
    Public ReadOnly Property BacktestingXLManager() As BacktestingXLManager
        Get
            If _dManager Is Nothing Then
                _dManager = New BacktestingXLManager(My.Settings.Language)
            End If
            Return _dManager

        End Get
    End Property

    ''' <summary>
    ''' Ranks how closely a folder's culture matches the current one. A higher value is a better
    ''' match, as the comparison in LoadLanguages assumes.
    ''' </summary>
    Public Enum EnumCultureMatch As Integer
        None = 0
        Language = 1
        Neutral = 2
        Region = 3
    End Enum

    Private Sub LoadLanguages()
        Dim bestFit As EnumCultureMatch = EnumCultureMatch.None
        Dim installationLocation As String = System.Reflection.Assembly.GetExecutingAssembly().CodeBase
        Dim strLocation As String = Path.GetDirectoryName(installationLocation).Remove(0, 6)

        Dim localeDirs As New List(Of String)()
        Dim match As EnumCultureMatch = EnumCultureMatch.None
        Dim currentCulture As CultureInfo = My.Settings.Language

        '' when searching for cultures use
        ''   ?? = 2 letter language # without country
        ''   ??-?? = 2 letter Language/Country
        ''   ??-??* = 2 letter Language with optional / Country.
        localeDirs.AddRange(Directory.GetDirectories(strLocation, "??"))
        ' Two-letter folders are added first, then language-region folders, and this order sets
        ' which combo item each culture fills.
        localeDirs.AddRange(Directory.GetDirectories(strLocation, "??-??*"))
        Dim i As Integer = 0
        Dim selIndex As Integer = 0

        ' now search for the best matching language/location
        For Each localeDir As String In localeDirs
            Dim ci As CultureInfo
            Try
                Dim localeName As String = Path.GetFileName(localeDir)
                ci = New CultureInfo(localeName)
                ' Existing combo items are overwritten by position, so the ribbon must already
                ' hold at least as many items as there are valid culture folders.
                cboxLanguage.Items(i).Label = ci.EnglishName
                cboxLanguage.Items(i).Tag = ci

                ' Example: if the current culture is de-DE, a folder named de-DE scores Region, de
                ' scores Neutral and de-AT scores Language.
                If currentCulture.Equals(ci) Then
                    ' exact match

                    match = EnumCultureMatch.Region
                Else
                    ' This loop facilitates fall back to locale without specific region.
                    If ci.TwoLetterISOLanguageName = currentCulture.TwoLetterISOLanguageName Then
                        ' language matched - maybe we'll get a better match later

                        If ci.IsNeutralCulture Then
                            match = EnumCultureMatch.Neutral
                        Else
                            match = EnumCultureMatch.Language
                        End If

                        If match > bestFit Then
                            bestFit = match
                        End If
                        selIndex = selIndex + 1
                    End If
                End If
                ' The counter only advances after a folder parses, so an invalid folder name
                ' leaves no gap in the combo items.
                i = i + 1
            Catch ex As Exception
                ' report this locale and go on with the next one
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, TitleProduct)
            End Try
        Next
        ' The selection is restored from the saved index, not from the match computed above; the
        ' Tag culture of that item is applied and the combo is hidden.
        cboxLanguage.SelectedItemIndex = My.Settings.LanguageIndex
        LanguageManager.ChangeInterfaceLangugae(cboxLanguage.SelectedItem.Tag)
        cboxLanguage.Visible = False
    End Sub

    Private Sub cboxLanguage_SelectionChanged(ByVal sender As Object, ByVal e As RibbonControlEventArgs) Handles cboxLanguage.SelectionChanged
        ' Applies the new culture, then saves both the index and the culture so the next load
        ' restores the same item. The combo is hidden again afterwards.
        LanguageManager.ChangeInterfaceLangugae(cboxLanguage.SelectedItem.Tag)
        My.Settings.LanguageIndex = cboxLanguage.SelectedItemIndex
        My.Settings.Language = cboxLanguage.SelectedItem.Tag
        My.Settings.Save()
        cboxLanguage.Visible = False
    End Sub

    Private Sub btnLanguage_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnLanguage.Click
        ' This button only shows or hides the combo; choosing an item is what changes the
        ' language.
        cboxLanguage.Visible = Not cboxLanguage.Visible
    End Sub
#End Region 'Language
#Region "templates"
    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnHelp.Click
        Dim appPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
        Dim helpPath As String = Path.Combine(appPath, "BacktestingXLPro.chm")
        ' Opens the help file from the assembly folder at its table of contents.
        Help.ShowHelp(Nothing, helpPath, HelpNavigator.TableOfContents)
    End Sub

    Private Sub ButtonStrategyEditor_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonStrategyEditor.Click
        With BacktestingXLManager
            BacktestingXLManager.GroupNameProduct = GroupNameProduct
            .GroupProduct = GroupProduct
            .RunStrategyEditor()
        End With
    End Sub

    Private Sub ButtonDetailedReport_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonDetailedReport.Click
        With BacktestingXLManager
            BacktestingXLManager.GroupNameProduct = GroupNameProduct
            .GroupProduct = GroupProduct
            .RunDetailedReport()
        End With
    End Sub

    Private Sub btnNewVersion_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnNewVersion.Click
        With BacktestingXLManager
            BacktestingXLManager.GroupNameProduct = GroupNameProduct
            .GroupProduct = GroupProduct
            ' Passing True starts the update check on demand from this button.
            .RunAutoupdate(True)
        End With
    End Sub

    Private Sub ButtonTether_Line_Strategy_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonTether_Line_Strategy.Click
        Dim strFile As String

        strFile = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase) + "\TetherLineStrategy.xlsm"
        ' Mid is 1-based, so starting at 7 drops the six-character "file:\" prefix left from the
        ' CodeBase URI, giving a plain disk path.
        strFile = Mid(strFile, 7)
        Try
            MyExcel.Workbooks.Open(strFile)
        Catch ex As Exception
            ' Any failure while opening is reported as file not found, with the path that was
            ' tried.
            MsgBox(FileNotFound & strFile, MsgBoxStyle.Critical, TitleProduct)
        End Try
    End Sub
    Private Sub ButtonSampleStrategies_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonSampleStrategies.Click
        Dim strFile As String

        ' The same path building and prefix stripping as the previous button, applied to a
        ' different workbook in the add-in folder.
        strFile = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase) + "\SampleStrategies.xlsm"
        strFile = Mid(strFile, 7)
        Try
            MyExcel.Workbooks.Open(strFile)
        Catch ex As Exception
            MsgBox(FileNotFound & strFile, MsgBoxStyle.Critical, TitleProduct)
        End Try

    End Sub

    Private Sub ButtonStrategyNewHihgLow_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonStrategyNewHihgLow.Click
        Dim strFile As String

        ' The parentheses and dot are part of the workbook's file name on disk.
        strFile = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase) + "\New_High_Low_Strategy(EUR.USD).xlsm"
        strFile = Mid(strFile, 7)
        Try
            MyExcel.Workbooks.Open(strFile)
        Catch ex As Exception
            MsgBox(FileNotFound & strFile, MsgBoxStyle.Critical, TitleProduct)
        End Try

    End Sub

    Private Sub ButtonStrategyCloseMovAvg_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonStrategyCloseMovAvg.Click
        Dim strFile As String

        ' Uses the same open-or-report pattern; a missing file shows a critical message instead of
        ' raising an error.
        strFile = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase) + "\Close_MovAvg_Strategy.xlsm"
        strFile = Mid(strFile, 7)
        Try
            MyExcel.Workbooks.Open(strFile)
        Catch ex As Exception
            MsgBox(FileNotFound & strFile, MsgBoxStyle.Critical, TitleProduct)
        End Try

    End Sub

    Private Sub ButtonStrategyMovAvgCross_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles ButtonStrategyMovAvgCross.Click
        Dim strFile As String

        ' The last template button; like the others, it opens the workbook in the current Excel
        ' instance.
        strFile = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase) + "\MovAvg_Cross_Strategy.xlsm"
        strFile = Mid(strFile, 7)
        Try
            MyExcel.Workbooks.Open(strFile)
        Catch ex As Exception
            MsgBox(FileNotFound & strFile, MsgBoxStyle.Critical, TitleProduct)
        End Try

    End Sub
#End Region 'Templates

End Class
