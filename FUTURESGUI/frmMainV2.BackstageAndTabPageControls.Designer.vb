Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Friend WithEvents ImportPropertiesFromExcelToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx26 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ImportSpreadsheetToolStripButton As ToolStripButton
    Friend WithEvents ToolStripPanelItem10 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ToolStripEx5 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents AggregateProfilesToolStripButton As ToolStripButton
    Friend WithEvents UncompressProfileToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx6 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents CompareModelsToolStripButton As ToolStripButton
    Friend WithEvents ToolStripPanelItem14 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ToolStripEx24 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents AnonymizeModelToolStripButton As ToolStripButton
    Friend WithEvents ToolStripPanelItem13 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents PermissionsToolStripButton As ToolStripButton
    Friend WithEvents ResetApprovalsToolStripButton As ToolStripButton
    Friend WithEvents DeleteEmptyEntitiesToolStripButton As ToolStripButton
    Friend WithEvents ToolStripPanelItem15 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem

    Friend WithEvents SpreadsheetExportsToolStripButton As ToolStripButton
    Friend WithEvents SaveWithCalcOnHomeTabToolStripButton As ToolStripButton
    Friend WithEvents BackStageView1 As Syncfusion.Windows.Forms.BackStageView
    Friend WithEvents BackStage1 As Syncfusion.Windows.Forms.BackStage
    Friend WithEvents MainTabControlAdv As EvvezoTabControlAdv
    Friend WithEvents DatabasesTabPageAdv As EvvezoTabPageAdv
    Friend WithEvents ModelsTabPageAdv As EvvezoTabPageAdv
    Friend WithEvents ChartsTabPageAdv As EvvezoTabPageAdv
    Friend WithEvents ReportsTabPageAdv As EvvezoTabPageAdv
    Friend WithEvents DatabasesDockPage As FutureGUIDock
    Friend WithEvents ModelsDockPage As FutureGUIDock
    Friend WithEvents ChartsDockPage As FutureGUIDock
    Friend WithEvents ReportsDockPage As FutureGUIDock
    Friend WithEvents HomeBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents NewBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents OpenBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents BackStageSeparator1 As Syncfusion.Windows.Forms.BackStageSeparator
    Friend WithEvents InfoBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents SaveBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents SaveAsBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents PrintBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents CloseBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents BackStageSeparator2 As Syncfusion.Windows.Forms.BackStageSeparator
    Friend WithEvents OptionsBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents AboutBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents BackStageSeparator3 As Syncfusion.Windows.Forms.BackStageSeparator
    Friend WithEvents ExitBackStageTab As Syncfusion.Windows.Forms.BackStageTab
    Friend WithEvents BackstageHomeBrowseForModelButton As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label

End Class
