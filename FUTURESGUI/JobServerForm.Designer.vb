<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class JobServerForm
    Inherits FutureBaseNonModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.StatusProgressBar = New System.Windows.Forms.ProgressBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PollingIntervalTextBox = New System.Windows.Forms.TextBox()
        Me.MaxConcurrentJobsTextBox = New System.Windows.Forms.TextBox()
        Me.JobTimeoutTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DatabaseBrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.indicatorPanel = New System.Windows.Forms.Panel()
        Me.AutoRefreshTextBox = New System.Windows.Forms.TextBox()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.AutoRefreshCheckBox = New System.Windows.Forms.CheckBox()
        Me.StopButton = New System.Windows.Forms.Button()
        Me.EvvezoTabControlAdv1 = New FUTURES.GUI.EvvezoTabControlAdv()
        Me.SettingsTabPageAdv = New FUTURES.GUI.EvvezoTabPageAdv()
        Me.JobDetailsTabPageAdv = New FUTURES.GUI.EvvezoTabPageAdv()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.JobsEvvezoDataGridView = New FUTURES.GUI.EvvezoDataGridView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteJobToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CancelJobToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResetToJobToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.JobCommandsEvvezoDataGridView = New FUTURES.GUI.EvvezoDataGridView()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.JobMessagesTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.JobOutputLogEvvezoDataGridView = New FUTURES.GUI.EvvezoDataGridView()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.EvvezoTabControlAdv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EvvezoTabControlAdv1.SuspendLayout()
        Me.SettingsTabPageAdv.SuspendLayout()
        Me.JobDetailsTabPageAdv.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.JobsEvvezoDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.JobCommandsEvvezoDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.JobOutputLogEvvezoDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PollingIntervalTextBox, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.MaxConcurrentJobsTextBox, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.JobTimeoutTextBox, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.75!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.75!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.75!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.75!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(870, 288)
        Me.TableLayoutPanel1.TabIndex = 17
        '
        'Panel2
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 2)
        Me.Panel2.Controls.Add(Me.StatusLabel)
        Me.Panel2.Controls.Add(Me.StatusProgressBar)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(177, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(690, 66)
        Me.Panel2.TabIndex = 6
        '
        'StatusLabel
        '
        Me.StatusLabel.Location = New System.Drawing.Point(3, 26)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(67, 15)
        Me.StatusLabel.TabIndex = 15
        Me.StatusLabel.Text = "Label8"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusProgressBar
        '
        Me.StatusProgressBar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusProgressBar.Location = New System.Drawing.Point(76, 18)
        Me.StatusProgressBar.Name = "StatusProgressBar"
        Me.StatusProgressBar.Size = New System.Drawing.Size(605, 23)
        Me.StatusProgressBar.TabIndex = 14
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(525, 234)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(342, 54)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "s"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(525, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(342, 54)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "s"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(168, 72)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Status:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PollingIntervalTextBox
        '
        Me.PollingIntervalTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PollingIntervalTextBox.Location = New System.Drawing.Point(177, 141)
        Me.PollingIntervalTextBox.Name = "PollingIntervalTextBox"
        Me.PollingIntervalTextBox.Size = New System.Drawing.Size(342, 23)
        Me.PollingIntervalTextBox.TabIndex = 7
        Me.PollingIntervalTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MaxConcurrentJobsTextBox
        '
        Me.MaxConcurrentJobsTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxConcurrentJobsTextBox.Location = New System.Drawing.Point(177, 195)
        Me.MaxConcurrentJobsTextBox.Name = "MaxConcurrentJobsTextBox"
        Me.MaxConcurrentJobsTextBox.Size = New System.Drawing.Size(342, 23)
        Me.MaxConcurrentJobsTextBox.TabIndex = 11
        Me.MaxConcurrentJobsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'JobTimeoutTextBox
        '
        Me.JobTimeoutTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.JobTimeoutTextBox.Location = New System.Drawing.Point(177, 249)
        Me.JobTimeoutTextBox.Name = "JobTimeoutTextBox"
        Me.JobTimeoutTextBox.Size = New System.Drawing.Size(342, 23)
        Me.JobTimeoutTextBox.TabIndex = 12
        Me.JobTimeoutTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(3, 126)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 54)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Polling Interval:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(3, 234)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(168, 54)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Job Timeout:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(3, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 54)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Maximum Concurrent Jobs:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DatabaseBrowseControl
        '
        Me.DatabaseBrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseBrowseControl.FileDialogTitle = "Open"
        Me.DatabaseBrowseControl.Location = New System.Drawing.Point(124, 20)
        Me.DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        Me.DatabaseBrowseControl.Size = New System.Drawing.Size(852, 25)
        Me.DatabaseBrowseControl.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(106, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Dropbox Database:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.RefreshButton)
        Me.Panel1.Controls.Add(Me.indicatorPanel)
        Me.Panel1.Controls.Add(Me.AutoRefreshTextBox)
        Me.Panel1.Controls.Add(Me.StartButton)
        Me.Panel1.Controls.Add(Me.AutoRefreshCheckBox)
        Me.Panel1.Controls.Add(Me.StopButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(5, 630)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(988, 60)
        Me.Panel1.TabIndex = 17
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(152, 4)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 15)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "seconds"
        '
        'RefreshButton
        '
        Me.RefreshButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RefreshButton.Location = New System.Drawing.Point(3, 28)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(93, 23)
        Me.RefreshButton.TabIndex = 2
        Me.RefreshButton.Text = "Refresh"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'indicatorPanel
        '
        Me.indicatorPanel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.indicatorPanel.Location = New System.Drawing.Point(952, 21)
        Me.indicatorPanel.Name = "indicatorPanel"
        Me.indicatorPanel.Size = New System.Drawing.Size(30, 30)
        Me.indicatorPanel.TabIndex = 6
        '
        'AutoRefreshTextBox
        '
        Me.AutoRefreshTextBox.Location = New System.Drawing.Point(102, 1)
        Me.AutoRefreshTextBox.Name = "AutoRefreshTextBox"
        Me.AutoRefreshTextBox.Size = New System.Drawing.Size(44, 23)
        Me.AutoRefreshTextBox.TabIndex = 9
        Me.AutoRefreshTextBox.Text = "10"
        Me.AutoRefreshTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StartButton
        '
        Me.StartButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.StartButton.Location = New System.Drawing.Point(416, 28)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(75, 23)
        Me.StartButton.TabIndex = 4
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'AutoRefreshCheckBox
        '
        Me.AutoRefreshCheckBox.AutoSize = True
        Me.AutoRefreshCheckBox.Checked = True
        Me.AutoRefreshCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoRefreshCheckBox.Location = New System.Drawing.Point(3, 3)
        Me.AutoRefreshCheckBox.Name = "AutoRefreshCheckBox"
        Me.AutoRefreshCheckBox.Size = New System.Drawing.Size(93, 19)
        Me.AutoRefreshCheckBox.TabIndex = 8
        Me.AutoRefreshCheckBox.Text = "Auto-refresh"
        Me.AutoRefreshCheckBox.UseVisualStyleBackColor = True
        '
        'StopButton
        '
        Me.StopButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.StopButton.Location = New System.Drawing.Point(497, 28)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(75, 23)
        Me.StopButton.TabIndex = 5
        Me.StopButton.Text = "Stop"
        Me.StopButton.UseVisualStyleBackColor = True
        '
        'EvvezoTabControlAdv1
        '
        Me.EvvezoTabControlAdv1.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.EvvezoTabControlAdv1.BeforeTouchSize = New System.Drawing.Size(988, 555)
        Me.EvvezoTabControlAdv1.Controls.Add(Me.SettingsTabPageAdv)
        Me.EvvezoTabControlAdv1.Controls.Add(Me.JobDetailsTabPageAdv)
        Me.EvvezoTabControlAdv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EvvezoTabControlAdv1.ImageAlignmentR = Syncfusion.Windows.Forms.Tools.RelativeImageAlignment.Center
        Me.EvvezoTabControlAdv1.IsTabTextVisible = True
        Me.EvvezoTabControlAdv1.Location = New System.Drawing.Point(5, 75)
        Me.EvvezoTabControlAdv1.Name = "EvvezoTabControlAdv1"
        Me.EvvezoTabControlAdv1.RotateTextWhenVertical = True
        Me.EvvezoTabControlAdv1.ShowToolTips = True
        Me.EvvezoTabControlAdv1.Size = New System.Drawing.Size(988, 555)
        Me.EvvezoTabControlAdv1.TabIndex = 18
        Me.EvvezoTabControlAdv1.ThemeName = "TabRenderer3D"
        '
        'SettingsTabPageAdv
        '
        Me.SettingsTabPageAdv.Controls.Add(Me.TableLayoutPanel1)
        Me.SettingsTabPageAdv.Image = Nothing
        Me.SettingsTabPageAdv.ImageSize = New System.Drawing.Size(16, 16)
        Me.SettingsTabPageAdv.Location = New System.Drawing.Point(75, 1)
        Me.SettingsTabPageAdv.Name = "SettingsTabPageAdv"
        Me.SettingsTabPageAdv.ShowCloseButton = True
        Me.SettingsTabPageAdv.Size = New System.Drawing.Size(911, 552)
        Me.SettingsTabPageAdv.TabIndex = 3
        Me.SettingsTabPageAdv.Text = "Settings"
        Me.SettingsTabPageAdv.ThemesEnabled = False
        Me.SettingsTabPageAdv.ToolTipText = "Double-click to display Tab images only"
        '
        'JobDetailsTabPageAdv
        '
        Me.JobDetailsTabPageAdv.Controls.Add(Me.SplitContainer1)
        Me.JobDetailsTabPageAdv.Image = Nothing
        Me.JobDetailsTabPageAdv.ImageSize = New System.Drawing.Size(16, 16)
        Me.JobDetailsTabPageAdv.Location = New System.Drawing.Point(75, 1)
        Me.JobDetailsTabPageAdv.Name = "JobDetailsTabPageAdv"
        Me.JobDetailsTabPageAdv.Padding = New System.Windows.Forms.Padding(3)
        Me.JobDetailsTabPageAdv.ShowCloseButton = True
        Me.JobDetailsTabPageAdv.Size = New System.Drawing.Size(911, 552)
        Me.JobDetailsTabPageAdv.TabIndex = 2
        Me.JobDetailsTabPageAdv.Text = "Job Entries"
        Me.JobDetailsTabPageAdv.ThemesEnabled = False
        Me.JobDetailsTabPageAdv.ToolTipText = "Double-click to display Tab images only"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Size = New System.Drawing.Size(905, 546)
        Me.SplitContainer1.SplitterDistance = 317
        Me.SplitContainer1.TabIndex = 7
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.JobsEvvezoDataGridView)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label8)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.JobCommandsEvvezoDataGridView)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer2.Size = New System.Drawing.Size(905, 317)
        Me.SplitContainer2.SplitterDistance = 156
        Me.SplitContainer2.TabIndex = 0
        '
        'JobsEvvezoDataGridView
        '
        Me.JobsEvvezoDataGridView.AllowUserToAddRows = False
        Me.JobsEvvezoDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.JobsEvvezoDataGridView.ContextMenuStrip = Me.ContextMenuStrip1
        Me.JobsEvvezoDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JobsEvvezoDataGridView.IsBuiltInContextMenuEnabled = False
        Me.JobsEvvezoDataGridView.Location = New System.Drawing.Point(0, 15)
        Me.JobsEvvezoDataGridView.MultiSelect = False
        Me.JobsEvvezoDataGridView.Name = "JobsEvvezoDataGridView"
        Me.JobsEvvezoDataGridView.ReadOnly = True
        Me.JobsEvvezoDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.JobsEvvezoDataGridView.Size = New System.Drawing.Size(903, 139)
        Me.JobsEvvezoDataGridView.TabIndex = 4
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteJobToolStripMenuItem, Me.CancelJobToolStripMenuItem, Me.ResetToJobToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(185, 70)
        '
        'DeleteJobToolStripMenuItem
        '
        Me.DeleteJobToolStripMenuItem.Name = "DeleteJobToolStripMenuItem"
        Me.DeleteJobToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.DeleteJobToolStripMenuItem.Text = "Delete Job"
        '
        'CancelJobToolStripMenuItem
        '
        Me.CancelJobToolStripMenuItem.Name = "CancelJobToolStripMenuItem"
        Me.CancelJobToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.CancelJobToolStripMenuItem.Text = "Cancel Job"
        '
        'ResetToJobToolStripMenuItem
        '
        Me.ResetToJobToolStripMenuItem.Name = "ResetToJobToolStripMenuItem"
        Me.ResetToJobToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.ResetToJobToolStripMenuItem.Text = "Reset Job to Pending"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.Location = New System.Drawing.Point(0, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 15)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Jobs"
        '
        'JobCommandsEvvezoDataGridView
        '
        Me.JobCommandsEvvezoDataGridView.AllowUserToAddRows = False
        Me.JobCommandsEvvezoDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.JobCommandsEvvezoDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JobCommandsEvvezoDataGridView.IsBuiltInContextMenuEnabled = False
        Me.JobCommandsEvvezoDataGridView.Location = New System.Drawing.Point(0, 15)
        Me.JobCommandsEvvezoDataGridView.Name = "JobCommandsEvvezoDataGridView"
        Me.JobCommandsEvvezoDataGridView.ReadOnly = True
        Me.JobCommandsEvvezoDataGridView.Size = New System.Drawing.Size(903, 140)
        Me.JobCommandsEvvezoDataGridView.TabIndex = 5
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Location = New System.Drawing.Point(0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 15)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Job Commands"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.JobMessagesTextBox)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label10)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.JobOutputLogEvvezoDataGridView)
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label11)
        Me.SplitContainer3.Size = New System.Drawing.Size(905, 225)
        Me.SplitContainer3.SplitterDistance = 442
        Me.SplitContainer3.TabIndex = 8
        '
        'JobMessagesTextBox
        '
        Me.JobMessagesTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JobMessagesTextBox.Location = New System.Drawing.Point(0, 15)
        Me.JobMessagesTextBox.Multiline = True
        Me.JobMessagesTextBox.Name = "JobMessagesTextBox"
        Me.JobMessagesTextBox.ReadOnly = True
        Me.JobMessagesTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.JobMessagesTextBox.Size = New System.Drawing.Size(440, 208)
        Me.JobMessagesTextBox.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(58, 15)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Messages"
        '
        'JobOutputLogEvvezoDataGridView
        '
        Me.JobOutputLogEvvezoDataGridView.AllowUserToAddRows = False
        Me.JobOutputLogEvvezoDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.JobOutputLogEvvezoDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.JobOutputLogEvvezoDataGridView.IsBuiltInContextMenuEnabled = False
        Me.JobOutputLogEvvezoDataGridView.Location = New System.Drawing.Point(0, 15)
        Me.JobOutputLogEvvezoDataGridView.Name = "JobOutputLogEvvezoDataGridView"
        Me.JobOutputLogEvvezoDataGridView.ReadOnly = True
        Me.JobOutputLogEvvezoDataGridView.Size = New System.Drawing.Size(457, 208)
        Me.JobOutputLogEvvezoDataGridView.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 15)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Log File"
        '
        'Panel3
        '
        Me.Panel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel3.Controls.Add(Me.DatabaseBrowseControl)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(5, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(988, 75)
        Me.Panel3.TabIndex = 18
        '
        'JobServerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(998, 690)
        Me.Controls.Add(Me.EvvezoTabControlAdv1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.MinimumSize = New System.Drawing.Size(400, 300)
        Me.Name = "JobServerForm"
        Me.Padding = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Text = "Job Server"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.EvvezoTabControlAdv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EvvezoTabControlAdv1.ResumeLayout(False)
        Me.SettingsTabPageAdv.ResumeLayout(False)
        Me.JobDetailsTabPageAdv.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.JobsEvvezoDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.JobCommandsEvvezoDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        CType(Me.JobOutputLogEvvezoDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As Windows.Forms.Label
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents StartButton As Windows.Forms.Button
    Friend WithEvents StopButton As Windows.Forms.Button
    Friend WithEvents StatusProgressBar As Windows.Forms.ProgressBar
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents PollingIntervalTextBox As Windows.Forms.TextBox
    Friend WithEvents MaxConcurrentJobsTextBox As Windows.Forms.TextBox
    Friend WithEvents JobTimeoutTextBox As Windows.Forms.TextBox
    Public WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents StatusLabel As Windows.Forms.Label
    Friend WithEvents EvvezoTabControlAdv1 As EvvezoTabControlAdv
    Friend WithEvents JobDetailsTabPageAdv As EvvezoTabPageAdv
    Friend WithEvents SettingsTabPageAdv As EvvezoTabPageAdv
    Friend WithEvents indicatorPanel As Windows.Forms.Panel
    Friend WithEvents RefreshButton As Windows.Forms.Button
    Friend WithEvents JobOutputLogEvvezoDataGridView As EvvezoDataGridView
    Friend WithEvents JobMessagesTextBox As Windows.Forms.TextBox
    Friend WithEvents JobCommandsEvvezoDataGridView As EvvezoDataGridView
    Friend WithEvents JobsEvvezoDataGridView As EvvezoDataGridView
    Friend WithEvents SplitContainer3 As Windows.Forms.SplitContainer
    Friend WithEvents Label9 As Windows.Forms.Label
    Friend WithEvents Label8 As Windows.Forms.Label
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents SplitContainer1 As Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As Windows.Forms.SplitContainer
    Friend WithEvents AutoRefreshCheckBox As Windows.Forms.CheckBox
    Friend WithEvents Label12 As Windows.Forms.Label
    Friend WithEvents AutoRefreshTextBox As Windows.Forms.TextBox
    Friend WithEvents Panel3 As Windows.Forms.Panel
    Friend WithEvents ContextMenuStrip1 As Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteJobToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelJobToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResetToJobToolStripMenuItem As Windows.Forms.ToolStripMenuItem
End Class
