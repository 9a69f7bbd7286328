' Declares the fields of the main ribbon window, a Syncfusion RibbonForm. The fields cover the
' ribbon and menu controls, shared flags, user settings, progress reporters and references to the
' editor forms it opens. Because the controls are declared WithEvents, methods of this class can
' bind to their events through Handles clauses. Every reference field starts as Nothing and every
' Boolean as False until something assigns them.
Imports FUTURES.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers of this class attach to these items with Handles, and Friend
    ''' exposes them to the whole assembly.
    ''' </summary>
    Friend WithEvents EditProductionInjectionLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableEditProductionInjectionLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddNewProductionInjectionLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportMapToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ExportViewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DiagramItemShapeToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RotateLeftToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RotateRightToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChatBotToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents GALMELIAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripEx16 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents RunAutoImportToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents EditImportToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents RunAutoImportFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewAutoImportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditAutoImportBrowseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunAutoImportFromDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripTabItem is a Syncfusion ribbon tab; a ToolStripEx groups buttons inside a ribbon
    ''' tab.
    ''' </summary>
    Friend WithEvents JobServerToolStripTabItem As Syncfusion.Windows.Forms.Tools.ToolStripTabItem
    Friend WithEvents ToolStripEx27 As Syncfusion.Windows.Forms.Tools.ToolStripEx
    Friend WithEvents ServerPropertiesToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents EditJobToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents LoadAutoImportToDatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ClientToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ServerToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton

    ''' <summary>
    ''' Shared, so one frmMainV2 reference is held for the whole application domain rather than one
    ''' per form instance.
    ''' </summary>
    Private Shared m_Instance As frmMainV2
    ''' <summary>
    ''' Shared flag, also one per application domain; it is False until assigned.
    ''' </summary>
    Private Shared m_SqlClientInteractiveAuthenticationProviderConfigured As Boolean

    ''' <summary>
    ''' Friend, so other types in the assembly can read or replace the settings object directly.
    ''' </summary>
    Friend MyFutureUserSettings As FuturesUserSettings

    Private xOpenForm As OpenForm

    Private m_defaultMapAlignment As MapAlignmentSettings
    ''' <summary>
    ''' Each TabPageAdv key maps to at most one FutureGUIDock; calling Dictionary.Add twice for the
    ''' same tab throws ArgumentException, while assigning through the indexer overwrites the entry.
    ''' </summary>
    Private m_TabsAndDocksMap As Dictionary(Of Syncfusion.Windows.Forms.Tools.TabPageAdv, FutureGUIDock)
    Private m_AIForm As FormChatbotAI

    ''' <summary>
    ''' Only this class can raise the event with RaiseEvent, but any code in the assembly can
    ''' subscribe to it.
    ''' </summary>
    Friend Event ModelChanged As ModelChangedEventHandler

    Private m_Initialising As Boolean

    ''' <summary>
    ''' Two separate flags, one for each kind of status update, so that setting one leaves the other
    ''' unchanged.
    ''' </summary>
    Private m_UpdateForStatusStripProgressBarAlreadyInQueue As Boolean
    Private m_UpdateForStatusBarTextAlreadyInQueue As Boolean
    Private m_FrmProfileOnScreen As frmProfileOnScreen
    Private m_ProfileOnScreenForContextMenu As frmProfileOnScreen

    Private m_FPRSelectionForm As FPRSelectionForm
    Private m_CreateCurbsFromExcelForm As CreateCurbsFromExcel

    Friend wellFilterOption As SelectWellForm.filterOptions

    ''' <summary>
    ''' Each report carries a value tuple pairing an Integer with a String; the two reporters below
    ''' carry only text.
    ''' </summary>
    Private m_ProgressReporter As IProgress(Of (Integer, String))
    Private m_ClientReporter As IProgress(Of String)
    Private m_ServerReporter As IProgress(Of String)
    Private DelegatetoUpdateStatusBarText As SubWithStringParam
    Private DelegatetoUpdateStatusStripProgressBar As SubWithDoubleAndStringParam

    ''' <summary>
    ''' Each field holds at most one open editor of its type, so a second assignment replaces the
    ''' earlier reference.
    ''' </summary>
    Private _EditWellForm As EditWellForm
    Private _EditNetworkForm As EditNetworkForm
    Private _EditNodeForm As EditNodeForm
    Private _EditReservoirForm As EditReservoirForm
    Private _EditModificationForm As EditModificationForm
    Private _EditActivityGroupForm As EditActivityGroupForm
    Private _EditRecurrentPaymentForm As EditRecurrentPaymentForm
    Private _EditWorkSequenceForm As EditWorkSequenceForm
    Private _EditReportingGroupForm As EditReportingGroupForm
    Private _EditHCFieldForm As EditHCFieldForm
    Private _EditSpreadsheetCalculation As EditSpreadsheetCalculationForm
    Private _EditCategorisationForm As EditCategorisationForm
    Private _EditInterTankFlowForm As EditInterTankFlow
    Private _EditMapLabelOrContainerForm As EditMapLabelOrContainerForm
    Private _EditConnectorForm As EditConnectorForm

    Private m_serverForm As JobServerForm
    ''' <summary>
    ''' An enum field starts at zero, which is FormWindowState.Normal, until it is first assigned.
    ''' </summary>
    Private lastWindowState As FormWindowState

End Class
