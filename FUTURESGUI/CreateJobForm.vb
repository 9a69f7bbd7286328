' Lets the user build a job from a name and a grid of commands, save or load it as XML, and submit
' it to a server database picked in a browse control. The grid and the m_job object are kept in
' step by two copy methods: ReadPropertiesFromJob fills the grid after a load, and
' WritePropertiesToJob copies the grid back before every save or submit. m_serverDB is set when
' the browse control's entry changes. Submitting and the cell Browse menu both check m_serverDB
' and stop with a message when it is Nothing.
Imports FUTURES.Core

Partial Public Class CreateJobForm
    Inherits FutureBaseModalForm
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ServerDBDropdownBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
        ServerDBDropdownBrowseControl.Text = FUTUREApplication.Instance.CoreSettings.ServerDropboxDBAddress

        ' The browseToolStripItem field is initialised with its declaration, so it already exists
        ' when this call adds it to the grid's context menu.
        InitializeDataGridView(JobCommandsDGV)

        'Default Job Name Text to this machine name
        JobNameTextBox.Text = $"job - {System.Environment.MachineName()}"
    End Sub
    Private Sub InitializeDataGridView(dgvToInitialize As EvvezoDataGridView)
        With dgvToInitialize
            .SuspendLayout()
            .DoubleBuffered(True)
            .IsBuiltInContextMenuEnabled = True
            ' With user-added rows turned off, the grid has no blank new row, so
            ' WritePropertiesToJob turns every row it loops over into a command.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
            .AutoSizeColumnOnEndEdit = True
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True

            'Turn off all datagridview sorting
            .SetColumnsSortState(DataGridViewColumnSortMode.NotSortable)

            'Populate the combo boxes
            TaskColumn.Items.AddRange(EnumDescriptorUtilities.GetEnumDescriptions(Of JobTask)())

            '
            'tool strip items for cell browsing
            '
            .DGVContextMenuStrip.Items.Add(New ToolStripSeparator())
            ' This item fills the current cell with a database item path. Its Enabled state is set
            ' each time the menu opens.
            .DGVContextMenuStrip.Items.Add(browseToolStripItem)

            .ResumeLayout()
        End With
    End Sub
    ''' <summary>
    ''' Starts as an empty job so Save and Submit work before any file is loaded. LoadButton_Click
    ''' replaces it with the loaded job.
    ''' </summary>
    Private m_job As New FUTURES.Core.DelegatedJob
    Private m_serverDB As FUTUREDatabase

    ''' <summary>
    ''' Rebuilds the grid from m_job. Each row holds six cells: column 0 is the command text and
    ''' columns 1 to 5 are Parameters(0) to Parameters(4).
    ''' </summary>
    Private Sub ReadPropertiesFromJob()
        ' Upper bound 5 gives six slots, one per grid column.
        Dim rowVals(5) As Object
        JobNameTextBox.Text = m_job.JobName

        'Populate datagridview
        JobCommandsDGV.SuspendLayout()
        JobCommandsDGV.Rows.Clear()
        For Each command As JobCommand In m_job.JobCommands

            Array.Clear(rowVals, 0, rowVals.Length)
            rowVals(0) = command.commandText
            For i As Integer = 0 To 4
                ' Copies five parameters and shifts each by one column, so Parameters(2) goes into
                ' column 3. This reads indexes 0 to 4, so each command must have at least five
                ' parameters.
                rowVals(i + 1) = command.Parameters(i)
            Next
            ' The new row takes its cell values from the array at the time of this call, so the
            ' same array can be reused for the next command.
            JobCommandsDGV.Rows.Add(rowVals)
        Next

        JobCommandsDGV.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Replaces the job's whole command list with the grid contents. Cell 0 becomes commandText and
    ''' cells 1 to 5 become Parameters(0) to (4), the reverse of ReadPropertiesFromJob.
    ''' </summary>
    Private Sub WritePropertiesToJob()
        m_job.JobName = JobNameTextBox.Text

        'Do not clear GridView until code is ready to process  
        m_job.JobCommands.Clear()
        For Each dgvr As System.Windows.Forms.DataGridViewRow In JobCommandsDGV.Rows
            Dim command As New JobCommand()
            command.commandText = dgvr.Cells(0).Value
            For i As Integer = 0 To 4
                command.Parameters(i) = dgvr.Cells(i + 1).Value
            Next
            m_job.JobCommands.Add(command)
        Next
    End Sub

