' Declares the controls and member state of a form, derived from ModelViewControl, that deals with
' wells, nodes and modifications. Each of these three kinds has a legend grid or an approval grid,
' and nodes and wells have both. Because the controls are declared WithEvents, any partial part of
' this class can attach handlers to them with Handles clauses. The private fields hold column
' references, filters, fonts and refresh flags, and every partial declaration of the class can
' read and change them.
Imports System.ComponentModel
Imports FUTURES.Core
Imports FUTURES.Core.Wells
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class MACTableForm
    Inherits ModelViewControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Node legend section: a panel, a four-column legend grid, and two checkbox-and-label pairs
    ''' for the strike-out and italics display options.
    ''' </summary>
    Friend WithEvents NodesLegendPanel As Panel
    Friend WithEvents dgvLegendForNodes As EvvezoDataGridView
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
    Friend WithEvents FlowLayoutPanel5 As FlowLayoutPanel
    Friend WithEvents DisplayNodesStrikeOutCheckBox As CheckBox
    Friend WithEvents StrikeOutNodesLabel As Label
    Friend WithEvents FlowLayoutPanel6 As FlowLayoutPanel
    Friend WithEvents DisplayNodesItalicsCheckBox As CheckBox
    Friend WithEvents ItalicsNodesLabel As Label
    ''' <summary>
    ''' Well approval grid, with one column each for level, date and user name.
    ''' </summary>
    Friend WithEvents dgvWellApproval As EvvezoDataGridView
    Friend WithEvents clmLevel As DataGridViewTextBoxColumn
    Friend WithEvents clmDate As DataGridViewTextBoxColumn
    Friend WithEvents clmUserName As DataGridViewTextBoxColumn
    Friend WithEvents WellApprovalLabel As Label
    ''' <summary>
    ''' Node approval grid, with three columns like the well approval grid.
    ''' </summary>
    Friend WithEvents dgvNodeApproval As EvvezoDataGridView
    Friend WithEvents DataGridViewTextBoxColumn13 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As DataGridViewTextBoxColumn
    Friend WithEvents NodeApprovalLabel As Label
    ''' <summary>
    ''' Split container for the modification grids, holding a four-column legend grid and a
    ''' three-column approval grid.
    ''' </summary>
    Friend WithEvents ModificationsSplitPanel As EvvezoCollapsibleSplitContainer
    Friend WithEvents Panel1 As Panel
    Friend WithEvents dgvLegendForModifications As EvvezoDataGridView
    Friend WithEvents DataGridViewTextBoxColumn16 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As DataGridViewTextBoxColumn
    Friend WithEvents dgvModificationApproval As EvvezoDataGridView
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents ModificationApprovalLabel As Label

#Region "Member Variables"

    Private m_NumberOfRunScenarios As Integer
    Private m_NameInSummaryTable As String
    Private m_NameInApprovalTable As String

    ''' <summary>
    ''' Boolean fields start as False, so refreshing is not suspended and initialization is not
    ''' flagged until code sets them.
    ''' </summary>
    Private m_SuspendRefresh As Boolean

    ''' <summary>
    ''' Holds Nothing until a frmProfileOnScreen instance is assigned.
    ''' </summary>
    Private m_ProfileOnScreen As frmProfileOnScreen

    Private Const DEFAULT_COL_WIDTH As Integer = 100

    Private Const THICK_DIVIDER As Integer = 2
    ''' <summary>
    ''' Marker text for a filter that has not been set.
    ''' </summary>
    Private Const NO_FILTER As String = "<filter not set>"

    Private m_initializing As Boolean

    Private m_RefreshOfReservesAndCumsInProgress As Boolean
#End Region

#Region " Names Of Things"

