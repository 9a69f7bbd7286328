' Routes ribbon and window events of the main form to the map shown in the active view, to the job
' server window and to the start-up sequence. Most map handlers fetch the active map with
' GetActiveMap, do nothing when there is none, and forward the request to its mapGUI object. Any
' exception is passed to Utilities.ErrorsFromGUI instead of being allowed to escape the event.
' Several fields are shared across calls: the default alignment settings, the lazily created
' server form, the last window state and the progress reporters created once the form is shown.
' Start-up runs in order: reporters, status-strip sizing, security check, then a safe start, a
' command-line database or the saved preference, and finally a one-time change-log prompt.
Imports FUTURES.GUI.Libraries
Imports FUTURES.Core
Imports Syncfusion.Windows.Forms.Tools
Imports MathNet.Numerics

Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

#Region "General Declarations"

#End Region


#Region "Shutting Change Log"


#End Region


    Private Sub LockBackgroundImageToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LockBackgroundImageToolStripMenuItem.Click
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()

            ' The flag is written only when the menu check state differs from the map's current
            ' value, so setting the same value again does not reassign the property.
            If DisplayedMapGUI IsNot Nothing AndAlso DisplayedMapGUI.mapGUI.IsBackgroundImageLocked <> LockBackgroundImageToolStripMenuItem.Checked Then
                DisplayedMapGUI.mapGUI.IsBackgroundImageLocked = LockBackgroundImageToolStripMenuItem.Checked
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


#Region "Diagram Methods"

