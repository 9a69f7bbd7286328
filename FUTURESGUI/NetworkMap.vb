Imports FUTURES.Core
Imports System.ComponentModel

''' <summary>
''' All classes derived from this class must have a parameterless public construcor for Visual Studio Designer to be able to display them.</summary>
Friend Partial Class NetworkMap
    Inherits ModelViewControl
    Implements IModelViewMap

    ' This class is the pure visual interface on the UI that interacts with the user.
    ' All other extensions of the model class for exporting data go in the Model class.

#Region " Required Constructors and Initialize View Methods "
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    '''''''''' REQUIRED: these must be overloaded in all derived classes.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    Private m_Network As Network

    Public Sub New()

        InitializeComponent()

    End Sub

    Public Sub New(hostModelGUI As ModelMainGUIControl, ByVal FUTURENetwork As Network)
        Me.New()

        ' This must follow Me.New(). InitializeViewControl calls the UpdateGUIRefreshState
        ' override, which sets SuspendRefresh on m_MapGUI, and m_MapGUI is created in
        ' InitializeComponent.
        Me.InitializeViewControl(hostModelGUI, 1037)

        'If the network is instantiated outside of the view, that same network is pulled in instead of attempting to generate a second copy of the network.
        If FUTURENetwork Is Nothing Then Throw New FUTUREException("Attempted to create Network Map with no Network model.")

        ' This is a reference check. The network must belong to exactly the model the host
        ' represents, not an equal copy.
        If hostModelGUI.ModelRepresented IsNot FUTURENetwork.ParentModel Then Throw New FUTUREException("Host Model control does not match Network model.")

        Me.m_Network = FUTURENetwork

        ' Ensures that the network ALREADY exists before trying to display it.
        Me.m_MapGUI.Initialize(FUTURENetwork)

        mapGUI.AddSubMap(Nothing)
    End Sub

    Public ReadOnly Property NetworkRepresented As Network
        Get
            Return Me.m_Network
        End Get
    End Property

    Public ReadOnly Property EntityRepresented As FUTURES.Core.IEntityWithMapGUI Implements IModelViewMap.EntityRepresented
        Get
            Return Me.mapGUI.EntityRepresented
        End Get
    End Property

    Public ReadOnly Property mapGUI As EntityMapGUI Implements IModelViewMap.mapGUI
        Get
            Return Me.m_MapGUI
        End Get
    End Property
#End Region

#Region " Core Functionality Specific to this Map "


    Friend Overrides ReadOnly Property GetSelectedEntities As List(Of Core.EntityInModel)
        Get
            Return Me.mapGUI.GetSelectedEntitiesInModel(False)
        End Get
    End Property

    Friend Overrides Property ActiveEntity As Core.EntityInModel
        Get
            Return Me.mapGUI.ActivePrimaryEntityOnMap
        End Get
        Set(value As Core.EntityInModel)
            ' TryCast yields Nothing for entities without a primary diagram, so setting such an
            ' entity assigns Nothing to the map's active entity.
            Dim EntityToSet As Core.IEntityWithPrimaryDiagram = TryCast(value, IEntityWithPrimaryDiagram)
            mapGUI.ActivePrimaryEntityOnMap = EntityToSet
        End Set
    End Property
#End Region

#Region " GUI Methods that are Specific to this Control Layout "

    ''' <summary>Network Map does not save or restore refresh state, but the child EntityMapGUI does handle it.</summary>
    Friend Overrides Sub UpdateGUIRefreshState(ByVal newValue As Boolean)

        mapGUI.SuspendRefresh = newValue

    End Sub

    Friend Overrides ReadOnly Property ViewSpecificContextMenu As ContextMenuStrip
        Get
            ' The map's own strip is what gets merged into the host's shared context menu when
            ' this view becomes visible.
            Return mapGUI.MapItemsContextMenuStrip

        End Get
    End Property

    Friend Overrides Sub ViewSpecificContextMenu_Opening(sender As Object, e As CancelEventArgs)
        Try
            'With the MapItem removed, there's nothing in the map that the application could drill down to that would not be caught by the branch that is currently selected.  
            'When the map is drilled down, the only submap is the same as the subnetwork.
            mapGUI.DisplayBranchSeparatelyToolStripMenuItem.Enabled = False
            ' Cleared on every opening as well as disabled, so the item never shows a checked
            ' state left over from earlier.
            mapGUI.DisplayBranchSeparatelyToolStripMenuItem.Checked = False

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region " Network Map Disposal "
    Private Sub NetworkMap_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Try
            ' Only the network reference is released here. The base class's Disposed handler
            ' clears the host reference separately.
            If Not Me.m_Network Is Nothing Then
                Me.m_Network = Nothing
            End If

        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub
#End Region

End Class
