<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelMainGUIControl
    Inherits FUTURES.GUI.FutureGUIDockableControl

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        BaseModelContextMenuStrip = New ContextMenuStrip(components)
        EditItemsMenuItem = New ToolStripMenuItem()
        EditItemsInTableMenuItem = New ToolStripMenuItem()
        EditWellsToolStripMenuItem = New ToolStripMenuItem()
        EditCurbsToolStripMenuItem = New ToolStripMenuItem()
        EditPlannedChangesToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        AddMenuItem = New ToolStripMenuItem()
        AddCategorizationMenuItem = New ToolStripMenuItem()
        AddActivityGroup = New ToolStripMenuItem()
        ToolStripSeparator6 = New ToolStripSeparator()
        AddHCFieldMenuItem = New ToolStripMenuItem()
        AddReservoirMenuItem = New ToolStripMenuItem()
        AddInterTankFlowMenuItem = New ToolStripMenuItem()
        AddNetworkMenuItem = New ToolStripMenuItem()
        AddProductionInjectionLinkToolStripMenuItem = New ToolStripMenuItem()
        AddNodeMenuItem = New ToolStripMenuItem()
        AddWellElementMenuItem = New ToolStripMenuItem()
        ToolStripSeparator8 = New ToolStripSeparator()
        AddPlannedChangeMenuItem = New ToolStripMenuItem()
        AddCurbMenuItem = New ToolStripMenuItem()
        AddReportingGroupMenuItem = New ToolStripMenuItem()
        AddWorkSequenceMenuItem = New ToolStripMenuItem()
        ToolStripSeparator7 = New ToolStripSeparator()
        AddRecurrentPaymentMenuItem = New ToolStripMenuItem()
        AddSpreadsheetCalculationMenuItem = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        CutMenuItem = New ToolStripMenuItem()
        CopyMenuItem = New ToolStripMenuItem()
        PasteMenuItem = New ToolStripMenuItem()
        PasteFormatToolStripMenuItem = New ToolStripMenuItem()
        PasteWithoutSubentitiesToolStripMenuItem = New ToolStripMenuItem()
        DeleteMenuItem = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        ViewForecastMenuItem = New ToolStripMenuItem()
        ViewForecastHistoricalMenuItem = New ToolStripMenuItem()
        ViewForecastWithMenuItem = New ToolStripMenuItem()
        ViewLowerForecastsMenuItem = New ToolStripMenuItem()
        ViewFPRMenuItem = New ToolStripMenuItem()
        ViewStochasticChartToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator5 = New ToolStripSeparator()
        ExportToExcelMenuItem = New ToolStripMenuItem()
        ModelTabControlAdv = New EvvezoTabControlAdv()
        PasteSpecialMenuItem = New ToolStripMenuItem()
        BaseModelContextMenuStrip.SuspendLayout()
        CType(ModelTabControlAdv, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' BaseModelContextMenuStrip
        ' 
        BaseModelContextMenuStrip.Items.AddRange(New ToolStripItem() {EditItemsMenuItem, EditItemsInTableMenuItem, EditWellsToolStripMenuItem, EditCurbsToolStripMenuItem, EditPlannedChangesToolStripMenuItem, ToolStripSeparator1, AddMenuItem, ToolStripSeparator2, CutMenuItem, CopyMenuItem, PasteMenuItem, PasteSpecialMenuItem, DeleteMenuItem, ToolStripSeparator3, ViewForecastMenuItem, ViewForecastHistoricalMenuItem, ViewForecastWithMenuItem, ViewLowerForecastsMenuItem, ViewFPRMenuItem, ViewStochasticChartToolStripMenuItem, ToolStripSeparator5, ExportToExcelMenuItem})
        BaseModelContextMenuStrip.Name = "BaseModelContextMenuStrip"
        BaseModelContextMenuStrip.Size = New Size(259, 446)
        ' 
        ' EditItemsMenuItem
        ' 
        EditItemsMenuItem.Name = "EditItemsMenuItem"
        EditItemsMenuItem.ShortcutKeys = Keys.F2
        EditItemsMenuItem.Size = New Size(258, 22)
        EditItemsMenuItem.Text = "Edit Items"
        ' 
        ' EditItemsInTableMenuItem
        ' 
        EditItemsInTableMenuItem.Name = "EditItemsInTableMenuItem"
        EditItemsInTableMenuItem.ShortcutKeys = Keys.Control Or Keys.F2
        EditItemsInTableMenuItem.Size = New Size(258, 22)
        EditItemsInTableMenuItem.Text = "Edit Items using Table"
        ' 
        ' EditWellsToolStripMenuItem
        ' 
        EditWellsToolStripMenuItem.Name = "EditWellsToolStripMenuItem"
        EditWellsToolStripMenuItem.Size = New Size(258, 22)
        EditWellsToolStripMenuItem.Text = "Edit Well Elements"
        ' 
        ' EditCurbsToolStripMenuItem
        ' 
        EditCurbsToolStripMenuItem.Name = "EditCurbsToolStripMenuItem"
        EditCurbsToolStripMenuItem.Size = New Size(258, 22)
        EditCurbsToolStripMenuItem.Text = "Edit Curbs"
        ' 
        ' EditPlannedChangesToolStripMenuItem
        ' 
        EditPlannedChangesToolStripMenuItem.Name = "EditPlannedChangesToolStripMenuItem"
        EditPlannedChangesToolStripMenuItem.Size = New Size(258, 22)
        EditPlannedChangesToolStripMenuItem.Text = "Edit Planned Changes"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(255, 6)
        ' 
        ' AddMenuItem
        ' 
        AddMenuItem.DropDownItems.AddRange(New ToolStripItem() {AddCategorizationMenuItem, AddActivityGroup, ToolStripSeparator6, AddHCFieldMenuItem, AddReservoirMenuItem, AddInterTankFlowMenuItem, AddNetworkMenuItem, AddProductionInjectionLinkToolStripMenuItem, AddNodeMenuItem, AddWellElementMenuItem, ToolStripSeparator8, AddPlannedChangeMenuItem, AddCurbMenuItem, AddReportingGroupMenuItem, AddWorkSequenceMenuItem, ToolStripSeparator7, AddRecurrentPaymentMenuItem, AddSpreadsheetCalculationMenuItem})
        AddMenuItem.Name = "AddMenuItem"
        AddMenuItem.Size = New Size(258, 22)
        AddMenuItem.Text = "Add"
        ' 
        ' AddCategorizationMenuItem
        ' 
        AddCategorizationMenuItem.Name = "AddCategorizationMenuItem"
        AddCategorizationMenuItem.Size = New Size(226, 22)
        AddCategorizationMenuItem.Text = "Categorization"
        ' 
        ' AddActivityGroup
        ' 
        AddActivityGroup.Name = "AddActivityGroup"
        AddActivityGroup.Size = New Size(226, 22)
        AddActivityGroup.Text = "Activity Group"
        ' 
        ' ToolStripSeparator6
        ' 
        ToolStripSeparator6.Name = "ToolStripSeparator6"
        ToolStripSeparator6.Size = New Size(223, 6)
        ' 
        ' AddHCFieldMenuItem
        ' 
        AddHCFieldMenuItem.Name = "AddHCFieldMenuItem"
        AddHCFieldMenuItem.Size = New Size(226, 22)
        AddHCFieldMenuItem.Text = "Field"
        ' 
        ' AddReservoirMenuItem
        ' 
        AddReservoirMenuItem.Name = "AddReservoirMenuItem"
        AddReservoirMenuItem.Size = New Size(226, 22)
        AddReservoirMenuItem.Text = "Reservoir"
        ' 
        ' AddInterTankFlowMenuItem
        ' 
        AddInterTankFlowMenuItem.Name = "AddInterTankFlowMenuItem"
        AddInterTankFlowMenuItem.Size = New Size(226, 22)
        AddInterTankFlowMenuItem.Text = "Inter-Tank Flow"
        ' 
        ' AddNetworkMenuItem
        ' 
        AddNetworkMenuItem.Name = "AddNetworkMenuItem"
        AddNetworkMenuItem.Size = New Size(226, 22)
        AddNetworkMenuItem.Text = "Network"
        ' 
        ' AddProductionInjectionLinkToolStripMenuItem
        ' 
        AddProductionInjectionLinkToolStripMenuItem.Name = "AddProductionInjectionLinkToolStripMenuItem"
        AddProductionInjectionLinkToolStripMenuItem.Size = New Size(226, 22)
        AddProductionInjectionLinkToolStripMenuItem.Text = "Production-Injection Link"
        ' 
        ' AddNodeMenuItem
        ' 
        AddNodeMenuItem.Name = "AddNodeMenuItem"
        AddNodeMenuItem.Size = New Size(226, 22)
        AddNodeMenuItem.Text = "Node"
        ' 
        ' AddWellElementMenuItem
        ' 
        AddWellElementMenuItem.Name = "AddWellElementMenuItem"
        AddWellElementMenuItem.Size = New Size(226, 22)
        AddWellElementMenuItem.Text = "Well Element"
        ' 
        ' ToolStripSeparator8
        ' 
        ToolStripSeparator8.Name = "ToolStripSeparator8"
        ToolStripSeparator8.Size = New Size(223, 6)
        ' 
        ' AddPlannedChangeMenuItem
        ' 
        AddPlannedChangeMenuItem.Name = "AddPlannedChangeMenuItem"
        AddPlannedChangeMenuItem.Size = New Size(226, 22)
        AddPlannedChangeMenuItem.Text = "Planned Change"
        ' 
        ' AddCurbMenuItem
        ' 
        AddCurbMenuItem.Name = "AddCurbMenuItem"
        AddCurbMenuItem.Size = New Size(226, 22)
        AddCurbMenuItem.Text = "Curb"
        ' 
        ' AddReportingGroupMenuItem
        ' 
        AddReportingGroupMenuItem.Name = "AddReportingGroupMenuItem"
        AddReportingGroupMenuItem.Size = New Size(226, 22)
        AddReportingGroupMenuItem.Text = "Reporting Group"
        ' 
        ' AddWorkSequenceMenuItem
        ' 
        AddWorkSequenceMenuItem.Name = "AddWorkSequenceMenuItem"
        AddWorkSequenceMenuItem.Size = New Size(226, 22)
        AddWorkSequenceMenuItem.Text = "Work (e.g. drilling) Sequence"
        ' 
        ' ToolStripSeparator7
        ' 
        ToolStripSeparator7.Name = "ToolStripSeparator7"
        ToolStripSeparator7.Size = New Size(223, 6)
        ' 
        ' AddRecurrentPaymentMenuItem
        ' 
        AddRecurrentPaymentMenuItem.Name = "AddRecurrentPaymentMenuItem"
        AddRecurrentPaymentMenuItem.Size = New Size(226, 22)
        AddRecurrentPaymentMenuItem.Text = "Recurrent Payment"
        ' 
        ' AddSpreadsheetCalculationMenuItem
        ' 
        AddSpreadsheetCalculationMenuItem.Name = "AddSpreadsheetCalculationMenuItem"
        AddSpreadsheetCalculationMenuItem.Size = New Size(226, 22)
        AddSpreadsheetCalculationMenuItem.Text = "Spreadsheet Calculation"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(255, 6)
        ' 
        ' CutMenuItem
        ' 
        CutMenuItem.Name = "CutMenuItem"
        CutMenuItem.ShortcutKeys = Keys.Control Or Keys.X
        CutMenuItem.Size = New Size(258, 22)
        CutMenuItem.Text = "Cut"
        ' 
        ' CopyMenuItem
        ' 
        CopyMenuItem.Name = "CopyMenuItem"
        CopyMenuItem.ShortcutKeys = Keys.Control Or Keys.C
        CopyMenuItem.Size = New Size(258, 22)
        CopyMenuItem.Text = "Copy"
        ' 
        ' PasteMenuItem
        ' 
        PasteMenuItem.Name = "PasteMenuItem"
        PasteMenuItem.ShortcutKeys = Keys.Control Or Keys.V
        PasteMenuItem.Size = New Size(258, 22)
        PasteMenuItem.Text = "Paste"
        ' 
        ' PasteFormatToolStripMenuItem
        ' 
        PasteFormatToolStripMenuItem.Name = "PasteFormatToolStripMenuItem"
        PasteFormatToolStripMenuItem.Size = New Size(211, 22)
        PasteFormatToolStripMenuItem.Text = "Paste Format"
        ' 
        ' PasteWithoutSubentitiesToolStripMenuItem
        ' 
        PasteWithoutSubentitiesToolStripMenuItem.Name = "PasteWithoutSubentitiesToolStripMenuItem"
        PasteWithoutSubentitiesToolStripMenuItem.Size = New Size(211, 22)
        PasteWithoutSubentitiesToolStripMenuItem.Text = "Paste without sub-entities"
        ' 
        ' DeleteMenuItem
        ' 
        DeleteMenuItem.Name = "DeleteMenuItem"
        DeleteMenuItem.ShortcutKeys = Keys.Delete
        DeleteMenuItem.Size = New Size(258, 22)
        DeleteMenuItem.Text = "Delete"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(255, 6)
        ' 
        ' ViewForecastMenuItem
        ' 
        ViewForecastMenuItem.Name = "ViewForecastMenuItem"
        ViewForecastMenuItem.ShortcutKeys = Keys.F7
        ViewForecastMenuItem.Size = New Size(258, 22)
        ViewForecastMenuItem.Text = "View Forecast"
        ' 
        ' ViewForecastHistoricalMenuItem
        ' 
        ViewForecastHistoricalMenuItem.Name = "ViewForecastHistoricalMenuItem"
        ViewForecastHistoricalMenuItem.ShortcutKeys = Keys.F8
        ViewForecastHistoricalMenuItem.Size = New Size(258, 22)
        ViewForecastHistoricalMenuItem.Text = "View Forecast with Historical"
        ' 
        ' ViewForecastWithMenuItem
        ' 
        ViewForecastWithMenuItem.Name = "ViewForecastWithMenuItem"
        ViewForecastWithMenuItem.Size = New Size(258, 22)
        ViewForecastWithMenuItem.Text = "View Forecast with..."
        ' 
        ' ViewLowerForecastsMenuItem
        ' 
        ViewLowerForecastsMenuItem.Name = "ViewLowerForecastsMenuItem"
        ViewLowerForecastsMenuItem.Size = New Size(258, 22)
        ViewLowerForecastsMenuItem.Text = "View lower Forecasts with..."
        ' 
        ' ViewFPRMenuItem
        ' 
        ViewFPRMenuItem.Name = "ViewFPRMenuItem"
        ViewFPRMenuItem.ShortcutKeys = Keys.F9
        ViewFPRMenuItem.Size = New Size(258, 22)
        ViewFPRMenuItem.Text = "View Flow-Pressure (FPR) Chart"
        ' 
        ' ViewStochasticChartToolStripMenuItem
        ' 
        ViewStochasticChartToolStripMenuItem.Name = "ViewStochasticChartToolStripMenuItem"
        ViewStochasticChartToolStripMenuItem.Size = New Size(258, 22)
        ViewStochasticChartToolStripMenuItem.Text = "View Stochastic Chart"
        ' 
        ' ToolStripSeparator5
        ' 
        ToolStripSeparator5.Name = "ToolStripSeparator5"
        ToolStripSeparator5.Size = New Size(255, 6)
        ' 
        ' ExportToExcelMenuItem
        ' 
        ExportToExcelMenuItem.Name = "ExportToExcelMenuItem"
        ExportToExcelMenuItem.Size = New Size(258, 22)
        ExportToExcelMenuItem.Text = "Export Forecast to Excel..."
        ' 
        ' ModelTabControlAdv
        ' 
        ModelTabControlAdv.Alignment = TabAlignment.Left
        ModelTabControlAdv.BeforeTouchSize = New Size(882, 525)
        ModelTabControlAdv.DisableInactivePageImage = True
        ModelTabControlAdv.Dock = DockStyle.Fill
        ModelTabControlAdv.FocusOnTabClick = False
        ModelTabControlAdv.HotTrack = True
        ModelTabControlAdv.ImageAlignmentR = Syncfusion.Windows.Forms.Tools.RelativeImageAlignment.Behind
        ModelTabControlAdv.ImageOffset = 15
        ModelTabControlAdv.IsTabTextVisible = True
        ModelTabControlAdv.Location = New Point(0, 0)
        ModelTabControlAdv.Name = "ModelTabControlAdv"
        ModelTabControlAdv.Padding = New Point(15, 3)
        ModelTabControlAdv.RotateTextWhenVertical = True
        ModelTabControlAdv.ShowToolTips = True
        ModelTabControlAdv.Size = New Size(882, 525)
        ModelTabControlAdv.SizeMode = Syncfusion.Windows.Forms.Tools.TabSizeMode.Fixed
        ModelTabControlAdv.TabIndex = 1
        ModelTabControlAdv.ThemeStyle.PrimitiveButtonStyle.DisabledNextPageImage = Nothing
        ' 
        ' PasteSpecialMenuItem
        ' 
        PasteSpecialMenuItem.DropDownItems.AddRange(New ToolStripItem() {PasteFormatToolStripMenuItem, PasteWithoutSubentitiesToolStripMenuItem})
        PasteSpecialMenuItem.Name = "PasteSpecialMenuItem"
        PasteSpecialMenuItem.Size = New Size(258, 22)
        PasteSpecialMenuItem.Text = "Paste Special ..."
        ' 
        ' ModelMainGUIControl
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BackColor = Color.White
        ClientSize = New Size(882, 525)
        Controls.Add(ModelTabControlAdv)
        Margin = New Padding(4, 3, 4, 3)
        Name = "ModelMainGUIControl"
        BaseModelContextMenuStrip.ResumeLayout(False)
        CType(ModelTabControlAdv, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)

    End Sub

    Friend WithEvents BaseModelContextMenuStrip As ContextMenuStrip
    Friend WithEvents EditItemsMenuItem As ToolStripMenuItem
    Friend WithEvents EditItemsInTableMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents AddMenuItem As ToolStripMenuItem
    Friend WithEvents AddCategorizationMenuItem As ToolStripMenuItem
    Friend WithEvents AddActivityGroup As ToolStripMenuItem
    Friend WithEvents AddHCFieldMenuItem As ToolStripMenuItem
    Friend WithEvents AddReservoirMenuItem As ToolStripMenuItem
    Friend WithEvents AddInterTankFlowMenuItem As ToolStripMenuItem
    Friend WithEvents AddNetworkMenuItem As ToolStripMenuItem
    Friend WithEvents AddNodeMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents CutMenuItem As ToolStripMenuItem
    Friend WithEvents CopyMenuItem As ToolStripMenuItem
    Friend WithEvents PasteMenuItem As ToolStripMenuItem
    Friend WithEvents DeleteMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ViewForecastMenuItem As ToolStripMenuItem
    Friend WithEvents ViewForecastHistoricalMenuItem As ToolStripMenuItem
    Friend WithEvents ViewForecastWithMenuItem As ToolStripMenuItem
    Friend WithEvents ViewFPRMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents ExportToExcelMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents AddWellElementMenuItem As ToolStripMenuItem
    Friend WithEvents AddPlannedChangeMenuItem As ToolStripMenuItem
    Friend WithEvents AddCurbMenuItem As ToolStripMenuItem
    Friend WithEvents AddReportingGroupMenuItem As ToolStripMenuItem
    Friend WithEvents AddWorkSequenceMenuItem As ToolStripMenuItem
    Friend WithEvents AddRecurrentPaymentMenuItem As ToolStripMenuItem
    Friend WithEvents AddSpreadsheetCalculationMenuItem As ToolStripMenuItem
    Friend WithEvents ViewLowerForecastsMenuItem As ToolStripMenuItem
    Friend WithEvents EditWellsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditCurbsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditPlannedChangesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ModelTabControlAdv As EvvezoTabControlAdv
    Friend WithEvents ViewStochasticChartToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddProductionInjectionLinkToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteFormatToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteWithoutSubentitiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteSpecialMenuItem As ToolStripMenuItem
End Class
