Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Friend WithEvents SnapToGridToolStripCheckBox As Syncfusion.Windows.Forms.Tools.ToolStripCheckBox
    Friend WithEvents PreventOverlapToolStripCheckBox As Syncfusion.Windows.Forms.Tools.ToolStripCheckBox
    Friend WithEvents RemoveOverlapToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripEx3 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents DiagramItemFillColorToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents ImportImageToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectImageFromDatabaseToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents WellTestFromDatabaseToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents WelltestFromExcelToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents StochasticToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents CompareNamesToHistoricalToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents CompareNamesInOpenModelsToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents ReadScenarioSettingsToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents ImpactOfActivityReportToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents PaymentsReportToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel6 As Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel2 As Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel4 As Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel5 As Windows.Forms.ToolStripLabel
    Friend WithEvents ModelsEmptyPanel As Windows.Forms.Panel
    Friend WithEvents OpenModelButton As Windows.Forms.Button
    Friend WithEvents NewModelButton As Windows.Forms.Button
    Friend WithEvents DatabasesEmptyPanel As Windows.Forms.Panel
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents OpenDatabaseButton As Windows.Forms.Button
    Friend WithEvents NewFTRSButton As Windows.Forms.Button
    Friend WithEvents Label15 As Windows.Forms.Label
    Friend WithEvents ChartsEmptyPanel As Windows.Forms.Panel
    Friend WithEvents Label17 As Windows.Forms.Label
    Friend WithEvents ViewFPRChartButton As Windows.Forms.Button
    Friend WithEvents ViewForecastButton As Windows.Forms.Button
    Friend WithEvents ReportsEmptyPanel As Windows.Forms.Panel
    Friend WithEvents Label18 As Windows.Forms.Label
    Friend WithEvents GasReservesByWellButton As Windows.Forms.Button
    Friend WithEvents OilReservesByWellButton As Windows.Forms.Button
    Friend WithEvents CreateFromExcelActivityGroupsToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveWithCalcOnFileTabToolStripButton As Windows.Forms.ToolStripButton
    Friend WithEvents ReleaseNotesToolStripButton As Windows.Forms.ToolStripButton
End Class