#Region " DataGridViewColumns "

    ''' <summary>
    ''' Single column references for the well grid. They stay Nothing until assigned and can then be
    ''' used to reach a column directly.
    ''' </summary>
    Private m_ReservoirClm As DataGridViewColumn
    Private m_W_NodeClm As DataGridViewColumn
    Private m_WellClm As DataGridViewColumn
    Private m_W_ActivityGpClm As DataGridViewColumn
    Private m_W_ProjectGroupClm As DataGridViewColumn
    Private m_W_ProjectClm As DataGridViewColumn
    Private m_CumOilClm As DataGridViewColumn
    Private m_CumGasClm As DataGridViewColumn
    Private m_HistOilRateClm As DataGridViewColumn
    Private m_HistGasRateClm As DataGridViewColumn
    Private m_DateOfLastHistClm As DataGridViewColumn
    Private m_W_RemarksClm As DataGridViewColumn
    ''' <summary>
    ''' The array fields below hold several columns of one kind. They are Nothing until an array is
    ''' assigned, so code must check them before reading their length.
    ''' </summary>
    Private m_OilRemainingClms() As DataGridViewColumn
    Private m_GasRemainingClms() As DataGridViewColumn
    Private m_StartingOilRateClms() As DataGridViewColumn
    Private m_StartingGasRateClms() As DataGridViewColumn
    Private m_StartDateClms() As DataGridViewColumn
    Private m_AutofitClms() As DataGridViewColumn

    ''' <summary>
    ''' Column references for the node grid; the two arrays hold enabled-well and total-well
    ''' columns.
    ''' </summary>
    Private m_N_NetworkClm As DataGridViewColumn
    Private m_N_ParentNodeClm As DataGridViewColumn
    Private m_N_StepParentClm As DataGridViewColumn
    Private m_N_NodeClm As DataGridViewColumn
    Private m_N_RemarksClm As DataGridViewColumn
    Private m_N_EnabledWellsClms() As DataGridViewColumn
    Private m_N_TotalWellsClms() As DataGridViewColumn

    ''' <summary>
    ''' Column references for the modification grid; implementation and termination dates are arrays
    ''' of columns.
    ''' </summary>
    Private m_M_ModificationClm As DataGridViewColumn
    Private m_M_EntityAffectedClm As DataGridViewColumn
    Private m_M_ActivityGpClm As DataGridViewColumn
    Private m_M_ProjectClm As DataGridViewColumn
    Private m_M_ProjectGpClm As DataGridViewColumn
    Private m_M_RemarksClm As DataGridViewColumn
    Private m_M_ImplementationDate() As DataGridViewColumn
    Private m_M_TerminationDate() As DataGridViewColumn

#End Region

    ''' <summary>
    ''' Menu items gathered in a list so they can be cleared as a group.
    ''' </summary>
    Private m_CategorisationMenuItemsToClear As List(Of ToolStripMenuItem)

#End Region

    ''' <summary>
    ''' Approval filters for the well, node and modification grids, plus a separate filter on
    ''' whether wells are enabled.
    ''' </summary>
    Private WellApprovalFilter As FilterForDgvOnProperty
    Private WellEnabledFilter As FilterForDgvOnProperty
    Private NodeApprovalFilter As FilterForDgvOnProperty
    Private ModificationApprovalFilter As FilterForDgvOnProperty

    ''' <summary>
    ''' Three font variants: italic, strike-out, and both at once.
    ''' </summary>
    Private ItalicsFont As Font
    Private StrikeOutFont As Font
    Private ItalicStrikeOutFont As Font

    ''' <summary>
    ''' DGVInfo objects, one each for the wells, nodes and modifications grids.
    ''' </summary>
    Private WellsDGVInfo As DGVInfo
    Private NodesDGVInfo As DGVInfo
    Private ModificationsDGVInfo As DGVInfo

    ''' <summary>
    ''' Two refresh flags, one for a refresh and one for a full refresh; both start as False.
    ''' </summary>
    Private m_RefreshRequired As Boolean
    Private m_FullRefreshRequired As Boolean
End Class
