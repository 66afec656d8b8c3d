Partial Class BacktestingXLPackageRibbon
    Inherits Microsoft.Office.Tools.Ribbon.RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer.
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim RibbonDropDownItemImpl1 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Dim RibbonDropDownItemImpl2 As Microsoft.Office.Tools.Ribbon.RibbonDropDownItem = Me.Factory.CreateRibbonDropDownItem()
        Me.Tab1 = Me.Factory.CreateRibbonTab()
        Me.BacktestingXLPackage = Me.Factory.CreateRibbonGroup()
        Me.ButtonStrategyEditor = Me.Factory.CreateRibbonButton()
        Me.ButtonDetailedReport = Me.Factory.CreateRibbonButton()
        Me.cboxLanguage = Me.Factory.CreateRibbonDropDown()
        Me.MenuTools = Me.Factory.CreateRibbonMenu()
        Me.ButtonSettings = Me.Factory.CreateRibbonButton()
        Me.MenuTemplates = Me.Factory.CreateRibbonMenu()
        Me.ButtonTether_Line_Strategy = Me.Factory.CreateRibbonButton()
        Me.ButtonSampleStrategies = Me.Factory.CreateRibbonButton()
        Me.ButtonStrategyNewHihgLow = Me.Factory.CreateRibbonButton()
        Me.ButtonStrategyCloseMovAvg = Me.Factory.CreateRibbonButton()
        Me.ButtonStrategyMovAvgCross = Me.Factory.CreateRibbonButton()
        Me.btnLanguage = Me.Factory.CreateRibbonButton()
        Me.btnNewVersion = Me.Factory.CreateRibbonButton()
        Me.btnHelp = Me.Factory.CreateRibbonButton()
        Me.Registration = Me.Factory.CreateRibbonButton()
        Me.btnAbout = Me.Factory.CreateRibbonButton()
        Me.Tab1.SuspendLayout()
        Me.BacktestingXLPackage.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.Tab1.Groups.Add(Me.BacktestingXLPackage)
        Me.Tab1.Label = "TabAddIns"
        Me.Tab1.Name = "Tab1"
        '
        'BacktestingXLPackage
        '
        Me.BacktestingXLPackage.Items.Add(Me.ButtonStrategyEditor)
        Me.BacktestingXLPackage.Items.Add(Me.ButtonDetailedReport)
        Me.BacktestingXLPackage.Items.Add(Me.cboxLanguage)
        Me.BacktestingXLPackage.Items.Add(Me.MenuTools)
        Me.BacktestingXLPackage.Label = "BacktestingXL Pro"
        Me.BacktestingXLPackage.Name = "BacktestingXLPackage"
        '
        'ButtonStrategyEditor
        '
        Me.ButtonStrategyEditor.Label = "Strategy editor"
        Me.ButtonStrategyEditor.Name = "ButtonStrategyEditor"
        '
        'ButtonDetailedReport
        '
        Me.ButtonDetailedReport.Label = "Strategy report"
        Me.ButtonDetailedReport.Name = "ButtonDetailedReport"
        '
        'cboxLanguage
        '
        RibbonDropDownItemImpl1.Label = "Item0"
        RibbonDropDownItemImpl2.Label = "Item1"
        Me.cboxLanguage.Items.Add(RibbonDropDownItemImpl1)
        Me.cboxLanguage.Items.Add(RibbonDropDownItemImpl2)
        Me.cboxLanguage.Label = "Language"
        Me.cboxLanguage.Name = "cboxLanguage"
        '
        'MenuTools
        '
        Me.MenuTools.Items.Add(Me.ButtonSettings)
        Me.MenuTools.Items.Add(Me.MenuTemplates)
        Me.MenuTools.Items.Add(Me.btnLanguage)
        Me.MenuTools.Items.Add(Me.btnNewVersion)
        Me.MenuTools.Items.Add(Me.btnHelp)
        Me.MenuTools.Items.Add(Me.Registration)
        Me.MenuTools.Items.Add(Me.btnAbout)
        Me.MenuTools.Label = "Tools"
        Me.MenuTools.Name = "MenuTools"
        '
        'ButtonSettings
        '
        Me.ButtonSettings.Image = My.Resources.Resources.ico7474
        Me.ButtonSettings.Label = "Settings"
        Me.ButtonSettings.Name = "ButtonSettings"
        Me.ButtonSettings.ShowImage = True
        '
        'MenuTemplates
        '
        Me.MenuTemplates.Image = My.Resources.Resources.Excel
        Me.MenuTemplates.Items.Add(Me.ButtonTether_Line_Strategy)
        Me.MenuTemplates.Items.Add(Me.ButtonSampleStrategies)
        Me.MenuTemplates.Items.Add(Me.ButtonStrategyNewHihgLow)
        Me.MenuTemplates.Items.Add(Me.ButtonStrategyCloseMovAvg)
        Me.MenuTemplates.Items.Add(Me.ButtonStrategyMovAvgCross)
        Me.MenuTemplates.Label = "Templates"
        Me.MenuTemplates.Name = "MenuTemplates"
        Me.MenuTemplates.ShowImage = True
        '
        'ButtonTether_Line_Strategy
        '
        Me.ButtonTether_Line_Strategy.Image = My.Resources.Resources.Excel
        Me.ButtonTether_Line_Strategy.Label = "Tether Line Strategy"
        Me.ButtonTether_Line_Strategy.Name = "ButtonTether_Line_Strategy"
        Me.ButtonTether_Line_Strategy.ShowImage = True
        '
        'ButtonSampleStrategies
        '
        Me.ButtonSampleStrategies.Image = My.Resources.Resources.Excel
        Me.ButtonSampleStrategies.Label = "Sample Strategies"
        Me.ButtonSampleStrategies.Name = "ButtonSampleStrategies"
        Me.ButtonSampleStrategies.ShowImage = True
        '
        'ButtonStrategyNewHihgLow
        '
        Me.ButtonStrategyNewHihgLow.Image = My.Resources.Resources.Excel
        Me.ButtonStrategyNewHihgLow.Label = "New Hihg/Low Strategy"
        Me.ButtonStrategyNewHihgLow.Name = "ButtonStrategyNewHihgLow"
        Me.ButtonStrategyNewHihgLow.ShowImage = True
        '
        'ButtonStrategyCloseMovAvg
        '
        Me.ButtonStrategyCloseMovAvg.Image = My.Resources.Resources.Excel
        Me.ButtonStrategyCloseMovAvg.Label = "Close MovAvg Strategy"
        Me.ButtonStrategyCloseMovAvg.Name = "ButtonStrategyCloseMovAvg"
        Me.ButtonStrategyCloseMovAvg.ShowImage = True
        '
        'ButtonStrategyMovAvgCross
        '
        Me.ButtonStrategyMovAvgCross.Image = My.Resources.Resources.Excel
        Me.ButtonStrategyMovAvgCross.Label = "MovAvg Cross Strategy"
        Me.ButtonStrategyMovAvgCross.Name = "ButtonStrategyMovAvgCross"
        Me.ButtonStrategyMovAvgCross.ShowImage = True
        '
        'btnLanguage
        '
        Me.btnLanguage.Label = "Language"
        Me.btnLanguage.Name = "btnLanguage"
        Me.btnLanguage.ShowImage = True
        '
        'btnNewVersion
        '
        Me.btnNewVersion.Image = My.Resources.Resources.NewVersion
        Me.btnNewVersion.Label = "Check for new version"
        Me.btnNewVersion.Name = "btnNewVersion"
        Me.btnNewVersion.ShowImage = True
        '
        'btnHelp
        '
        Me.btnHelp.Image = My.Resources.Resources.help
        Me.btnHelp.Label = "Help"
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.ShowImage = True
        '
        'Registration
        '
        Me.Registration.Image = My.Resources.Resources.Reg
        Me.Registration.Label = "Registration"
        Me.Registration.Name = "Registration"
        Me.Registration.ShowImage = True
        '
        'btnAbout
        '
        Me.btnAbout.Image = My.Resources.Resources.ico859
        Me.btnAbout.Label = "About"
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.ShowImage = True
        '
        'BacktestingXLPackageRibbon
        '
        Me.Name = "BacktestingXLPackageRibbon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.BacktestingXLPackage.ResumeLayout(False)
        Me.BacktestingXLPackage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents BacktestingXLPackage As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents cboxLanguage As Microsoft.Office.Tools.Ribbon.RibbonDropDown
    Friend WithEvents MenuTools As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents Registration As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnAbout As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnLanguage As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnHelp As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonSettings As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonDetailedReport As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonStrategyEditor As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents MenuTemplates As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents ButtonTether_Line_Strategy As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonSampleStrategies As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonStrategyNewHihgLow As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonStrategyCloseMovAvg As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ButtonStrategyMovAvgCross As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents btnNewVersion As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