#Region "Shape and Color GUI Methods"

    ''' <summary>
    ''' Passes no shape value; the map object works out the new shape for the selected items itself.
    ''' </summary>
    Private Sub DiagramItemShapeToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiagramItemShapeToolStripButton.Click
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()

            If DisplayedMapGUI IsNot Nothing Then
                DisplayedMapGUI.mapGUI.GUIUpdateSelectedItemsShape()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the shape button: the map works out and applies the fill colour to its selected
    ''' items, and the handler passes no value.
    ''' </summary>
    Private Sub DiagramItemFillColorToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DiagramItemFillColorToolStripButton.Click
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()

            If DisplayedMapGUI IsNot Nothing Then
                DisplayedMapGUI.mapGUI.GUIUpdateSelectedItemsFillColor()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A single handler serves both rotate buttons and tells them apart by comparing the sender
    ''' with the right button. The right button passes 90 and any other sender passes -90.
    ''' </summary>
    Private Sub RotateToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RotateLeftToolStripButton.Click, RotateRightToolStripButton.Click
        Try

            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()
            If DisplayedMapGUI IsNot Nothing Then
                If sender Is RotateRightToolStripButton Then
                    DisplayedMapGUI.mapGUI.RotateSelectedItems(90)
                Else
                    DisplayedMapGUI.mapGUI.RotateSelectedItems(-90)
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region


#Region "Map Alignment"

    ''' <summary>
    ''' Returns the shared default held in m_defaultMapAlignment. The alignment launcher replaces it
    ''' when the user ticks the default option.
    ''' </summary>
    Friend ReadOnly Property DefaultMapAlignmentSettings As MapAlignmentSettings
        Get
            Return m_defaultMapAlignment
        End Get
    End Property

    ''' <summary>
    ''' Applies the given settings to all open maps.
    ''' </summary>
    ''' <param name="settingsToApply"></param>
    ''' <remarks></remarks>
    Private Sub ApplyAlignmentSettingsToAllOpenMaps(settingsToApply As MapAlignmentSettings)
        ' Goes through every model bound to a map control, then every view of that model. TryCast
        ' skips any view that is not a map view, so non-map views are left unchanged.
        For Each ModelBoundToMapControl In ModelAndGUIMap.Values
            For Each modelView In ModelBoundToMapControl.GetModelViews
                Dim mapGUI = TryCast(modelView, IModelViewMap)
                If mapGUI IsNot Nothing Then
                    ' One settings object is applied to each map in turn, so every open map ends
                    ' up with the same alignment values.
                    settingsToApply.ApplyToMapGUI(mapGUI.mapGUI)
                End If
            Next
        Next
    End Sub

    Private Sub AlignmentToolStripEx_LauncherClick(sender As System.Object, e As System.EventArgs) Handles AlignmentToolStripEx.LauncherClick
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()
            If DisplayedMapGUI IsNot Nothing Then
                'Open the dialog containing the properties
                Dim newSettings As New MapAlignmentSettings(DisplayedMapGUI.mapGUI)
                Using Dlg As New MapDiagramControlsDialog(newSettings)
                    If Dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        newSettings.ApplyToMapGUI(DisplayedMapGUI.mapGUI)
                        If Dlg.SetAsDefault Then
                            ' Stores the object itself as the default, not a copy. It is then
                            ' pushed to every open map, and the active map gets it a second time.
                            m_defaultMapAlignment = newSettings
                            ApplyAlignmentSettingsToAllOpenMaps(DefaultMapAlignmentSettings)
                        End If
                        ' Called only after OK, so cancelling the dialog leaves the menus
                        ' untouched.
                        UpdateMenuVisibility()
                    End If
                End Using 'Goodbye dialog (will clean itself up)
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub RemoveOverlapToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveOverlapToolStripButton.Click
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()

            If DisplayedMapGUI IsNot Nothing Then
                ' Sets the wait cursor before the overlap removal starts. The Finally block puts
                ' back the default cursor on every path, including failure and the case where no
                ' map is active.
                Dim Cursor As Cursor = Windows.Forms.Cursors.WaitCursor
                Utilities.SetMicePointers(Cursor)
                DisplayedMapGUI.mapGUI.RemoveAllOverlaps()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim Cursor As Cursor = Windows.Forms.Cursors.Default
            Utilities.SetMicePointers(Cursor)
        End Try
    End Sub

    Private Sub SnapToGridToolStripCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SnapToGridToolStripCheckBox.Click

        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()

            If DisplayedMapGUI IsNot Nothing Then
                ' Both sides go through CBool and the map is written only when they differ, so a
                ' click that leaves the state unchanged does not touch the diagram.
                If CBool(DisplayedMapGUI.mapGUI.DisplayedMap.AlignToGrid) <> CBool(SnapToGridToolStripCheckBox.Checked) Then
                    'Snap to grid has changed - update the diagram
                    DisplayedMapGUI.mapGUI.DisplayedMap.AlignToGrid = CBool(SnapToGridToolStripCheckBox.Checked)
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ShowGridlinesToolStripCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowGridlinesToolStripCheckBox.Click

        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()

            If DisplayedMapGUI IsNot Nothing Then
                ' Follows the same compare-then-assign rule as snap-to-grid, applied to the grid
                ' visibility flag of the displayed map.
                If CBool(DisplayedMapGUI.mapGUI.DisplayedMap.ShowGrid) <> CBool(ShowGridlinesToolStripCheckBox.Checked) Then
                    'Show Gridlines has changed - update the diagram
                    DisplayedMapGUI.mapGUI.DisplayedMap.ShowGrid = CBool(ShowGridlinesToolStripCheckBox.Checked)
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the checkbox state into the map's node-overlap restriction, assigning it only when
    ''' the two disagree.
    ''' </summary>
    Private Sub PreventOverlapToolStripCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreventOverlapToolStripCheckBox.Click
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()
            If DisplayedMapGUI IsNot Nothing Then
                'User is changing whether or not to prevent nodes from overlapping.
                If DisplayedMapGUI.mapGUI.IsNodeOverlapRestricted <> CBool(PreventOverlapToolStripCheckBox.Checked) Then
                    DisplayedMapGUI.mapGUI.IsNodeOverlapRestricted = CBool(PreventOverlapToolStripCheckBox.Checked)
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub ExportMapToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportMapToolStripButton.Click
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()
            If DisplayedMapGUI IsNot Nothing Then
                ' The map export passes False to ExportToImageFile, while the view export below
                ' passes True. This flag is the only difference between the two handlers.
                DisplayedMapGUI.mapGUI.ExportToImageFile(False)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ExportViewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportViewToolStripButton.Click
        Try
            Dim DisplayedMapGUI As IModelViewMap = GetActiveMap()
            If DisplayedMapGUI IsNot Nothing Then
                DisplayedMapGUI.mapGUI.ExportToImageFile(True)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#End Region

