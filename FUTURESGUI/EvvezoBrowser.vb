' Holds the designer-managed half of a browser user control: the disposal override, the
' context-menu items and the selection and navigation state that the rest of the partial class
' works with. Dispose releases the designer's component container before handing off to the base
' UserControl, so components the designer created are freed along with the control. The menu-item
' fields are declared WithEvents, so handlers elsewhere in the class can attach with Handles
' clauses. The remaining fields carry browser state between calls: the selected node and item
' type, the browser role, the column sorter and the node a context menu was opened on.
Imports System
Imports System.Collections.Concurrent
Imports System.IO
Imports OpenAI.Chat
Imports FUTURES.Core
Imports MindFusion.Diagramming
Imports FUTURES.Interfaces
Imports FUTURES.Application.Services.V4
Imports Syncfusion.XlsIO.Parser.BIFF_Records.ChartSubrecord
Imports FUTURES.Application.Services
Imports MathNet.Numerics
Imports FUTURES.Core.AccessControl
Imports FUTURES.GUI.PublicFunctions
Imports MathNet.Numerics.Interpolation

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class EvvezoBrowser

    Inherits UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is Nothing when the designer added no components, and it is only disposed
        ' when disposing is True, meaning an explicit Dispose call rather than finalization.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths, so the base control always releases its own handle and child
        ' controls, even when no component container exists.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because each menu item is declared WithEvents, renaming or removing one breaks any Handles
    ''' clause that refers to it in the rest of the class.
    ''' </summary>
    Friend WithEvents LargeIconsLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallIconsLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailsToolLVStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SpectreLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoricalRunLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistoricalSpectreLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserDisplayToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UserNewLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserGroupLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AssetsGroupToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReservoirLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WellLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlatformLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeaseLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CountryLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasteLVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromRSMFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FromExcelToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' The trailing 1 makes these separate objects from the similarly named items above, so each
    ''' one needs its own event handling.
    ''' </summary>
    Friend WithEvents FromRSMFileToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents FromExcelToolStripMenuItem1 As ToolStripMenuItem

    Friend WithEvents OpenPreviousVersionToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents MergeSpectreTimeStepsMenuItem As ToolStripMenuItem

    Friend WithEvents SaveToFileToolStripMenuItem As ToolStripMenuItem

    Friend WithEvents PasteWithoutSpectresToolStripMenuItem As ToolStripMenuItem


    Friend WithEvents PasteWithoutSpectresToolStripMenuItem1 As ToolStripMenuItem

    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents CopyAsPathToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' A class-level Dim is Private in Visual Basic, so this address can only be read or changed
    ''' inside this class.
    ''' </summary>
    Dim m_DatabaseAddress As String

    Public ChangingSelectedNode As Boolean

    'Lets the sub know that the highlighed change was caused not by the user but
    'instead caused by clicking on the Back button.

    Public IsBackClick As Boolean

    'Lets us know if the click was done using the Back button..  Otherwise we
    'will add to the back path history

    'Back path Contains the series of nodes we are navigating through

    Public DisplayType As DisplayTypes

    Private m_SelectedNodeID As String

    Private m_SelectedItemType As String

    ''' <summary>
    ''' Both names are typed String here, because a single As clause applies to every variable
    ''' listed before it in the declaration.
    ''' </summary>
    Dim OldItemName, NewItemName As String

    Private m_BrowserRole As ftBrowserRoles

    Private lvwColumnSorter As ListViewColumnSorter


    'Index of column used for initial sorting
    Private m_IndexOfListViewColumnForInitialSorting As Integer
    ''' <summary>
    ''' Kept in a field, so the node stays available after the event that set it has finished.
    ''' </summary>
    Private m_ContextMenuTreeNode As TreeNode

#Region "Adding events.  Needed so we can add listeners."

#End Region

End Class
