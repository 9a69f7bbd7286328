Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Friend WithEvents CreateFromExcelWellsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateFromExcelReservoirsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripEx35 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ModelApprovalsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripPanelItem11 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents UsersAndAdminsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RemoveUserLockToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChangeModelPermissionsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripEx34 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents SearchForModelToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RefreshAllDBConnectionsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripPanelItem12 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ChangeDBItemNameToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChangeSpectreGUIDToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RunMaintenanceNowToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripPanelItem9 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditCategorizationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditActivityGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditReportingGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditHCFieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditInterTankFlowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditNetworkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditPlannedChangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditCurbToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditWorkSequenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditRecurrentPaymentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditSpreadsheetCalculationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableEditSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TableEditCategorizationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableEditActivityGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableEditReportingGroupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
End Class
