Imports EvvezoTaskDialog
Imports System.ComponentModel

''' <summary> This UserControl-derived class is a base class for any tabs in the tab-strip containing model views.  It also acts as a container for models (or sub-models) that can of their own independent views,
''' such as maps or grids.  There is no seamless interface between this class and its derived classes (unlike EntityGUI and derived classes), b/c this class
''' must be a UI element.  Its derived classes define the views for specific modeling purposes.  These derived classes MUST not impose size or location restrictions on
''' their UIElement children/if deriving from a UI that has those properties.  If another window is created that holds sub-models separately, a new instance of the views
''' must be created as separate controls to avoid interfering with the Me control in this class.
''' The purpose of this parent ModelViewControl class is to keep track of the relationship between the UI and the model that it represents.
''' It centralizes functions that would be performed the same way by all tab views; such functions are declared virtual here so that they can be overridden in derived classes.
''' 
''' All classes derived from this class must have a parameterless public construcor for Visual Studio Designer to be able to display them.
''' </summary>
Partial Public Class ModelViewControl

    ''' <summary> FUTURES GUI control that contains the display for the data model represented by the view; this runs constructor/Initialize instead of the model.
    ''' Declared WithEvents so that RefreshState can be processed here, but ignored in the subclasses. </summary>
    Protected WithEvents m_ParentModelGUI As ModelMainGUIControl

#Region " Required Constructors and Initialize View Methods "
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    '''''''''' REQUIRED: these must be overloaded in all derived classes.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''' 
    ''' <summary> Parameterless public constructor so that Visual Studio Designer can generate this as a template, but it must be called with a Network_MV argument to fully
    ''' initialize it. </summary>
    Public Sub New()

        InitializeComponent()

    End Sub


    ''' <summary>Called within derived classes to ensures that property set tasks are done appropriately. Ensures that control always looks up this
    ''' information from its host hostModelGUI instead of storing its own copy of these variables.</summary>
    Protected Sub InitializeViewControl(ByVal hostModelGUI As ModelMainGUIControl, ByVal TopicID As Integer)
        ' Store the host before the refresh-state call below. UpdateGUIRefreshState is
        ' overridable, and a derived view's override may reach the host through this field.
        Me.m_ParentModelGUI = hostModelGUI
        ' The GUIRefreshStateUpdated handler only covers later changes. This call brings the view
        ' in line with the host's current suspend state. The base version throws
        ' NotSupportedException, so every derived view that calls this must override
        ' UpdateGUIRefreshState. hostModelGUI must not be Nothing.
        UpdateGUIRefreshState(hostModelGUI.IsGUIRefreshSuspended)

        ' -1 means no help topic is registered for this view.
        If TopicID <> -1 Then frmMainV2.Instance.SetHelpTopicID(Me, TopicID)
    End Sub

#End Region

#Region " ModelViewControl Key Properties and Methods "
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''' PRIORITY 1: Stuff to put in the code ASAP after creating the tab
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Protected Overridable Sub ModelViewControl_Disposed(sender As Object, e As EventArgs) Handles MyBase.Disposed
        Try
            If Not Me.m_ParentModelGUI Is Nothing Then
                ' Setting a WithEvents field to Nothing also detaches the GUIRefreshStateUpdated
                ' handler, so a disposed view no longer receives refresh events from the host.
                Me.m_ParentModelGUI = Nothing
            End If

        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>The host model control that contains the visual interface. This can be overriden by inheriting models that need custom interfaces.</summary>
    Public ReadOnly Property ParentModelGUI As ModelMainGUIControl
        Get
            Return Me.m_ParentModelGUI
        End Get
    End Property

    ''' <summary>Indicates the model being viewed. This is almost always ParentModelGUI.ModelRepresented.</summary>
    Public ReadOnly Property ParentModel As Core.Model
        Get
            If Not Me.ParentModelGUI Is Nothing Then
                Return Me.ParentModelGUI.ModelRepresented
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>Adjust the Context Menu when a model view window becomes visible. Does nothing if in design mode.</summary>
    ''' <remarks>Template I14cV1.0M9.0a2 (distinct from I14cV1.1) 12/07/2012</remarks>
    Private Sub ModelViewControl_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        Try
            ' In the designer there is no host, so the ParentModelGUI calls below would fail.
            If Me.DesignMode OrElse ComponentModel.LicenseManager.UsageMode = ComponentModel.LicenseUsageMode.Designtime Then Return

            'Change context menu when the model view window becomes visible.
            If Me.Visible Then
                ' Remove the ModelTabControl ContextMenuStrip that was previously loaded by the call to ActivateModelView
                Try
                    ToolStripManager.RevertMerge(Me.ParentModelGUI.BaseModelContextMenuStrip)
                Catch ex2 As ArgumentNullException When Me.ParentModelGUI.BaseModelContextMenuStrip IsNot Nothing
                    ' Mono throws here when nothing is merged yet, where .NET returns False.
                End Try
                ' Load the ViewSpecific ContextMenuStrip - Merge the filter combo box from the ModelTabControl ContextMenuStrip into the ViewSpecific ContextMenuStrip
                ToolStripManager.Merge(Me.ViewSpecificContextMenu, Me.ParentModelGUI.BaseModelContextMenuStrip)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>Gets the BaseModelContextMenuStrip that is merged with this view instance and is visible at any given time (only one such context menu is visible
    ''' at a time and is visible when other context menus are invisible, via the ContextMenuStripManager class). </summary>
    ''' <remarks>For the Excel view, this returns the table-selection menu strip combo box that belongs to the ModelGUI rather than the view itself.</remarks>
    ''' <remarks>Template I14cV1.0M9.0a2 12/07/2012</remarks>
    Friend ReadOnly Property MergedContextMenu As ContextMenuStrip
        Get
            ' This is the host's shared strip, not one owned by the view. It throws once the host
            ' reference has been cleared on dispose.
            Return Me.ParentModelGUI.BaseModelContextMenuStrip
        End Get
    End Property