#Region "Job Server"
    ''' <summary>
    ''' Creates the server window on first use, and again whenever the previous one has been
    ''' disposed. In WinForms a form shown modelessly with Show is disposed when it closes, so the
    ''' old instance cannot be shown again.
    ''' </summary>
    Private ReadOnly Property ServerForm As JobServerForm
        Get


            If m_serverForm Is Nothing OrElse m_serverForm.IsDisposed Then m_serverForm = New JobServerForm
            Return m_serverForm
        End Get
    End Property

    Private Sub ServerPropertiesToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ServerPropertiesToolStripButton.Click
        Try
            ShowServerForm()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A visible window is restored if minimized and then brought to the front, so there is never a
    ''' second copy. Otherwise the window is shown modelessly and owned by this form, which keeps it
    ''' above the main window.
    ''' </summary>
    Private Sub ShowServerForm()
        If ServerForm.Visible Then
            If ServerForm.WindowState = FormWindowState.Minimized Then ServerForm.WindowState = FormWindowState.Normal
            ServerForm.Activate()
        Else
            ServerForm.Show(Me)
        End If
    End Sub

    Private Sub ServerToolStripDropDownButton_Click(sender As System.Object, e As System.EventArgs) Handles ServerToolStripDropDownButton.Click
        Try
            Try
                ShowServerForm()
            Catch ex As Exception
                Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            End Try
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub ClientToolStripDropDownButton_Click(sender As System.Object, e As System.EventArgs) Handles ClientToolStripDropDownButton.Click

    End Sub

    Private Sub ClientToolStripDropDownButton_DropDownOpening(sender As Object, e As System.EventArgs) Handles ClientToolStripDropDownButton.DropDownOpening

    End Sub

    Private Sub ClientToolStripDropDownButton_DropDownItemClicked(sender As Object, e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ClientToolStripDropDownButton.DropDownItemClicked

    End Sub

    ''' <summary>
    ''' Shows a new change log
    ''' </summary>
    ''' <remarks>Spawns a form to load and show the changes made in the new version</remarks>
    Private Sub ShowChangeLog()

        ' ShowDialog does not dispose the form when it closes, so the Using block releases it once
        ' the modal change-log window is dismissed.
        Using changesDialog As New ChangeLogForm
            changesDialog.ShowDialog(Me)
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Acts only when WindowState changes (for example from Maximized to Normal), not on every
    ''' resize. lastWindowState holds the previous state so that plain drags cause no extra refresh.
    ''' </summary>
    Private Sub frmMainV2_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.SizeChanged
        Try

            'The following prevents change of selections in the status bar when the app is un-maximized
            If WindowState <> lastWindowState Then
                lastWindowState = WindowState

                Refresh() 'Required to ensure that the UI doesn't change when the window size is changed.
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DebugToggleToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles DebugToggleToolStripButton.Click
    End Sub

    Private Sub DebugButtonToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles DebugButtonToolStripButton.Click
        Try
            Dim currentModel As Model = GetActiveModel(False)

            ' The action runs only for a model whose client variant is GALMELIA. Without an active
            ' model, nothing happens.
            If currentModel IsNot Nothing AndAlso currentModel.ClientVariant = ClientVariants.RenaissanceGalmelia Then
                currentModel.CreatePseudoWellsForChangeOfParentInGalmelia()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region " STATE TO NOT COVER MAP "
#End Region


#Region "Saving Form"

    ''' <summary>
    ''' Holds the current session ID in a serializable object. The value is read from the
    ''' application instance when an object is constructed.
    ''' </summary>
    <Serializable()> Class SerializableSessionID
        Property SessionID As String = Core.FUTUREApplication.Instance.SessionID
        'Just needs something to hold the session ID
    End Class

#End Region


    ''' <summary>
    ''' This is an Async Sub event handler, so nothing can await it. Every failure must therefore be
    ''' caught inside the handler.
    ''' </summary>
    Private Async Sub frmMainV2_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            'Us this to start up code to be run AFTER the form is shown.
            m_ProgressReporter = New Progress(Of (Integer, String))(AddressOf UpdateProgressBar)
            m_ClientReporter = New Progress(Of String)(AddressOf UpdateClientDropdown)   'An IProgress which points to a method.
            m_ServerReporter = New Progress(Of String)(AddressOf UpdateServerDropdown)   'An IProgress which points to a method.
            ' Gives the core server object the same server reporter, so its status updates reach
            ' the server dropdown.
            FUTURES.Core.FUTUREApplication.Server.ServerReporter = Me.ServerReporter

            ' The progress bar is shown briefly so the status strip sizes itself with the bar
            ' present. AutoSize is then switched off to freeze that height, and hiding the bar
            ' afterwards does not shrink the strip.
            ToolStripProgressBar.Visible = True
            Dim statusStripHeight As Integer = StatusStripEx1.Height
            StatusStripEx1.AutoSize = False
            StatusStripEx1.Height = statusStripHeight
            ToolStripProgressBar.Visible = False

            ' Configured before the security check and before any database is opened later in this
            ' handler.
            ConfigureSqlClientInteractiveAuthenticationProvider()
            Dim securitycheck = CheckSecurity()
            If securitycheck Then
                RefreshFormHeader(True)
            Else
                ' Exit Sub stops the rest of start-up from running here after the exit has been
                ' requested.
                Application.Exit()
                Exit Sub
            End If

            'If the safe start option is checked, we are deliberately ignoring any start up preference.
            If MyFutureUserSettings.CoreSettings.SafeStart Then
                ' Safe start lasts for one launch only: the flag is cleared and saved straight
                ' away, so the next launch follows the start-up preference again. This branch also
                ' skips the change-log check.
                MyFutureUserSettings.CoreSettings.SafeStart = False
                MyFutureUserSettings.Save()

            Else

                ' A database path on the command line takes priority over the saved start-up
                ' preference.
                Dim DBFilePath As String = GetCommandLineArgs()
                If String.IsNullOrWhiteSpace(DBFilePath) = True Then
                    Await ExecuteUserStartUpPreferenceAsync()
                Else
                    Await BrowseForAndOpenDBRunsAsync(DBFilePath)
                End If

                'WAIT until all post-form loading is complete to look at the Change Log

                Dim thisVersionString As String = My.Application.Info.Version.ToString
                If Not MyFutureUserSettings.LastStartedVersionString.Equals(thisVersionString, StringComparison.Ordinal) Then
                    MyFutureUserSettings.LastStartedVersionString = thisVersionString
                    MyFutureUserSettings.Save()

                    If EvvezoTaskDialog.ShowYesNoPrompt(Me, "Do you want to view the recent changes?", True, "", "FUTURES was updated to version " & thisVersionString, "", Nothing) = True Then
                        ShowChangeLog()
                    End If

                End If

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Carries out the saved start-up preference. Missing files are skipped silently, and
    ''' EmptyMainForm leaves the form empty.
    ''' </summary>
    Private Async Function ExecuteUserStartUpPreferenceAsync() As Task

        Select Case StartUpPreference
            Case StartUpPreferences.MostRecentDatabase
                If System.IO.File.Exists(MyFutureUserSettings.MostRecentDatabase) Then
                    Await BrowseForAndOpenDBRunsAsync(MyFutureUserSettings.MostRecentDatabase)
                End If

            Case StartUpPreferences.EmptyMainForm

            Case StartUpPreferences.NewRun
                ' When authorisation comes from a database, a new-run start opens the run browser
                ' on the licence database instead of creating a model directly.
                If MyFutureUserSettings.AuthorisationFromDatabase Then
                    If System.IO.File.Exists(MyFutureUserSettings.DatabaseForLicenseAuthorisation) Then
                        Await BrowseForAndOpenDBRunsAsync(MyFutureUserSettings.DatabaseForLicenseAuthorisation)
                    End If
                Else
                    CreateNewModel("", Nothing, "")
                End If
            Case StartUpPreferences.MostRecentRun
                If System.IO.File.Exists(MyFutureUserSettings.MostRecentDatabase) Then
                    ' The most recent database is resolved first. If it cannot be resolved,
                    ' nothing further happens for this preference.
                    Dim thisDB As FUTUREDatabase = FUTURES.Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(MyFutureUserSettings.MostRecentDatabase)
                    If thisDB IsNot Nothing Then
                        ' The run is looked up by its long name. When found it opens directly
                        ' without a dialog; otherwise the user is told and sent to the run browser
                        ' for the same database.
                        Dim thisRun As DatabaseRun = thisDB.DatabaseRunFromLongName(MyFutureUserSettings.MostRecentRun)
                        If thisRun IsNot Nothing Then
                            FuturesAppInGUI.OpenDBrun(thisRun)
                        Else
                            EvvezoTaskDialog.ShowInformationMessage(Me, String.Format("Unable To find the most recent run from your previous session, '{0}'. You will be shown the Open Run dialog instead.", MyFutureUserSettings.MostRecentRun), "", "", "")
                            Await BrowseForAndOpenDBRunsAsync(MyFutureUserSettings.MostRecentDatabase)
                        End If
                    End If

                End If
        End Select

    End Function

    ''' <summary>
    ''' Without an address, a file dialog seeded with the database MRU list supplies one. Cancelling
    ''' that dialog, or giving an address that cannot be resolved to a database, ends the method
    ''' without showing the browser.
    ''' </summary>
    Private Async Function BrowseForAndOpenDBRunsAsync(Optional ByVal DBAddress As String = "") As Task


        ' The wait cursor is set before the Try, and the Finally block restores it. Finally also
        ' runs on the early Exit Function paths.
        Utilities.SetToWaitCursor()
        Try
            If String.IsNullOrWhiteSpace(DBAddress) Then
                DBAddress = FileUtilities.ShowOpenFileDialog("Open", String.Empty, MyFutureUserSettings.GetMRU("Databases"), False)
            End If

            'Load the chosen file
            If String.IsNullOrWhiteSpace(DBAddress) Then
                Exit Function
            End If
            If FUTUREApplication.Instance.FutureDatabaseFromAddress(DBAddress) Is Nothing Then
                Exit Function
            End If

            ' The run explorer is modal and disposed by the Using block once the selections have
            ' been read.
            Using openDBrunGUI As New OpenRunExplorer(DBAddress, Nothing, EvvezoBrowser.TypesToOpen.Models, False)
                With openDBrunGUI
                    .OpenRunEvvezoBrowser.SortListView(-1, SortOrder.Descending)
                    'Wait until all models / scenarios have been added before sorting.

                    If .ShowDialog(Me) = DialogResult.OK Then
                        'User clicked the OK button
                        'Attempt to open all of the models / scenarios that have been selected
                        For Each thisDBItem In .OpenRunEvvezoBrowser.SelectedDatabaseItems
                            'Attempt to open all of the scenarios in turn.
                            If GetType(DatabaseRun).IsAssignableFrom(thisDBItem.GetType) = True Then
                                ' Only selected items that are DatabaseRun, or derive from it, are
                                ' opened, one at a time in the browser's selection order. All
                                ' other selected item types are ignored.
                                Dim thisDBRun As DatabaseRun = CType(thisDBItem, DatabaseRun)
                                FuturesAppInGUI.OpenDBrun(thisDBRun)
                            End If
                        Next


                    End If
                End With
            End Using

        Catch ex As Exception
            ' Exceptions are reported here and not rethrown. Callers that await this method
            ' therefore carry on as if it had finished normally.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Utilities.SetToDefaultCursor()
        End Try

    End Function

End Class
