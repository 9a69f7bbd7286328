Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Friend WithEvents ToolStripEx15 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents OilReservesByReservoirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OilReservesByFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GasReservesSelectionToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents GasReservesByWellToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GasReservesByReservoirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GasReservesByFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripPanelItem3 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ViewProfilesChartToolStripButton As ToolStripButton
    Friend WithEvents ToolStripPanelItem2 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ViewFPRChartToolStripButton As ToolStripButton
    Friend WithEvents ExportChartAsPictureToolStripButton As ToolStripButton
    Friend WithEvents ExportProfilesToExcelToolStripButton As ToolStripButton
    Friend WithEvents ToolStripPanelItem7 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ExportPaymentProfilesToolStripButton As ToolStripButton
    Friend WithEvents ExportToReservesToolStripDropDownButton As ToolStripDropDownButton
    Friend WithEvents VOLTSToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PHDWinToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripEx17 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents UpdateLicenseKeyToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx18 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents EvvezoHomePageToolStripButton As ToolStripButton
    Friend WithEvents CustomerSupportToolStripButton As ToolStripButton
    Friend WithEvents ToolStripPanelItem8 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents VideoTutorialsToolStripButton As ToolStripButton
    Friend WithEvents TechnicalReferenceToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx19 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents HelpContentsToolStripButton As ToolStripButton
    Friend WithEvents HelpSearchToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx20 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents HelpAboutToolStripButton As ToolStripButton
    Friend WithEvents HelpCreditsToolStripButton As ToolStripButton
    Friend WithEvents ImportVFPTableToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx22 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ToolStripEx23 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ToolStripEx25 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ProdDataFromRSMToolStripButton As ToolStripButton
    Friend WithEvents ProdDataFromDatabaseToolStripButton As ToolStripButton
    Friend WithEvents ProdDataFromExcelToolStripButton As ToolStripButton
End Class