#End Region

#Region " ModelViewControl Clipboard and Cut Methods "
    ''' <summary>Builds the clipboard data using List(Of EntityInModel) and System.Windows.Forms.DataObject, so that inheriting views don't have to.</summary>
    ''' <remarks>Template 14ViewV1.0M9.0a1 (distinct from I14cV1.1), 1/13/2014.</remarks>
    Friend Overridable Function GetDataForWindowsClipboard() As DataObject

        ' The base GetSelectedEntities throws NotImplementedException, so this only works in views
        ' that override it.
        Dim ListOfSelectedEntities As List(Of Core.EntityInModel) = Me.GetSelectedEntities

        ' Return an empty DataObject instead of Nothing, so callers can always hand the result to
        ' the clipboard.
        If ListOfSelectedEntities Is Nothing OrElse ListOfSelectedEntities.Count = 0 Then Return New DataObject

        'Create a new instance of the clipboard data object.
        Dim newClipboardDataObj As New DataObject

        ' Copy each selected item to the clipboardcell object.
        newClipboardDataObj.SetText(String.Join(Environment.NewLine, ListOfSelectedEntities.Select(Function(x) x.Name)))

        ' Only plain text is set, one entity name per line. For example, selections named A and B
        ' give "A", NewLine, "B".
        Return newClipboardDataObj
    End Function

    ''' <summary>Determines whether only a portion of the model can/should be cut.</summary>
    ''' <remarks>Template 14ViewV1.0M9.0a1 (distinct from I14cV1.1), 1/13/2014.</remarks>
    Friend Overridable Function IsCutAllowed() As Boolean

        ' The selection is checked as a whole. One head node among many selected entities blocks
        ' the entire cut, and the message box is shown here, so callers only need the result.
        If FUTURES.Core.Utilities.IsHeadNodeInList(Me.GetSelectedEntities) Then

            EvvezoMessageBox.Show("The head node cannot be deleted.", "Cut Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False 'Stop the cut function from proceeding if it is the head node.

        End If
        Return True

    End Function

#End Region

#Region " ModelViewControl Methods that MUST be overriden in derived classes "
    ''''''''' IMPORTANT: These methods must be overridden in all derived classes
    Private Sub ParentModelGUI_GUIRefreshStateUpdated(ByVal newValue As Boolean) Handles m_ParentModelGUI.GUIRefreshStateUpdated
        Try
            ' This method triggers GUI event processing for the view.
            Me.UpdateGUIRefreshState(newValue) ' This method must be overriden to do what needs to be done to update the GUI.

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Friend Overridable Sub UpdateGUIRefreshState(ByVal newValue As Boolean)
        ' Throws so that a derived view without an override fails at InitializeViewControl instead
        ' of ignoring refresh suspension.
        Throw New NotSupportedException
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

#End Region

#Region " ModelViewControl (virtual) Methods to Override "

    Friend Overridable ReadOnly Property ViewSpecificContextMenu As ContextMenuStrip
        Get
            ' A new empty strip on every call, so a view without an override merges nothing into
            ' the host menu.
            Return New ContextMenuStrip
        End Get
    End Property
    Friend Overridable Sub ViewSpecificContextMenu_Opening(sender As Object, e As CancelEventArgs)

    End Sub

    ''' <summary>
    ''' Must be overridden. Clipboard copy and cut checks both depend on it.
    ''' </summary>
    Friend Overridable ReadOnly Property GetSelectedEntities As List(Of Core.EntityInModel)
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Friend Overridable Property ActiveEntity As Core.EntityInModel
        Get
            Throw New NotImplementedException
        End Get
        Set(value As Core.EntityInModel)
            Throw New NotImplementedException
        End Set
    End Property
#End Region

End Class
