' A view control that shows a reservoirs container's entities on a map, passing selection, the
' active entity, refresh suspension and the background context menu through to its EntityMapGUI.
' The two-argument constructor first runs the designer constructor, registers with the host model
' control, checks that the container exists and belongs to the host's model, and only then
' initializes the map with it. When the context menu opens, this view turns off the branch display
' option, and on disposal the control drops its reference to the container.
Imports FUTURES.Core

Partial Friend Class ReservoirsMap
    Inherits ModelViewControl
    Implements IModelViewMap

    'The Reservoir object which the (diagrammatic) data model held by this form represents:
    Private m_ReservoirsContainer As ReservoirsContainer


    Public Sub New()
        MyBase.New()

        'Appel requis par le concepteur.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal hostModelGUI As ModelMainGUIControl, ByVal xReservoirsContainer As ReservoirsContainer)

        ' Chaining to the parameterless constructor runs InitializeComponent first, so the
        ' designer-created controls, including the map, exist before anything below uses them.
        Me.New

        Me.InitializeViewControl(hostModelGUI, -1)

        If xReservoirsContainer Is Nothing Then Throw New Core.FUTUREException("Attempted to create Reservoir GUI with no data model.")

        ' IsNot compares references, so the container must belong to the very Model instance the
        ' host control represents, not merely to an equivalent one.
        If hostModelGUI.ModelRepresented IsNot xReservoirsContainer.ParentModel Then Throw New FUTUREException("Host Model control does not match reservoir data model.")

        Me.m_ReservoirsContainer = xReservoirsContainer
        Me.m_MapGUI.Initialize(xReservoirsContainer)

        'Tmp
        Me.mapGUI.AddSubMap(Nothing)

    End Sub

    'Implement the reference to the entity represented by the GUI:
    Public ReadOnly Property EntityRepresented() As Core.IEntityWithMapGUI Implements IModelViewMap.EntityRepresented
        Get
            Return Me.mapGUI.EntityRepresented
        End Get
    End Property

    Public ReadOnly Property mapGUI As EntityMapGUI Implements IModelViewMap.mapGUI
        Get
            Return m_MapGUI
        End Get
    End Property


    'Implement the abstract Properties/Methods:
    Friend Overrides ReadOnly Property GetSelectedEntities As System.Collections.Generic.List(Of Core.EntityInModel)
        Get
            Return Me.mapGUI.GetSelectedEntitiesInModel(False)
        End Get
    End Property

    Friend Overrides Property ActiveEntity As EntityInModel
        Get
            Return Me.mapGUI.ActivePrimaryEntityOnMap
        End Get
        Set(value As EntityInModel)
            ' TryCast yields Nothing for an entity that has no primary diagram, so assigning such
            ' an entity hands Nothing to the map rather than throwing.
            Dim pEntity As IEntityWithPrimaryDiagram = TryCast(value, IEntityWithPrimaryDiagram)
            MapGUI.ActivePrimaryEntityOnMap = pEntity
        End Set
    End Property

    Friend Overrides Sub UpdateGUIRefreshState(ByVal newValue As Boolean)
        ' The flag is forwarded unchanged, so True suspends map refreshing and False resumes it.
        Me.mapGUI.SuspendRefresh = newValue
    End Sub

    ''' <summary>
    ''' The ContextMenuStrip displayed when right-clicking in the diagram's background:
    ''' </summary>
    Friend Overrides ReadOnly Property ViewSpecificContextMenu As ContextMenuStrip
        Get
            Return Me.mapGUI.MapItemsContextMenuStrip
        End Get
    End Property

    Friend Overrides Sub ViewSpecificContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

        ' Exceptions are caught and reported through Utilities so that a failure here does not
        ' escape the menu-opening event.
        Try
            'Modify some menu items for the Reservoirs View:
            Me.mapGUI.DisplayBranchSeparatelyToolStripMenuItem.Enabled = False
            Me.mapGUI.DisplayBranchSeparatelyToolStripMenuItem.Checked = False

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    'EVENT HANDLERS:
    Private Sub ReservoirsMap_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        Try
            If Me.m_ReservoirsContainer IsNot Nothing Then
                Me.m_ReservoirsContainer = Nothing
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

End Class
