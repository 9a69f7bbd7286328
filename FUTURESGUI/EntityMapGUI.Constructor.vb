' Sets up the map control in two stages: the constructor builds the designer components, hides the
' diagram view's tabs and applies diagram properties, and Initialize then ties the control to one
' entity. Initialize stores the entity and its parent model, gives that model to the scenario
' selector, and sets up the search box and the toolbar options. It refreshes from the entity's
' properties only as its last step, after those fields are assigned.
Imports MindFusion.Diagramming
Imports MindFusion.Drawing
Imports FUTURES.Core


Partial Public Class EntityMapGUI
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents SubMaps As New DiagramDocument

    Private m_IsBackgroundImageLocked As Boolean = True
    Private m_mapUseStraightLines As Boolean = True
    Private m_mapLinkShape As MindFusion.Diagramming.LinkShape = MindFusion.Diagramming.LinkShape.Bezier
    Private subMapsIsUpdating As Boolean = False
    Private m_SuspendRefresh As Boolean = False
    Private m_EntitiesForRemoval As New List(Of IEntityWithGUI)
    ''' <summary>
    ''' Each node key maps to one diagram page, so a node can be linked to at most one page.
    ''' </summary>
    Private m_SubHeadsMapping As New Dictionary(Of Node, DiagramPage)
    Private m_IsNodeOverlapRestricted As Boolean = True
    Private m_MinNodeSpacing As Single = 25
    Private m_IsMapUnshown As Boolean = True


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TabbedDiagramView1.ShowTabs = False
        InitializeDiagramProperties()
    End Sub

    Public Sub Initialize(entityRepresented As IEntityWithMapGUI)
        Me.m_EntityWithMap = entityRepresented
        Me.m_parentModel = entityRepresented.ParentModel
        Me.ScenarioSelectionControl1.ParentModel = Me.m_parentModel

        With SearchEntityComboBox
            .DropDownStyle = ComboBoxStyle.DropDown
            .AutoCompleteSource = AutoCompleteSource.ListItems
            .AutoCompleteMode = AutoCompleteMode.SuggestAppend
            .DisplayMember = "Name"
            .ValueMember = "Name"
            .Sorted = True
        End With

        Me.QuickViewToolStrip.Visible = True

        ' This is an exact type match, so a subclass of Network takes the Else branch and gets the
        ' same-field highlight option instead of the path option.
        If entityRepresented.GetType Is GetType(Network) Then
            Me.HighlightSameHCFieldOption.Visible = False
            Me.HighlightPathOption.Visible = True
        Else
            Me.HighlightSameHCFieldOption.Visible = True
            Me.HighlightPathOption.Visible = False
        End If

        UpdateMenuImages()

        Me.RefreshfromEntityProperties()
    End Sub

    Private Sub UpdateMenuImages()
        ' Each image is looked up by a text key through the main form's shared Instance, so that
        ' form must already exist.
        Me.ItemShapeToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("shape")

        Me.FillColorToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("fill")

        Me.RotateLeftToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("rotateleft")
        Me.RotateRightToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("rotateright")

        Me.ExportMapToImageFileToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("imageexport")
        Me.ExportCurrentViewToImageFileToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("imageexportcropped")

    End Sub

End Class
