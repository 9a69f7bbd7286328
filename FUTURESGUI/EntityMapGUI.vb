' Declares the designer-managed half of a user control that shows an entity's map with the
' MindFusion diagramming library. It holds the child controls and menu items, the diagram page,
' map appearance settings and mouse-interaction state as fields. Its Dispose override releases the
' designer's component container before the base control cleans up.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.ComponentModel
Imports MindFusion.Common.WinForms
Imports MindFusion.Geometry
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports MindFusion.Drawing
Imports System.Drawing.Imaging
Imports MindFusion.Diagramming.Layout
Imports MindFusion.Diagramming.WinForms
Imports MindFusion.Diagramming

Imports FUTURES.Core
Imports FUTURES.Core.ModelEnums

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class EntityMapGUI
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base control's Dispose run even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit Dispose call, not during finalization,
            ' and only when the designer actually created the container, which stays Nothing
            ' otherwise.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These are declared Friend WithEvents, so any method with a matching Handles clause is wired
    ''' to their events automatically whenever a control is assigned.
    ''' </summary>
    Friend WithEvents FlowPathsGroupBox As GroupBox
    Friend WithEvents IncludeStepChildrenCheckBox As CheckBox
    Friend WithEvents IncludeStepParentsCheckBox As CheckBox
    Friend WithEvents UpperNodesCheckBox As CheckBox
    Friend WithEvents LowerNodesCheckBox As CheckBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents CategorisationListBox As ListBox
    Friend WithEvents LockHighlightCheckBox As CheckBox
    Friend WithEvents DividerGroupBox As GroupBox
    Friend WithEvents HighlightSameHCFieldOption As RadioButton
    Friend WithEvents BranchAndNodeToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents RotateRightToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents RotateLeftToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Ruler1 As MindFusion.Diagramming.WinForms.Ruler
    Friend WithEvents ScenarioSelectionControl1 As ScenarioSelectionControl
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents PasteWithoutSubentitiesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LockPositionsCheckBox As CheckBox
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ExportMapToImageFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportCurrentViewToImageFileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ItemShapeToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FillColorToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' As a WithEvents field, assigning a different entity detaches handlers from the previous one
    ''' and attaches them to the new one.
    ''' </summary>
    Private WithEvents m_EntityWithMap As IEntityWithMapGUI      'The object displayed by this GUI: can be model, network, reservoir and inter-reservoir flows
    ''' <summary>
    ''' Follows the same WithEvents rule, so Handles clauses on the model's events follow whichever
    ''' model is currently assigned.
    ''' </summary>
    Private WithEvents m_parentModel As Model

    Private m_ActivePrimaryEntity As IEntityWithPrimaryDiagram
    'Map object variables

    Private m_MainMap As DiagramPage

    'Map appearance Variables
    Private m_mapBackColorARGB As Integer
    Private m_mapBackBrush As MindFusion.Drawing.Brush
    Private m_mapBackgroundImage As System.Drawing.Image
    Private m_BackgroundImageNode As ShapeNode
    Private m_IsBackgroundImageFixedAspectRatio As Boolean
    Private m_transparencyAlphaValue As Integer

    'Map State Variables

    Private m_MouseDownPt As System.Drawing.Point

    ''' <summary>
    ''' These flags and the mouse-down point hold state between mouse events, for example while the
    ''' map is being panned, a node is being dragged or a link is being changed.
    ''' </summary>
    Private m_IsPanning As Boolean 'panning the map
    Private m_DragAlsoLowerNodes As Boolean
    Private m_selectedNodeToDrag As NodePictogram
    Private m_IsLinkBeingModified As Boolean

End Class
