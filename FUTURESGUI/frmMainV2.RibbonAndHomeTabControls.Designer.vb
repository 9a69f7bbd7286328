Imports FUTURES.GUI.SupportingTypes
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.WinForms.ListView

Partial Class frmMainV2
    Inherits RibbonForm

    Friend WithEvents RibbonControlAdv1 As RibbonControlAdv
    Friend WithEvents HomeToolStripTabItem As ToolStripTabItem
    Friend WithEvents ResultsToolStripTabItem As ToolStripTabItem
    Friend WithEvents ImportToolStripTabItem As ToolStripTabItem
    Friend WithEvents ToolsToolStripTabItem As ToolStripTabItem
    Friend WithEvents HelpToolStripTabItem As ToolStripTabItem
    Friend WithEvents StatusStripEx1 As StatusStripEx
    Friend WithEvents ToolStripEx7 As ToolStripEx
    Friend WithEvents ToolStripPanelItem4 As ToolStripPanelItem
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripSplitButton As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents FormatPainterToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAsTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripEx8 As ToolStripEx
    Friend WithEvents ToolStripPanelItem5 As ToolStripPanelItem
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripPanelItem6 As ToolStripPanelItem
    Friend WithEvents ToolStripEx9 As ToolStripEx
    Friend WithEvents DialogEditToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents EditWellElementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditReservoirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableEditToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TableEditWellElementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableEditNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableEditReservoirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents AddNewWellElementToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripPanelItem1 As ToolStripPanelItem
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents AddNewReservoirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripEx11 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ToolStripEx12 As ToolStripEx
    Friend WithEvents ModelSettingsToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripEx13 As ToolStripEx
    Friend WithEvents OilReservesReportToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents OilReservesSelectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OilReservesByWellToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GasReservesReportToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripEx14 As Syncfusion.Windows.Forms.Tools.ToolStripEx
End Class
