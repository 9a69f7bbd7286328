Partial Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    Friend WithEvents PasteWithoutChildNodesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UndoListToolStripButton As ToolStripButton
    Friend WithEvents OpenPreviousVersionOfModelToolStripButton As ToolStripButton
    Friend WithEvents DebugToolStripEx As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents DebugToggleToolStripButton As ToolStripButton
    Friend WithEvents DebugButtonToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx33 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents OptionsToolStripButton As ToolStripButton
    Friend WithEvents ViewSessionLogToolStripSplitButton As ToolStripSplitButton
    Friend WithEvents SessionLogToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogOfCurrentCalculationRunToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CloseToolStripButton As ToolStripButton
    Friend WithEvents MapLayoutToolStripTabItem As Syncfusion.Windows.Forms.Tools.ToolStripTabItem
    Friend WithEvents ToolStripEx1 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ToolStripEx2 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ToolStripEx4 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ScenariosToolStripButton As ToolStripButton
    Friend WithEvents ToolStripEx10 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ProjectsToolStripButton As ToolStripButton
    Friend WithEvents AlignmentToolStripEx As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ReadNetworkLayoutToolStripButton As ToolStripButton
    Friend WithEvents ToolStripButton10 As ToolStripButton
    Friend WithEvents ForecastsToolStripButton As ToolStripButton
    Friend WithEvents DifferenceForecastToolStripButton As ToolStripButton
    Friend WithEvents ReadScenarioSettingsToolStripPanelItem As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents AssignToProjectToolStripButton As ToolStripButton
    Friend WithEvents SaveAsCurrentDBSeparator As ToolStripSeparator
    Friend WithEvents OpenFromCurrentDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenFromCurrentDatabaseSeparator As ToolStripSeparator
    Friend WithEvents OpenCurrentDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OpenCurrentDatabaseSeparator As ToolStripSeparator
    Friend WithEvents SaveAsToCurrentDatabaseToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BackgroundColorToolStripButton As ToolStripButton
    Friend WithEvents BackgroundImageToolStripDropDownButton As ToolStripDropDownButton
    Friend WithEvents SelectImageFromFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RemoveBackgroundToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LockBackgroundImageToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripPanelItem19 As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem
    Friend WithEvents ShowGridlinesToolStripCheckBox As Syncfusion.Windows.Forms.Tools.ToolStripCheckBox

End Class
