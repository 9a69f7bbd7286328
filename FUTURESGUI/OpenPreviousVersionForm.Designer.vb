<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpenPreviousVersionForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents CurrentRunGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents RunNameLabel As System.Windows.Forms.Label
    Public WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents dgvBackupList As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents NoBackupFoundLabel As System.Windows.Forms.Label
    Friend WithEvents IndexColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents IsBackupColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents RunNameColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SaveDateColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AuthorColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DescriptionColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DBItemBrowseControl As FUTURES.GUI.EvvezoDropdownBrowseMRU
    Friend WithEvents DatabaseBrowseControl As FUTURES.GUI.EvvezoDropdownBrowseMRU
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        CurrentRunGroupBox = New GroupBox()
        DBItemBrowseControl = New EvvezoDropdownBrowseMRU()
        DatabaseBrowseControl = New EvvezoDropdownBrowseMRU()
        RunNameLabel = New Label()
        DatabaseLabel = New Label()
        dgvBackupList = New DataGridView()
        IndexColumn = New DataGridViewTextBoxColumn()
        IsBackupColumn = New DataGridViewCheckBoxColumn()
        RunNameColumn = New DataGridViewTextBoxColumn()
        SaveDateColumn = New DataGridViewTextBoxColumn()
        AuthorColumn = New DataGridViewTextBoxColumn()
        DescriptionColumn = New DataGridViewTextBoxColumn()
        TableLayoutPanel1 = New TableLayoutPanel()
        OK_Button = New Button()
        Cancel_Button = New Button()
        ErrorProvider1 = New ErrorProvider(components)
        NoBackupFoundLabel = New Label()
        CurrentRunGroupBox.SuspendLayout()
        CType(dgvBackupList, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel1.SuspendLayout()
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' CurrentRunGroupBox
        ' 
        CurrentRunGroupBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        CurrentRunGroupBox.Controls.Add(DBItemBrowseControl)
        CurrentRunGroupBox.Controls.Add(DatabaseBrowseControl)
        CurrentRunGroupBox.Controls.Add(RunNameLabel)
        CurrentRunGroupBox.Controls.Add(DatabaseLabel)
        CurrentRunGroupBox.Location = New Point(12, 12)
        CurrentRunGroupBox.Name = "CurrentRunGroupBox"
        CurrentRunGroupBox.Size = New Size(590, 80)
        CurrentRunGroupBox.TabIndex = 60
        CurrentRunGroupBox.TabStop = False
        CurrentRunGroupBox.Text = "Current Model"
        ' 
        ' DBItemBrowseControl
        ' 
        DBItemBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DBItemBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        DBItemBrowseControl.DBRecentFolderType = Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        DBItemBrowseControl.FileBrowserMode = Core.ftrBrowserMode.Open
        DBItemBrowseControl.FileDialogTitle = "Open"
        DBItemBrowseControl.Location = New Point(67, 45)
        DBItemBrowseControl.Name = "DBItemBrowseControl"
        DBItemBrowseControl.ShowDBBackupFolder = False
        DBItemBrowseControl.Size = New Size(510, 24)
        DBItemBrowseControl.TabIndex = 55
        ' 
        ' DatabaseBrowseControl
        ' 
        DatabaseBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DatabaseBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        DatabaseBrowseControl.DBRecentFolderType = Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        DatabaseBrowseControl.FileBrowserMode = Core.ftrBrowserMode.Open
        DatabaseBrowseControl.FileDialogTitle = "Open"
        DatabaseBrowseControl.Location = New Point(67, 19)
        DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        DatabaseBrowseControl.ShowDBBackupFolder = False
        DatabaseBrowseControl.Size = New Size(510, 24)
        DatabaseBrowseControl.TabIndex = 54
        ' 
        ' RunNameLabel
        ' 
        RunNameLabel.AutoSize = True
        RunNameLabel.Enabled = False
        RunNameLabel.Location = New Point(20, 48)
        RunNameLabel.Name = "RunNameLabel"
        RunNameLabel.RightToLeft = RightToLeft.No
        RunNameLabel.Size = New Size(41, 15)
        RunNameLabel.TabIndex = 47
        RunNameLabel.Text = "Model"
        ' 
        ' DatabaseLabel
        ' 
        DatabaseLabel.AutoSize = True
        DatabaseLabel.Location = New Point(6, 22)
        DatabaseLabel.Name = "DatabaseLabel"
        DatabaseLabel.RightToLeft = RightToLeft.No
        DatabaseLabel.Size = New Size(55, 15)
        DatabaseLabel.TabIndex = 46
        DatabaseLabel.Text = "Database"
        ' 
        ' dgvBackupList
        ' 
        dgvBackupList.AllowUserToAddRows = False
        dgvBackupList.AllowUserToDeleteRows = False
        dgvBackupList.AllowUserToResizeRows = False
        dgvBackupList.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        dgvBackupList.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        dgvBackupList.Columns.AddRange(New DataGridViewColumn() {IndexColumn, IsBackupColumn, RunNameColumn, SaveDateColumn, AuthorColumn, DescriptionColumn})
        dgvBackupList.Location = New Point(12, 98)
        dgvBackupList.MultiSelect = False
        dgvBackupList.Name = "dgvBackupList"
        dgvBackupList.ReadOnly = True
        dgvBackupList.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        dgvBackupList.Size = New Size(590, 176)
        dgvBackupList.TabIndex = 61
        ' 
        ' IndexColumn
        ' 
        IndexColumn.HeaderText = "Backup Number"
        IndexColumn.Name = "IndexColumn"
        IndexColumn.ReadOnly = True
        IndexColumn.Width = 50
        ' 
        ' IsBackupColumn
        ' 
        IsBackupColumn.HeaderText = "Backup Copy"
        IsBackupColumn.Name = "IsBackupColumn"
        IsBackupColumn.ReadOnly = True
        IsBackupColumn.Width = 50
        ' 
        ' RunNameColumn
        ' 
        RunNameColumn.HeaderText = "Model Name"
        RunNameColumn.Name = "RunNameColumn"
        RunNameColumn.ReadOnly = True
        ' 
        ' SaveDateColumn
        ' 
        SaveDateColumn.HeaderText = "Last Saved"
        SaveDateColumn.Name = "SaveDateColumn"
        SaveDateColumn.ReadOnly = True
        SaveDateColumn.Width = 50
        ' 
        ' AuthorColumn
        ' 
        AuthorColumn.HeaderText = "Saved By"
        AuthorColumn.Name = "AuthorColumn"
        AuthorColumn.ReadOnly = True
        ' 
        ' DescriptionColumn
        ' 
        DescriptionColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DescriptionColumn.HeaderText = "Description"
        DescriptionColumn.Name = "DescriptionColumn"
        DescriptionColumn.ReadOnly = True
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.Anchor = AnchorStyles.Bottom
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(OK_Button, 0, 0)
        TableLayoutPanel1.Controls.Add(Cancel_Button, 1, 0)
        TableLayoutPanel1.Location = New Point(234, 280)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Size = New Size(146, 29)
        TableLayoutPanel1.TabIndex = 62
        ' 
        ' OK_Button
        ' 
        OK_Button.Anchor = AnchorStyles.None
        OK_Button.AutoSize = True
        OK_Button.Location = New Point(3, 3)
        OK_Button.Name = "OK_Button"
        OK_Button.Size = New Size(67, 23)
        OK_Button.TabIndex = 0
        OK_Button.Text = "Open"
        ' 
        ' Cancel_Button
        ' 
        Cancel_Button.Anchor = AnchorStyles.None
        Cancel_Button.AutoSize = True
        Cancel_Button.DialogResult = DialogResult.Cancel
        Cancel_Button.Location = New Point(76, 3)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New Size(67, 23)
        Cancel_Button.TabIndex = 1
        Cancel_Button.Text = "Cancel"
        ' 
        ' ErrorProvider1
        ' 
        ErrorProvider1.ContainerControl = Me
        ' 
        ' NoBackupFoundLabel
        ' 
        NoBackupFoundLabel.BackColor = SystemColors.ControlDark
        NoBackupFoundLabel.Location = New Point(18, 147)
        NoBackupFoundLabel.Name = "NoBackupFoundLabel"
        NoBackupFoundLabel.Size = New Size(141, 13)
        NoBackupFoundLabel.TabIndex = 63
        NoBackupFoundLabel.Text = "No Previous Versions Found"
        ' 
        ' OpenPreviousVersionForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(614, 321)
        Controls.Add(NoBackupFoundLabel)
        Controls.Add(TableLayoutPanel1)
        Controls.Add(dgvBackupList)
        Controls.Add(CurrentRunGroupBox)
        MinimumSize = New Size(280, 280)
        Name = "OpenPreviousVersionForm"
        Text = "Open Previous Version of Model"
        CurrentRunGroupBox.ResumeLayout(False)
        CurrentRunGroupBox.PerformLayout()
        CType(dgvBackupList, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        CType(ErrorProvider1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    End Class
