' Hosts dockable controls as fill-docked tabs in a Syncfusion DockingManager, with floating,
' auto-hide and the menu button turned off. Controls enter through AddDockedControl and leave
' through RemoveDockedControl, and both keep the optional empty-dock panel in step. Listeners get
' ActiveCaptionChanged when the active tab or its caption changes, and LastDockableControlClosed
' when the dock becomes empty. A tab close is turned into the control's own Close. A right-click
' menu copies the active control's model path or database address, which the Opening handler
' stores in m_ModelPath and m_DBAddress for the click handlers to read.
Imports FUTURES.Core
Imports Syncfusion.Windows.Forms.Tools
Imports System.ComponentModel

Partial Public Class FutureGUIDock

    'a custom tab control to dock items to one


    'property that contains the panel that must be displayed in case no windows are docked
    Public Property EmptyDockDisplayPanel As Panel
        Get
            Return m_EmptyDockDisplayPanel
        End Get
        Set(ByVal value As Panel)
            ' Setting the panel at once matches its visibility to the dock contents, so a panel
            ' assigned to an empty dock starts shown and one assigned after controls were docked
            ' starts hidden.
            m_EmptyDockDisplayPanel = value
            SetEmptyDockDisplayPanelVisibility(IsDockEmpty())
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.  
        Me.InitializeDockingManager()

    End Sub

    ''' <summary>
    ''' While DisallowFloating stays True, the IsFloating branches in the activation, state-change
    ''' and deactivation handlers are never taken, and a caption double-click always goes to the
    ''' modal-float branch.
    ''' </summary>
    Private Sub InitializeDockingManager()
        With Me.DockingManager1
            .DockToFill = True
            .DisallowFloating = True
            .DockTabAlignment = DockTabAlignmentStyle.Top
            .AutoHideEnabled = False
            .MenuButtonEnabled = False
            .EnableContextMenu = False
            .CloseEnabled = True
        End With

    End Sub

    ''' <summary>
    ''' Does nothing when no empty panel has been assigned, so callers need not check for one.
    ''' </summary>
    Private Sub SetEmptyDockDisplayPanelVisibility(ByVal IsVisible As Boolean)
        If EmptyDockDisplayPanel IsNot Nothing Then
            EmptyDockDisplayPanel.Visible = IsVisible
        End If
    End Sub

    ''' <summary>
    ''' Picks the dock target: with zero controls the new one goes at the top of this control;
    ''' otherwise it becomes a fill tab beside the active control, or beside the first control in
    ''' ControlsArray when none is active.
    ''' </summary>
    Public Sub AddDockedControl(ByVal controlToDock As FutureGUIDockableControl)
        With Me.DockingManager1
            If .ControlsArray.Length = 0 Then
                'the first control will get the whole docking area
                .DockControl(controlToDock, Me, DockingStyle.Top, 200)
            ElseIf Me.ActiveDockedControl IsNot Nothing Then
                .DockControl(controlToDock, Me.ActiveDockedControl, DockingStyle.Fill, 200)
            Else
                .DockControl(controlToDock, .ControlsArray(0) _
                             , DockingStyle.Fill, 200)
            End If
        End With
        SetEmptyDockDisplayPanelVisibility(False)
        ' The caption comes from the control's Text at the moment of docking; a later change of
        ' Text needs its own UpdateCaption call.
        UpdateCaption(controlToDock, controlToDock.Text)
    End Sub
    ''' <summary>
    ''' Relabels any docked tab, but notifies listeners only when that tab is the active one,
    ''' because ActiveCaptionChanged concerns the active caption only.
    ''' </summary>
    Public Sub UpdateCaption(ByVal controlToUpdate As Control, ByVal newCaption As String)
        Me.DockingManager1.SetDockLabel(controlToUpdate, newCaption)
        If controlToUpdate Is Me.ActiveDockedControl Then
            RaiseEvent ActiveCaptionChanged(Me, New FUTURESEventArgs)
        End If
    End Sub
    ''' <summary>
    ''' Brings the manager's active control into line with the control just activated before raising
    ''' ActiveCaptionChanged, so handlers that read ActiveDockedControl see the new control.
    ''' Exceptions are reported through Utilities.ErrorsFromGUI and not passed back into the docking
    ''' manager.
    ''' </summary>
    Private Sub DockingManager1_DockControlActivated(ByVal sender As Object, ByVal arg As Syncfusion.Windows.Forms.Tools.DockActivationChangedEventArgs) Handles DockingManager1.DockControlActivated
        Try
            Dim xControl As Control = arg.Control
            If Me.DockingManager1.ActiveControl IsNot xControl Then
                Me.DockingManager1.ActivateControl(xControl)
            End If

            RaiseEvent ActiveCaptionChanged(Me, New FUTURESEventArgs)

            'disable double click on captions
            'of none floating controls
            If Not DockingManager1.DisallowFloating Then
                If Me.DockingManager1.IsFloating(arg.Control) Then
                    Me.DockingManager1.EnableDoubleClickOnCaption = False
                Else
                    Me.DockingManager1.EnableDoubleClickOnCaption = True
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True _
                               , ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only the Nothing case raises ActiveCaptionChanged here; when a control is set, the
    ''' DockControlActivated handler above is the place that raises it.
    ''' </summary>
    Public Property ActiveDockedControl As FutureGUIDockableControl
        Get
            Return Me.DockingManager1.ActiveControl
        End Get
        Set(ByVal value As FutureGUIDockableControl)
            If value IsNot Nothing Then
                Me.DockingManager1.ActivateControl(value)
            Else
                Me.DockingManager1.ResetActiveControl()
                RaiseEvent ActiveCaptionChanged(Me, New FUTURESEventArgs)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Order of steps: docking is disabled so the manager lets go of the control, then the control
    ''' leaves this control's Controls, then a removed active control is cleared (which raises
    ''' ActiveCaptionChanged), and only then is emptiness checked.
    ''' </summary>
    Public Sub RemoveDockedControl(ByVal controlToRemove As FutureGUIDockableControl)
        Me.DockingManager1.SetEnableDocking(controlToRemove, False)
        Me.Controls.Remove(controlToRemove)
        If Me.ActiveDockedControl Is controlToRemove Then
            Me.ActiveDockedControl = Nothing
        End If
        'if this was the last control, display the panel
        If Me.IsDockEmpty() Then
            SetEmptyDockDisplayPanelVisibility(True)
            RaiseEvent LastDockableControlClosed(Me, New FUTURESEventArgs)
        End If

    End Sub
    Public Sub CloseAllDockedControls()
        ' Closes each docked control from a list taken before the first Close, so a reset of the
        ' active control does not end the loop early.
        For Each controlInDock As FutureGUIDockableControl In Me.GetDockedControls()
            controlInDock.Close()
        Next
    End Sub
    ''' <summary>
    ''' Only the first MoveNext matters: if it succeeds the body sets isEmpty to False, which ends
    ''' the loop. An empty manager returns True, and one or more controls return False without any
    ''' counting.
    ''' </summary>
    Public Function IsDockEmpty() As Boolean
        Dim controlEnumerator As IEnumerator = Me.DockingManager1.Controls
        Dim isEmpty As Boolean = True
        While isEmpty AndAlso controlEnumerator.MoveNext()
            isEmpty = False
        End While
        Return isEmpty
    End Function
    ''' <summary>
    ''' Walks every control the manager holds and keeps only FutureGUIDockableControl instances,
    ''' skipping other types. Each call builds a new list, so a caller can close items while looping
    ''' over it.
    ''' </summary>
    Public Function GetDockedControls() As List(Of FutureGUIDockableControl)
        Dim results As New List(Of FutureGUIDockableControl)
        Dim controlEnumerator As IEnumerator = Me.DockingManager1.Controls
        While controlEnumerator.MoveNext()
            Dim xDockableControl As FutureGUIDockableControl = TryCast(controlEnumerator.Current, FutureGUIDockableControl)
            If xDockableControl IsNot Nothing Then
                results.Add(xDockableControl)
            End If
        End While
        Return results
    End Function

    Private Sub DockingManager1_DockVisibilityChanging(ByVal sender As Object, ByVal arg As Syncfusion.Windows.Forms.Tools.DockVisibilityChangingEventArgs) Handles DockingManager1.DockVisibilityChanging
        'when a user is about to close a pane, bypass this behavior
        Try
            ' Only dockable controls are redirected: their own Close runs and the manager's hide
            ' is cancelled. Any other control goes through the manager's usual close.
            Dim FutureGUIDockableControl As FutureGUIDockableControl = TryCast(arg.Control, FutureGUIDockableControl)
            If FutureGUIDockableControl IsNot Nothing Then
                FutureGUIDockableControl.Close()
                arg.Cancel = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub DockingManager1_DockStateChanged(ByVal sender As Object, ByVal arg As DockStateChangeEventArgs) _
    Handles DockingManager1.DockStateChanged
        Try
            ' Only the first changed control is used to find its tab control. The tab settings are
            ' applied again on every state change, so whatever tab control hosts the pane
            ' afterwards gets them.
            If arg.Controls.Any Then
                Dim tempControl As Control = arg.Controls.First
                Dim xParentDockTabControl As Syncfusion.Windows.Forms.Tools.DockTabControl = _
                                GetParentDockTabControl(tempControl)
                If xParentDockTabControl IsNot Nothing Then SetDockTabProperties(xParentDockTabControl)

                'disable double click on captions
                'of none floating controls
                If Not DockingManager1.DisallowFloating Then
                    If Me.DockingManager1.IsFloating(tempControl) Then
                        Me.DockingManager1.EnableDoubleClickOnCaption = False
                    Else
                        Me.DockingManager1.EnableDoubleClickOnCaption = True
                    End If
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The close button shows on the active tab only; closing through it raises
    ''' DockVisibilityChanging, which is handled above.
    ''' </summary>
    Private Sub SetDockTabProperties(ByVal parentTabControl As DockTabControl)
        parentTabControl.ShowTabCloseButton = True
        parentTabControl.ShowCloseButtonForActiveTabOnly = True
        parentTabControl.HotTrack = True
        parentTabControl.ShowSeparator = True
    End Sub
    ''' <summary>
    ''' Climbs from the control to its DockHost parent, then to that host's DockHostController, then
    ''' to the parent DockTabController. A link of the wrong type anywhere in the chain returns
    ''' Nothing.
    ''' </summary>
    Private Function GetParentDockTabControl(ByVal xControl As Control) As DockTabControl
        If xControl IsNot Nothing Then
            Dim xDockHost As DockHost = TryCast(xControl.Parent, DockHost)
            If xDockHost IsNot Nothing Then
                Dim xDockHostController As DockHostController = TryCast(xDockHost.InternalController, DockHostController)
                If xDockHostController IsNot Nothing Then
                    Dim xDockTabController As Syncfusion.Windows.Forms.Tools.DockTabController = _
                        TryCast(xDockHostController.ParentController, DockTabController)
                    If xDockTabController IsNot Nothing Then
                        Return xDockTabController.TabControl
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike the activation handler, this only turns caption double-click off for a floating
    ''' control and never turns it back on.
    ''' </summary>
    Private Sub dockingManager1_DockControlDeactivated(ByVal sender As Object, ByVal arg As Syncfusion.Windows.Forms.Tools.DockActivationChangedEventArgs) Handles DockingManager1.DockControlDeactivated
        Try
            If Not DockingManager1.DisallowFloating Then
                'disable double click on captions
                'of none floating controls
                If Me.DockingManager1.IsFloating(arg.Control) Then
                    Me.DockingManager1.EnableDoubleClickOnCaption = False
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With floating disallowed, a double-click shows the active control as a modal float, switches
    ''' the main tab control, and records this dock as the main form's ActiveDock.
    ''' </summary>
    Private Sub dockingManager1_OnCaptionDoubleClick(ByVal sender As Object, ByVal arg As Syncfusion.Windows.Forms.Tools.DockControlMouseSelection) Handles DockingManager1.OnCaptionDoubleClick
        Try
            If DockingManager1.DisallowFloating Then
                'change the mode and display the form modally
                If Me.ActiveDockedControl IsNot Nothing Then
                    Me.ActiveDockedControl.DisplayDockedFormAsModalFloat()
                End If
                ' Any index above 0 goes to 0, and 0 goes to 1. For example, 2 becomes 0 and 0
                ' becomes 1.
                If frmMainV2.Instance.MainTabControlAdv.SelectedIndex > 0 Then
                    frmMainV2.Instance.MainTabControlAdv.SelectedIndex = 0
                Else
                    frmMainV2.Instance.MainTabControlAdv.SelectedIndex = 1
                End If

                frmMainV2.Instance.ActiveDock = Me
            ElseIf Me.DockingManager1.IsFloating(arg.Control) Then
                Dim xControl As Control = arg.Control

                If TryCast(arg.Control.TopLevelControl, FloatingForm).WindowState <> FormWindowState.Maximized Then
                    TryCast(arg.Control.TopLevelControl, FloatingForm).WindowState = FormWindowState.Maximized
                Else
                    TryCast(arg.Control.TopLevelControl, FloatingForm).WindowState = FormWindowState.Normal
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Compares exact types, so subclasses of ModelMainGUIControl or Explorer fall through to an
    ''' empty address. With no active control, ?. yields Nothing, the comparison is False, and the
    ''' address is also empty.
    ''' </summary>
    Private Sub UpdateDBAddress()
        Dim address As String = String.Empty
        If Me.ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
            Dim xModel As Model = CType(Me.ActiveDockedControl, ModelMainGUIControl).ModelRepresented
            ' A model whose database is the application's DBForNewRuns keeps the empty address,
            ' which the copy handler then reports as not yet saved.
            If xModel.Database IsNot FUTUREApplication.Instance.DBForNewRuns Then
                address = CType(xModel.Database, GenericDatabase).Address
            End If
        ElseIf Me.ActiveDockedControl?.GetType() Is GetType(Explorer) Then
            address = CType(Me.ActiveDockedControl, Explorer).DatabaseAddress
        End If
        Me.m_DBAddress = address
    End Sub

    ''' <summary>
    ''' The path is the LongName of the database run the model was opened from. It stays empty when
    ''' there is no such run or the active control is not exactly a ModelMainGUIControl.
    ''' </summary>
    Private Sub UpdateModelPath()
        Dim path As String = String.Empty
        If Me.ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
            Dim xModel As Model = CType(Me.ActiveDockedControl, ModelMainGUIControl).ModelRepresented
            If xModel.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                'there was a database item (maybe simulation) passed
                path = xModel.DatabaseRunOpenedFrom(False).LongName
            End If
        End If
        Me.m_ModelPath = path
    End Sub     
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            ' Both fields are cleared first so that a click never reuses values from an earlier
            ' opening, including when the active control has changed since then.
            Me.m_ModelPath = String.Empty
            Me.m_DBAddress = String.Empty
            ' A model shows both items, an Explorer only the address item, and any other active
            ' control, or none, cancels the menu. The tooltips preview what a click will copy.
            If Me.ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
                Me.CopyAsPathToolStripMenuItem.Visible = True
                Me.CopyDatabaseAddressToolStripMenuItem.Visible = True
                UpdateModelPath()
                UpdateDBAddress()

                Me.CopyAsPathToolStripMenuItem.ToolTipText = Me.m_ModelPath
                Me.CopyDatabaseAddressToolStripMenuItem.ToolTipText = Me.m_DBAddress
            ElseIf Me.ActiveDockedControl?.GetType() Is GetType(Explorer) Then
                Me.CopyAsPathToolStripMenuItem.Visible = False
                Me.CopyDatabaseAddressToolStripMenuItem.Visible = True
                UpdateDBAddress()

                Me.CopyDatabaseAddressToolStripMenuItem.ToolTipText = Me.m_DBAddress
            Else
                Me.CopyAsPathToolStripMenuItem.Visible = False
                Me.CopyDatabaseAddressToolStripMenuItem.Visible = False
                e.Cancel = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Uses m_DBAddress as filled in by the Opening handler instead of working it out again. For a
    ''' model with a blank address it shows the information message and leaves the clipboard
    ''' unchanged; an Explorer with a blank address gets no message.
    ''' </summary>
    Private Sub CopyDatabaseAddressToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyDatabaseAddressToolStripMenuItem.Click
        Try
            'if something is wrong, just throw an informational message
            If Me.ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
                If String.IsNullOrWhiteSpace(Me.m_DBAddress) Then
                    Dim xModel As Model = CType(Me.ActiveDockedControl, ModelMainGUIControl).ModelRepresented
                    EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, $"Model '{xModel.Name}' is not yet saved to a database.", "", "", "")

                End If
            End If

            If Not String.IsNullOrWhiteSpace(Me.m_DBAddress) Then
                Clipboard.SetText(Me.m_DBAddress)
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow for m_ModelPath. For a model not opened from a database run, the path
    ''' is blank, so the message is shown and nothing is copied.
    ''' </summary>
    Private Sub CopyAsPathToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyAsPathToolStripMenuItem.Click
        Try
            'if something is wrong, just throw an informational message
            If Me.ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
                If String.IsNullOrWhiteSpace(Me.m_ModelPath) Then
                    Dim xModel As Model = CType(Me.ActiveDockedControl, ModelMainGUIControl).ModelRepresented
                    EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, $"Model '{xModel.Name}' is not yet saved to a database.", "", "", "")

                End If
            End If

            If Not String.IsNullOrWhiteSpace(Me.m_ModelPath) Then
                Clipboard.SetText(Me.m_ModelPath)
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the menu at the cursor, converting its screen position into this control's client
    ''' coordinates; the Opening handler then decides which items show or whether the menu opens at
    ''' all.
    ''' </summary>
    Private Sub DockingManager1_DockContextMenu(ByVal sender As Object, ByVal arg As DockContextMenuEventArgs) Handles DockingManager1.DockContextMenu
        Try
            ContextMenuStrip1.Show(Me, Me.PointToClient(Windows.Forms.Cursor.Position))
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
