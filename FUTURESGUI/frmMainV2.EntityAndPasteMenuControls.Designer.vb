Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Friend WithEvents TableEditHCFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TableEditInterTankFlowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TableEditNetworkToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As ToolStripSeparator
    Friend WithEvents TableEditPlannedChangeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TableEditCurbToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TableEditWorkSequenceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As ToolStripSeparator
    Friend WithEvents TableEditRecurrentPaymentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents TableEditSpreadsheetCalculationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewCategorizationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewActivityGroupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewReportingGroupToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As ToolStripSeparator
    Friend WithEvents AddNewHCFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewInterTankFlowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewNetworkToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As ToolStripSeparator
    Friend WithEvents AddNewPlannedChangeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewCurbToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewWorkSequenceToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As ToolStripSeparator
    Friend WithEvents AddNewRecurrentPaymentToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewSpreadsheetCalculationToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateFromExcelCategoryMembershipToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateFromExcelHCFieldsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateFromExcelPlannedChangesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateFromExcelCurbsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateFromExcelProjectsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CreateFromExcelNodesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator17 As ToolStripSeparator
    Friend WithEvents PasteToolStripSplitButton As ToolStripSplitButton
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteAsTextToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteFormatToolStripMenuItem As ToolStripMenuItem
End Class
