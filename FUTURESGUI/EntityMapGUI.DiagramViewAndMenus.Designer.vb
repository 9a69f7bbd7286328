Partial Class EntityMapGUI
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents SplitContainer1 As EvvezoCollapsibleSplitContainer
    Friend WithEvents SplitContainer3 As EvvezoCollapsibleSplitContainer
    Friend WithEvents SplitContainer4 As EvvezoCollapsibleSplitContainer
    Friend WithEvents DrawGroupOption As RadioButton
    Friend WithEvents SelectOption As RadioButton
    Friend WithEvents DetailsLabel As Label
    Friend WithEvents TabbedDiagramView1 As MindFusion.Diagramming.WinForms.TabbedDiagramView
    Friend WithEvents SplitContainer2 As EvvezoCollapsibleSplitContainer
    Friend WithEvents ZoomControl1 As MindFusion.Common.WinForms.ZoomControl
    Friend WithEvents QuickViewToolStrip As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents AddViewToolStripButton As ToolStripButton

    Friend WithEvents Panel1 As Panel
    Friend WithEvents SearchEntityComboBox As ComboBox
    Friend WithEvents searchLabel As Label
    Friend WithEvents Overview1 As MindFusion.Diagramming.WinForms.Overview
    Friend WithEvents Label1 As Label

    Friend WithEvents MapContextMenuStrip As ContextMenuStrip
    Public WithEvents ToolTip1 As ToolTip
    Friend WithEvents EditMapEntityToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomInToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomOutToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomToFitWindowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents MapItemsContextMenuStrip As ContextMenuStrip
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents TraceNodePathToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AncestorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DescendantsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DisplayBranchSeparatelyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BranchAndNodeToolStripSeparator As ToolStripSeparator
    Friend WithEvents AddNewReservoirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddNewInterTankFlowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ZoomTo100ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DrawLabelOption As RadioButton
    Friend WithEvents HighlightLevelTrackBar As TrackBar
    Friend WithEvents HighlightCategorisationOption As RadioButton
    Friend WithEvents HighlightPathOption As RadioButton
    Friend WithEvents HighlightSelectionOption As RadioButton
    Friend WithEvents NoHighlightOption As RadioButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents HighlightFlowLayoutPanel As FlowLayoutPanel
End Class
