' Shows one stored run (the spectre) in a dockable panel: the run's entity names fill a list, its
' Runs record fills the header labels, and picking an entity loads that entity's profiles into a
' read-only grid. UpdateSpectreToView is the only place that switches the panel to a run. The
' constructor calls it, and the merge action calls it again with the newly saved run. That method
' selects the first entity, which raises SelectedIndexChanged, and that handler is what fills the
' grid, so the grid always follows the list selection. Plotting and merge-and-save read the
' current run through SpectreToView.
Imports FUTURES.Core

Public Class SpectreViewer
    Inherits FutureGUIDockableControl
    ''' <summary>
    ''' Assigned only in UpdateSpectreToView, so SpectreID and SpectreDataBase depend on the
    ''' constructor having run it first.
    ''' </summary>
    Private m_SpectreToView As DatabaseRun
    Public ReadOnly Property SpectreToView As DatabaseRun
        Get
            Return m_SpectreToView
        End Get
    End Property
    Public ReadOnly Property SpectreID As String
        Get
            Return m_SpectreToView.ID
        End Get
    End Property
    Public ReadOnly Property SpectreDataBase As FUTUREDatabase
        Get
            Return m_SpectreToView.Database
        End Get
    End Property
    Private m_DataGridRecordSet As FutureRecordSet
    Private m_DataChanged As Boolean
    Private m_AllowOverwrite As Boolean = False

    ''' <summary>
    ''' Repoints the viewer at a run, rebuilds the entity list and refreshes the header labels from
    ''' the run's database; with no database, only the field and caption change.
    ''' </summary>
    Private Sub UpdateSpectreToView(newSpectreToView As DatabaseRun)
        m_SpectreToView = newSpectreToView
        Me.Text = newSpectreToView.LongName
        If SpectreDataBase IsNot Nothing Then
            Dim RS As FutureRecordSet
            Dim sql As String

            ' Single quotes in the ID are doubled so the ID stays one SQL literal: O'Neil becomes
            ' 'O''Neil'.
            sql = "SELECT DISTINCT Name FROM " & newSpectreToView.NameOfTableContainingProfiles & " WHERE Run = '" & Replace(SpectreID, "'", "''") & "'" & " ORDER BY NAME"
            RS = SpectreDataBase.OpenReadOnlyRecordSet(sql)

            Me.EntitiesListBox.Items.Clear()

            ' The placeholder text is never selected, so no grid load follows;
            ' PlotProfileButton_Click filters this exact string out.
            If RS.EOF Then

                EntitiesListBox.Items.Add("No items found.")

            Else
                Do While Not RS.EOF
                    EntitiesListBox.Items.Add(RemoveDBNullsFromString(RS.Fields("Name").Value, ""))
                    RS.MoveNext()
                Loop
                ' Selecting index 0 raises SelectedIndexChanged, which calls PopulateDataGridView
                ' for the first entity.
                EntitiesListBox.SetSelected(0, True)

            End If
            RS.Close()
            RS = Nothing
            sql = "SELECT Author, DateOfComputation, Source, Description, RunUnits, NameOfUserLockingRun FROM Runs WHERE Run ='" & Replace(SpectreID, "'", "''") & "'"
            RS = SpectreDataBase.OpenReadOnlyRecordSet(sql)
            Me.AuthorLabel.Text = GetLabelText(RemoveDBNullsFromString(RS.Fields("Author").Value, ""))
            Me.UnitsLabel.Text = GetLabelText(RemoveDBNullsFromString(RS.Fields("RunUnits").Value, ""))
            ' Source and Description share one box, joined by a space.
            SourceRichTextBox.Text = GetLabelText(RemoveDBNullsFromString(RS.Fields("Source").Value, "") & " " & RemoveDBNullsFromString(RS.Fields("Description").Value, ""))
            Me.DateAddedLabel.Text = GetLabelText(RemoveDBNullsFromString(RS.Fields("DateOfComputation").Value, ""))
            ' An empty or null locking user means the run is free; otherwise the label shows who
            ' holds the lock.
            If RemoveDBNullsFromString(RS.Fields("NameOfUserLockingRun").Value, "") = "" Then
                Me.LockLabel.Text = "Unlocked"
            Else
                Me.LockLabel.Text = RemoveDBNullsFromString(RS.Fields("NameOfUserLockingRun").Value, "")
            End If
            RS.Close()
            RS = Nothing
        End If

    End Sub

    Private Sub PopulateDataGridView()
        Dim entity As String
        ' Falls back to the first listed item when nothing is selected, and does nothing for an
        ' empty list.
        If EntitiesListBox.SelectedItem IsNot Nothing Then
            entity = CStr(EntitiesListBox.SelectedItem)
        ElseIf EntitiesListBox.Items.Count > 0 Then
            entity = CStr(EntitiesListBox.Items(0))
        Else
            Return
        End If
        Dim ProfilesForEntity As DatabaseProductionProfile
        ProfilesForEntity = Me.SpectreToView.GetProductionProfile(entity)
        ' The profile table is wrapped in a DataView before binding, and the grid is set read-only
        ' after binding.
        Dim DV As New DataView(ProfilesForEntity.CreateDataTableForProfiles())
        SpectreDataGridView.DataSource = DV
        Me.SpectreDataGridView.ReadOnly = True
        ' Set DefaultCellStyle.Format for DateTime columns
        For Each column As DataGridViewColumn In SpectreDataGridView.Columns
            ' Only DateTime columns get the application-wide stored date format; other columns
            ' keep the grid defaults.
            If column.ValueType Is GetType(DateTime) Then
                column.DefaultCellStyle.Format = Core.FUTUREApplication.Instance.StoredDateAndTimeFormat
            End If
        Next
    End Sub
    Private Sub EntitiesListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EntitiesListBox.SelectedIndexChanged
        Dim oldPointer As Cursor
        Try
            If EntitiesListBox.SelectedItem Is Nothing Then
                Return
            End If
            ' Shows the wait cursor while loading. The Finally block restores the default cursor
            ' even after an error, but an early Return skips setting the wait cursor in the first
            ' place.
            oldPointer = Cursors.WaitCursor
            SetMicePointers(oldPointer)
            PopulateDataGridView()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            oldPointer = Cursors.Default
            SetMicePointers(oldPointer)
        End Try

    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub PlotProfileButton_Click(sender As Object, e As EventArgs) Handles PlotProfileButton.Click
        Try
            Dim ST As New frmFutureProfileChart
            ' Under ten entities, all of them are plotted (for example, 3 entities give 3 series
            ' sets); at ten or more, only the selected entity is plotted.
            If EntitiesListBox.Items.Count < 10 Then
                Dim entity As Object
                For Each entity In EntitiesListBox.Items
                    ' Skips the placeholder added when the run has no entities.
                    If entity.ToString <> "No items found." Then
                        ST.AddProfilesForOneEntity(SpectreToView, entity.ToString)
                    End If
                Next
            Else
                Dim entity As String = EntitiesListBox.SelectedItem.ToString
                ST.AddProfilesForOneEntity(SpectreToView, entity)
            End If
            ST.ShowOnMainForm(frmMainV2.Instance.ChartsDockPage)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Public Sub New(spectreToView As DatabaseRun)

        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
        UpdateSpectreToView(spectreToView)
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Maps an empty database value to "N/A" so blank fields show a visible marker.
    ''' </summary>
    Private Function GetLabelText(DBString As String) As String
        If DBString = "" Then
            Return "N/A"
        Else
            Return DBString
        End If
    End Function

    ''' <summary>
    ''' Any grid binding or parse error becomes one generic message box.
    ''' </summary>
    Private Sub SpectreDataGridView_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles SpectreDataGridView.DataError
        Try
            EvvezoTaskDialog.EvvezoMessageBox.Show("Invalid Data Entry.", "Spectre Edit", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            SpectreDataGridView.CopySelectedCellsToClipboard(Nothing)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            SpectreDataGridView.PasteFromClipBoard()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub MergeAndSaveAsButton_Click(sender As Object, e As EventArgs) Handles MergeAndSaveAsButton.Click
        Dim SQL As SqlInsertion
        Try
            ' InputBox returns an empty string on Cancel, which ends the action quietly.
            Dim minLen As String = InputBox("Minimum Timestep Length (Days)", "Specify Minimum Timestep Length - Shorter timesteps will be merged", "10.0", -1, -1)
            If Len(minLen) = 0 Then
                Return 'user cancelled
            End If
            Dim minimumDaysLength As Double
            Dim showError As Boolean

            ' The input must be numeric and above zero: "abc", "0" and "-2" show the warning,
            ' while "7.5" gives a 7.5-day minimum.
            If Not IsNumeric(minLen) Then
                showError = True
            Else
                minimumDaysLength = CDbl(minLen)
                If minimumDaysLength <= 0 Then
                    showError = True
                End If
            End If
            If showError Then
                EvvezoTaskDialog.EvvezoMsgBox("You need to specify a number greater than zero for the minimum timestep length", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Return
            End If

            ' The save dialog is locked to its type, and the default name is the run name plus
            ' "_MergedTimeSteps". It is disposed on both the OK and Cancel paths.
            Dim newFolderStructure As New frmSaveAsExplorer(Me.SpectreDataBase.Address, FUTUREDatabase.RecentFolderTypes.SaveSpectre)
            newFolderStructure.TypeComboBox.Enabled = False
            newFolderStructure.NameTextBox.Text = Me.SpectreToView.Name & "_MergedTimeSteps"
            Dim newSpectrePath As String
            If newFolderStructure.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                ' The new run's path is the chosen folder, a backslash, then the name typed in the
                ' dialog.
                newSpectrePath = newFolderStructure.FullPathLabel.Text & "\" & newFolderStructure.NewItemName
            Else
                newFolderStructure.Dispose()
                Return
            End If
            newFolderStructure.Dispose()
            newFolderStructure = Nothing

            Dim oldPointer = Cursors.WaitCursor
            SetMicePointers(oldPointer)
            ' Saves a copy of the run's profiles at the chosen path, merging timesteps shorter
            ' than the minimum, and returns the new run.
            Dim newSpectre As DatabaseRun = Me.SpectreToView.SaveProfilesAsNewSpectreWithTimeStepsMergedAsRequired(newSpectrePath, minimumDaysLength)
            ' Raised before waiting, so other GUI parts can show the new run straight away.
            SpectreDataBase.RaiseGuiNeedsUpdatingEvent(Me)
            ' The user is asked whether to wait only when the background queue reports more than
            ' 10 seconds of work. Shorter queues are waited on without asking.
            If SpectreDataBase.TimeRemainingOnBackgroundQueue.TotalSeconds > 10 Then

                Dim pMsg As String = "Do you want to wait until the writing to database of the new profiles is completed? If you click 'No', the Profiles Viewer Window will close."
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox(pMsg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Wait until writing to database completed?") Then
                    newSpectre.PauseUntilProfilesWriteExecuted()
                Else
                    ' Declining closes the viewer without switching it to the new run.
                    Me.Close()
                    Return

                End If
            Else
                newSpectre.PauseUntilProfilesWriteExecuted()
            End If
            ' Once the profiles are written, the viewer reloads with the merged run in place of
            ' the original.
            UpdateSpectreToView(newSpectre)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            If SQL IsNot Nothing Then
                SQL = Nothing
            End If

            Dim oldPointer = Cursors.Default
            SetMicePointers(oldPointer)
        End Try
    End Sub

    Private Sub SpectreViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Single selection keeps SelectedItem as the one entity used for grid loading and
            ' plotting.
            Me.EntitiesListBox.SelectionMode = SelectionMode.One
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            Me.SpectreDataGridView.DeleteAllSelectedRows()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
