' Hosts dockable controls in a Syncfusion DockingManager set up as a fill-docked tab strip that
' cannot float, auto-hide or show the manager's own menus. Controls enter through
' AddDockedControl, which docks the first one to fill and tabs later ones onto the active control.
' They leave through RemoveDockedControl, which shows the empty-dock panel again and raises
' LastDockableControlClosed once nothing remains. Tab close clicks from the manager are cancelled
' and sent to each control's own Close. Activation and caption changes raise ActiveCaptionChanged
' so the owner can refresh, and a right-click menu built from the active control's type offers
' copying a model path or database address and closing one, other or all tabs.
Imports FUTURES.Core
Imports Syncfusion.Windows.Forms.Tools


Public Class FutureGUIDock

#Region " Declaration"
    ''' <summary>
    ''' Panel shown while nothing is docked; it may be Nothing, in which case every visibility
    ''' change is skipped.
    ''' </summary>
    Private m_EmptyDockDisplayPanel As Panel

    Public Property EmptyDockDisplayPanel() As Panel
        Get
            Return m_EmptyDockDisplayPanel
        End Get
        Set(ByVal value As Panel)
            m_EmptyDockDisplayPanel = value
            ' Setting the panel syncs its visibility with the current dock contents at once, so it
            ' can be assigned before or after controls are added.
            SetEmptyDockDisplayPanelVisibility((IsDockEmpty))
        End Set
    End Property

    ''' <summary>
    ''' Raised on activation, on a rename of the active control, and when activation is cleared; the
    ''' args carry no data, so handlers must read ActiveDockedControl themselves.
    ''' </summary>
    Public Event ActiveCaptionChanged(ByVal sender As Object, ByVal e As FUTURESEventArgs)