#Region "Click handlers"
    Private Sub LoadButton_Click(sender As Object, e As EventArgs) Handles LoadButton.Click
        Try
            Dim strFileName As String = FileUtilities.ShowOpenFileDialog("Open XML File", "",
                                                           frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True)
            If (Not String.IsNullOrWhiteSpace(strFileName)) Then
                ' Loads the job first and then refreshes the grid. If loading throws, the grid and
                ' the old m_job are left unchanged.
                m_job = DelegatedJob.CreateFromXMLFile(strFileName)
                ReadPropertiesFromJob()
            End If
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
        End Try
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Try
            ' Copies the grid into m_job before the dialog opens, so the saved file matches what
            ' is on screen even if the user cancels.
            WritePropertiesToJob()
            Dim strFileName As String = FileUtilities.ShowSaveFileDialog("Save To XML File", "",
                                                           frmMainV2.Instance.MyFutureUserSettings.GetMRU("XMLFiles"), True)
            If (Not String.IsNullOrWhiteSpace(strFileName)) Then
                m_job.WriteToXMLFile(strFileName)
            End If
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
        End Try
    End Sub

    Private Sub SubmitButton_Click(sender As Object, e As EventArgs) Handles SubmitButton.Click
        Try
            WritePropertiesToJob()
            If (Not m_serverDB Is Nothing) Then
                ' The grid is copied into m_job first, so the job ID shown refers to the commands
                ' currently on screen.
                Dim jobID As String = m_job.SubmitJob(m_serverDB)
                EvvezoTaskDialog.ShowInformationMessage(Me, $"Job submitted with JobID: {jobID}", "", "", "")
            Else
                EvvezoTaskDialog.ShowInformationMessage(Me, $"Please specify a valid server database.", "", "", "")
            End If
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
        End Try
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
        End Try
    End Sub
#End Region

#Region "Server Database Browse"
    Private Sub ServerDBDropdownBrowseControl_EntryChanged(sender As Object, e As EventArgs) _
                Handles ServerDBDropdownBrowseControl.EntryChanged
        Try
            ' If the address cannot be resolved, the exception goes to the handler below and
            ' m_serverDB keeps its earlier value.
            m_serverDB = FUTUREApplication.Instance.FutureDatabaseFromAddress(ServerDBDropdownBrowseControl.Text)
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
            'put back the previous address
            If (Not m_serverDB Is Nothing) Then
                ' Restores the last address that worked, or clears the text if none has been set
                ' yet, so the control and m_serverDB never disagree.
                ServerDBDropdownBrowseControl.Text = m_serverDB.Address
            Else ServerDBDropdownBrowseControl.Text = String.Empty
            End If
        End Try
    End Sub
#End Region
#Region "Cell Context Menu"
    ' Define a ToolStripItem for browing desc tables
    Private WithEvents browseToolStripItem As New ToolStripMenuItem("Browse...")
    Private Sub BrowseToolStripItem_Click(sender As Object, e As EventArgs) Handles browseToolStripItem.Click
        Try
            'Use the currentcelladdress rather than the sender, since this 
            'allows the shortcut key to work correctly as well 
            If (m_serverDB Is Nothing) Then
                EvvezoTaskDialog.ShowInformationMessage(Me, $"Please specify a valid server database.", "", "", "")
                Exit Sub
            End If
            ' Column 0 holds the command text and cannot be browsed, and Y below 0 means there is
            ' no current row. For example, cell (0,2) exits here, while cell (3,2) opens the
            ' dialog.
            If (JobCommandsDGV.CurrentCellAddress.X < 1 OrElse JobCommandsDGV.CurrentCellAddress.Y < 0) Then Exit Sub
            ' When no item is chosen, the null-conditional gives Nothing, and the next check skips
            ' it.
            Dim strFileName As String = FileUtilities.ShowOpenDBItemDialog(m_serverDB, FUTUREDatabase.RecentFolderTypes.OpenRun,
                                                    EvvezoBrowser.TypesToOpen.All,
                                                    "", "", False)?.LongName
            If (Not String.IsNullOrWhiteSpace(strFileName)) Then
                'set the cell value here
                JobCommandsDGV.CurrentCell.Value = strFileName
            End If
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
        End Try
    End Sub
    Private Sub JobCommandsDGV_BuiltinContextMenuStripOpening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles JobCommandsDGV.BuiltinContextMenuStripOpening
        Try
            'Modify the context menu items so that it is enabled depending on where we clicked
            If (m_serverDB Is Nothing OrElse (JobCommandsDGV.CurrentCellAddress.X < 1 OrElse JobCommandsDGV.CurrentCellAddress.Y < 0)) Then
                browseToolStripItem.Enabled = False
            Else
                browseToolStripItem.Enabled = True
            End If
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
        End Try
    End Sub
    Private Sub JobCommandsDGV_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles JobCommandsDGV.CellMouseDown
        Try
            'set the current cell to the same cell where we right mouse clicked
            If (e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0) Then
                ' A right click does not normally move the current cell. Setting it here means
                ' CurrentCellAddress points at the clicked cell when the context menu is enabled
                ' and used.
                JobCommandsDGV.CurrentCell = JobCommandsDGV.Rows(e.RowIndex).Cells(e.ColumnIndex)
            End If
        Catch caught As Exception
            Utilities.ErrorsFromGUI(True, caught, "", Nothing)
        End Try
    End Sub


#End Region

End Class