#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeDockingManager()

    End Sub

    ''' <summary>
    ''' Runs lazily from the first context menu opening, when frmMainV2.Instance is available;
    ''' setting the flag stops later openings from fetching the image again.
    ''' </summary>
    Private Sub ApplyContextMenuImages()
        ' Since the GUI elements (e.g. toolstrip menu) receive the image instance directly and not a reference,
        ' Changes to that image won't be automatically updated, so we must wait until the class is instantiated
        ' before applying each image.
        CloseToolStripMenuItem.Image = frmMainV2.Instance.GetFuturesImage("close")
        m_contextMenuImagesApplied = True
    End Sub

    ''' <summary>
    ''' Fill docking with floating, auto-hide and the menu button turned off makes the manager act
    ''' as a plain tab strip. CloseEnabled keeps the tab close buttons, whose clicks are intercepted
    ''' in DockVisibilityChanging. With DisallowFloating set here, the caption double-click handler
    ''' takes its modal-float branch.
    ''' </summary>
    Private Sub InitializeDockingManager()
        With DockingManager1
            .DockToFill = True
            .DisallowFloating = True
            .DockTabAlignment = DockTabAlignmentStyle.Top
            .AutoHideEnabled = False
            .MenuButtonEnabled = False
            .EnableContextMenu = False
            .CloseEnabled = True
        End With

    End Sub

    Private Sub SetEmptyDockDisplayPanelVisibility(ByVal IsVisible As Boolean)
        If Not EmptyDockDisplayPanel Is Nothing Then
            EmptyDockDisplayPanel.Visible = IsVisible
        End If
    End Sub

    ''' <summary>
    ''' The first control fills this host and later ones are tabbed onto the active control, or onto
    ''' the first docked control when none is active; for example, with tabs A and B and B active, a
    ''' new C joins B's tab group.
    ''' </summary>
    Public Sub AddDockedControl(ByVal controlToDock As FutureGUIDockableControl)
        With DockingManager1
            If .ControlsArray.Length = 0 Then
                'First control docked
                .DockControl(controlToDock, Me, DockingStyle.Fill, 200)
            Else
                If Not ActiveDockedControl Is Nothing Then
                    .DockControl(controlToDock, ActiveDockedControl, DockingStyle.Tabbed, 200)
                Else
                    .DockControl(controlToDock, .ControlsArray(0), DockingStyle.Tabbed, 200)
                End If
            End If
        End With

        SetEmptyDockDisplayPanelVisibility(False)
        ' The label comes from the control's Text; if the new control is already active,
        ' UpdateCaption also raises ActiveCaptionChanged.
        UpdateCaption(controlToDock, controlToDock.Text)
    End Sub

    ''' <summary>
    ''' Only a rename of the active control raises the event; renaming a background tab just changes
    ''' its label.
    ''' </summary>
    Public Sub UpdateCaption(ControlToUpdate As Control, newCaption As String)
        DockingManager1.SetDockLabel(ControlToUpdate, newCaption)

        'update frmMain fields if this is the active docked control that was renamed
        If ControlToUpdate Is ActiveDockedControl Then
            RaiseEvent ActiveCaptionChanged(Me, New FUTURESEventArgs)
        End If
    End Sub

    Private Sub DockingManager1_DockControlActivated(sender As Object, arg As DockActivationChangedEventArgs) Handles DockingManager1.DockControlActivated
        Try
            Dim addedControl As Control = arg.Control

            ' Makes the manager's ActiveControl match the activated control before raising the
            ' event, so listeners reading ActiveDockedControl see the new one.
            If DockingManager1.ActiveControl IsNot addedControl Then
                DockingManager1.ActivateControl(addedControl)
            End If
            RaiseEvent ActiveCaptionChanged(Me, New FUTURESEventArgs)

            ' The double-click rule applies only when floating is allowed: a floating window loses
            ' caption double-click and a docked one keeps it.
            If DockingManager1.DisallowFloating = False Then
                If DockingManager1.IsFloating(arg.Control) Then
                    DockingManager1.EnableDoubleClickOnCaption = False
                Else
                    DockingManager1.EnableDoubleClickOnCaption = True
                End If
            End If
        Catch ex As Exception
            ' Errors are reported rather than rethrown, so a failure here does not escape the
            ' docking manager's event.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Property ActiveDockedControl() As FutureGUIDockableControl
        Get
            ' The CType expects the manager's active control to be a FutureGUIDockableControl or
            ' Nothing.
            Return CType(DockingManager1.ActiveControl, FutureGUIDockableControl)
        End Get
        Set(ByVal value As FutureGUIDockableControl)
            ' A non-Nothing value relies on DockControlActivated to raise ActiveCaptionChanged.
            ' Resetting to Nothing does not go through that handler, so the event is raised here.
            If Not value Is Nothing Then
                DockingManager1.ActivateControl(value)
            Else
                DockingManager1.ResetActiveControl()
                RaiseEvent ActiveCaptionChanged(Me, New FUTURESEventArgs)
            End If
        End Set
    End Property

    Public Sub RemoveDockedControl(ByVal controlToRemove As FutureGUIDockableControl)
        ' Docking is turned off before the control leaves Controls. Activation is cleared only if
        ' the removed control was the active one.
        DockingManager1.SetEnableDocking(controlToRemove, False)
        Controls.Remove(controlToRemove)
        If ActiveDockedControl Is controlToRemove Then
            ActiveDockedControl = Nothing
        End If

        'If the dock panel is empty, show the loading screen again
        If Me.IsDockEmpty Then
            SetEmptyDockDisplayPanelVisibility(True)
            RaiseEvent LastDockableControlClosed(Me, New FUTURESEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Closes each docked FutureGUIDockableControl from a list taken before the first Close, so a
    ''' reset of the active control does not end the loop early.
    ''' </summary>
    Public Sub CloseAllDockedControls()
        ' GetDockedControls builds a new list, so Close calls that undock controls do not change
        ' the collection being iterated.
        For Each controlInDock As FutureGUIDockableControl In GetDockedControls()
            controlInDock.Close()
        Next
    End Sub

    ''' <summary>
    ''' Returns False as soon as the manager yields one control, so the loop body runs at most once.
    ''' Any docked control counts, not only FutureGUIDockableControl ones.
    ''' </summary>
    Public Function IsDockEmpty() As Boolean
        Dim dockControls As IEnumerator
        Dim ret As Boolean = True

        dockControls = DockingManager1.Controls

        While ret AndAlso dockControls.MoveNext
            ret = False
        End While

        Return ret
    End Function

    ''' <summary>
    ''' Builds a fresh snapshot, and TryCast drops any docked control that is not a
    ''' FutureGUIDockableControl.
    ''' </summary>
    Public Function GetDockedControls() As List(Of FutureGUIDockableControl)
        Dim dockedControls As New List(Of FutureGUIDockableControl)

        Dim enumerator As IEnumerator = DockingManager1.Controls
        While enumerator.MoveNext
            Dim dockedControl As FutureGUIDockableControl = TryCast(enumerator.Current, FutureGUIDockableControl)
            If Not dockedControl Is Nothing Then
                dockedControls.Add(dockedControl)
            End If
        End While

        Return dockedControls
    End Function

    ''' <summary>
    ''' Raised by RemoveDockedControl after the empty-dock panel has been shown again.
    ''' </summary>
    Public Event LastDockableControlClosed(ByVal sender As Object, ByVal e As FUTURESEventArgs)

    Private Sub DockingManager1_DockVisibilityChanging(sender As Object, arg As DockVisibilityChangingEventArgs) Handles DockingManager1.DockVisibilityChanging
        Try
            ' Check if the control being closed is a FutureGUIDockableControl
            Dim futureDockControl As FutureGUIDockableControl = TryCast(arg.Control, FutureGUIDockableControl)
            ' Setting Cancel stops the manager from hiding the tab itself, leaving removal to the
            ' control's Close path; other control types close the default way.
            If futureDockControl IsNot Nothing Then
                ' Call FutureGUIDockableControl.Close() to handle custom closing logic
                futureDockControl.Close()

                ' Cancel the default closing behavior of DockingManager
                arg.Cancel = True
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DockingManager1_DockStateChanged(sender As Object, arg As DockStateChangeEventArgs) Handles DockingManager1.DockStateChanged
        Try
            ' Only the first affected control is checked, and its tab group gets the tab settings
            ' applied again after the state change.
            If arg.Controls.Any Then
                Dim controlArg = arg.Controls.First
                Dim parentDockTabControl = GetParentDockTabControl(controlArg)
                If parentDockTabControl IsNot Nothing Then
                    SetDockTabProperties(parentDockTabControl)
                End If

                If DockingManager1.DisallowFloating = False Then
                    If DockingManager1.IsFloating(controlArg) Then
                        DockingManager1.EnableDoubleClickOnCaption = False
                    Else
                        DockingManager1.EnableDoubleClickOnCaption = True
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SetDockTabProperties(parentTabControl As DockTabControl)
        parentTabControl.ShowTabCloseButton = True
        parentTabControl.ShowCloseButtonForActiveTabOnly = True
        parentTabControl.HotTrack = True
        parentTabControl.ShowSeparator = True
    End Sub

    ''' <summary>
    ''' Walks from the control to its DockHost parent, then to the host controller, then to that
    ''' controller's parent tab controller. A type mismatch at any step returns Nothing, meaning the
    ''' control is not in a tab group.
    ''' </summary>
    Private Function GetParentDockTabControl(xControl As Control) As DockTabControl
        If xControl IsNot Nothing Then
            Dim dockHost As DockHost = TryCast(xControl.Parent, DockHost)
            If dockHost IsNot Nothing Then
                Dim dockHostController As DockHostController = TryCast(dockHost.InternalController, DockHostController)
                If dockHostController IsNot Nothing Then
                    Dim tabController As DockTabController = TryCast(dockHostController.ParentController, DockTabController)
                    If tabController IsNot Nothing Then
                        Return tabController.TabControl
                    End If
                End If
            End If
        End If
        Return Nothing
    End Function

    Private Sub dockingManager1_DockControlDeactivated(sender As Object, arg As DockActivationChangedEventArgs) Handles DockingManager1.DockControlDeactivated
        Try
            If DockingManager1.DisallowFloating = False Then
                ' Only turns double-click off for floating windows; the next activation of a
                ' docked control turns it back on.
                If DockingManager1.IsFloating(arg.Control) Then
                    DockingManager1.EnableDoubleClickOnCaption = False
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dockingManager1_OnCaptionDoubleClick(ByVal sender As Object, ByVal arg As DockControlMouseSelection) Handles DockingManager1.OnCaptionDoubleClick
        Try
            ' With floating disallowed, a caption double-click shows the active control as a modal
            ' floating form and flips the main tab control: index 2 becomes 0, and index 0 becomes
            ' 1.
            If DockingManager1.DisallowFloating Then
                If ActiveDockedControl IsNot Nothing Then
                    ActiveDockedControl.DisplayDockedFormAsModalFloat()
                End If

                'toggle between the first and the second tab of the main tab control
                If frmMainV2.Instance.MainTabControlAdv.SelectedIndex > 0 Then
                    frmMainV2.Instance.MainTabControlAdv.SelectedIndex = 0
                Else
                    frmMainV2.Instance.MainTabControlAdv.SelectedIndex = 1
                End If

                'set the active dock for the main form
                frmMainV2.Instance.ActiveDock = Me
            Else
                ' When floating is allowed, a double-click on a floating window toggles it between
                ' maximized and normal.
                If DockingManager1.IsFloating(arg.Control) Then
                    Dim controlToManage As Control = arg.Control
                    Dim currentFloatingForm As FloatingForm = TryCast(arg.Control.TopLevelControl, FloatingForm)
                    If currentFloatingForm.WindowState <> FormWindowState.Maximized Then
                        currentFloatingForm.WindowState = FormWindowState.Maximized
                    Else
                        currentFloatingForm.WindowState = FormWindowState.Normal
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UpdateDBAddress()
        Dim returnAddress As String = String.Empty

        ' The exact type comparison means subclasses of ModelMainGUIControl or Explorer yield an
        ' empty address.
        If ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
            Dim mModel As Model = CType(ActiveDockedControl, ModelMainGUIControl).ModelRepresented

            ' A model whose database is the application's DBForNewRuns yields an empty address,
            ' which the copy handler reports as not yet saved.
            If mModel.Database IsNot FUTUREApplication.Instance.DBForNewRuns Then
                returnAddress = mModel.Database.Address
            End If
        ElseIf ActiveDockedControl?.GetType() Is GetType(Explorer) Then
            returnAddress = CType(ActiveDockedControl, Explorer).DatabaseAddress
        End If
        m_DBAddress = returnAddress
    End Sub

    Private Sub UpdateModelPath()
        Dim returnPath As String = String.Empty
        If ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
            Dim mModel As Model = CType(ActiveDockedControl, ModelMainGUIControl).ModelRepresented
            ' The path stays empty unless the model was opened from a database run.
            If mModel.DatabaseRunOpenedFrom() IsNot Nothing Then
                returnPath = mModel.DatabaseRunOpenedFrom.LongName
            End If
        End If
        m_ModelPath = returnPath
    End Sub

    ''' <summary>
    ''' Both strings are filled only when the context menu opens and are read by the copy handlers,
    ''' so a copy uses the values from the last opening.
    ''' </summary>
    Private m_ModelPath As String
    Private m_DBAddress As String
    ''' <summary>
    ''' Snapshot taken at menu opening and iterated by the close-others and close-all handlers.
    ''' </summary>
    Private m_DockedControls As List(Of FutureGUIDockableControl)
    Private m_contextMenuImagesApplied As Boolean = False
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            If Not m_contextMenuImagesApplied Then
                ApplyContextMenuImages()
            End If

            ' Cleared first so an address or path from a previously active control cannot be
            ' copied.
            m_ModelPath = String.Empty
            m_DBAddress = String.Empty

            If ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) Then
                CopyAsPathToolStripMenuItem.Visible = True
                CopyDatabaseAddressToolStripMenuItem.Visible = True
                UpdateModelPath()
                UpdateDBAddress()

                CopyAsPathToolStripMenuItem.ToolTipText = m_ModelPath
                CopyDatabaseAddressToolStripMenuItem.ToolTipText = m_DBAddress
            ElseIf ActiveDockedControl?.GetType() Is GetType(Explorer) Then
                CopyAsPathToolStripMenuItem.Visible = False
                CopyDatabaseAddressToolStripMenuItem.Visible = True
                UpdateDBAddress()

                CopyDatabaseAddressToolStripMenuItem.ToolTipText = m_DBAddress
            Else
                CopyAsPathToolStripMenuItem.Visible = False
                CopyDatabaseAddressToolStripMenuItem.Visible = False
            End If

            m_DockedControls = GetDockedControls()

            If Not ActiveDockedControl Is Nothing Then
                CloseToolStripMenuItem.Enabled = True
                ' Closing other or all tabs is offered only when more than one dockable control is
                ' docked.
                If m_DockedControls.Count > 1 Then
                    CloseOtherTabsToolStripMenuItem.Enabled = True
                    CloseAllTabsToolStripMenuItem.Enabled = True
                Else
                    CloseOtherTabsToolStripMenuItem.Enabled = False
                    CloseAllTabsToolStripMenuItem.Enabled = False
                End If
            Else
                CloseToolStripMenuItem.Enabled = False
                CloseOtherTabsToolStripMenuItem.Enabled = False
                CloseAllTabsToolStripMenuItem.Enabled = False
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub CopyDatabaseAddressToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyDatabaseAddressToolStripMenuItem.Click
        Try
            ' For a model with no address, an information message is shown instead. For an
            ' Explorer with an empty address, nothing happens.
            If ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) AndAlso String.IsNullOrWhiteSpace(m_DBAddress) Then
                Dim currModel As Model = CType(ActiveDockedControl, ModelMainGUIControl).ModelRepresented
                EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance,
                String.Format("Model '{0}' is not yet saved to a database.", currModel.Name), "", "", "")
            End If

            If Not String.IsNullOrWhiteSpace(m_DBAddress) Then
                Clipboard.SetText(m_DBAddress)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CopyAsPathToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyAsPathToolStripMenuItem.Click
        Try
            ' Same flow as the address copy, using the model path cached at menu opening.
            If ActiveDockedControl?.GetType() Is GetType(ModelMainGUIControl) AndAlso String.IsNullOrWhiteSpace(m_ModelPath) Then
                Dim currModel As Model = CType(ActiveDockedControl, ModelMainGUIControl).ModelRepresented
                EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance,
                String.Format("Model '{0}' is not yet saved to a database.", currModel.Name), "", "", "")
            End If

            If Not String.IsNullOrWhiteSpace(m_ModelPath) Then
                Clipboard.SetText(m_ModelPath)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DockingManager1_DockContextMenu(ByVal sender As System.Object, ByVal arg As Syncfusion.Windows.Forms.Tools.DockContextMenuEventArgs) Handles DockingManager1.DockContextMenu
        Try
            ' Shows ContextMenuStrip1 in place of the manager's own menu, at the cursor converted
            ' to this control's client coordinates.
            ContextMenuStrip1.Show(Me, PointToClient(Cursor.Position))
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        Try
            'Close the current tab
            ActiveDockedControl.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CloseOtherTabsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseOtherTabsToolStripMenuItem.Click
        Try
            Dim activeTab As FutureGUIDockableControl = ActiveDockedControl
            If Not activeTab Is Nothing Then
                'Close the tabs other than the current one
                For Each controlInDock As FutureGUIDockableControl In m_DockedControls
                    If Not controlInDock Is activeTab Then
                        controlInDock.Close()
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CloseAllTabsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseAllTabsToolStripMenuItem.Click
        Try
            ' CloseAllDockedControls closes from a fresh list, and the loop below then walks the
            ' snapshot taken when the menu opened.
            CloseAllDockedControls()

            For Each controlInDock As FutureGUIDockableControl In m_DockedControls
                controlInDock.Close()
            Next

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
