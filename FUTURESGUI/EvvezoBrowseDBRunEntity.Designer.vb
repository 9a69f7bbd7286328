<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EvvezoBrowseDBRunEntity
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        SelectEntityLabel = New Label()
        SelectRunLabel = New Label()
        SelectDBLabel = New Label()
        TableLayoutPanel1 = New TableLayoutPanel()
        DatabaseBrowseControl = New EvvezoDropdownBrowseMRU()
        DBItemBrowseControl = New EvvezoDropdownBrowseMRU()
        ToolTip1 = New ToolTip(components)
        EntityListTable = New EvvezoListTable()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' SelectEntityLabel
        ' 
        SelectEntityLabel.AutoSize = True
        SelectEntityLabel.BackColor = SystemColors.Control
        SelectEntityLabel.Dock = DockStyle.Fill
        SelectEntityLabel.Location = New Point(2, 62)
        SelectEntityLabel.Margin = New Padding(2, 2, 2, 0)
        SelectEntityLabel.Name = "SelectEntityLabel"
        SelectEntityLabel.RightToLeft = RightToLeft.No
        SelectEntityLabel.Size = New Size(92, 95)
        SelectEntityLabel.TabIndex = 7
        SelectEntityLabel.Text = "Select Entity:"
        ' 
        ' SelectRunLabel
        ' 
        SelectRunLabel.AutoSize = True
        SelectRunLabel.BackColor = SystemColors.Control
        SelectRunLabel.Dock = DockStyle.Fill
        SelectRunLabel.ForeColor = SystemColors.ControlText
        SelectRunLabel.Location = New Point(2, 30)
        SelectRunLabel.Margin = New Padding(2, 0, 2, 0)
        SelectRunLabel.Name = "SelectRunLabel"
        SelectRunLabel.RightToLeft = RightToLeft.No
        SelectRunLabel.Size = New Size(92, 30)
        SelectRunLabel.TabIndex = 4
        SelectRunLabel.Text = "Select Run:"
        SelectRunLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' SelectDBLabel
        ' 
        SelectDBLabel.AutoSize = True
        SelectDBLabel.BackColor = SystemColors.Control
        SelectDBLabel.Dock = DockStyle.Fill
        SelectDBLabel.ForeColor = SystemColors.ControlText
        SelectDBLabel.Location = New Point(2, 0)
        SelectDBLabel.Margin = New Padding(2, 0, 2, 0)
        SelectDBLabel.Name = "SelectDBLabel"
        SelectDBLabel.RightToLeft = RightToLeft.No
        SelectDBLabel.Size = New Size(92, 30)
        SelectDBLabel.TabIndex = 1
        SelectDBLabel.Text = "Select Database:"
        SelectDBLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 20F))
        TableLayoutPanel1.Controls.Add(SelectDBLabel, 0, 0)
        TableLayoutPanel1.Controls.Add(SelectRunLabel, 0, 1)
        TableLayoutPanel1.Controls.Add(SelectEntityLabel, 0, 2)
        TableLayoutPanel1.Controls.Add(DatabaseBrowseControl, 1, 0)
        TableLayoutPanel1.Controls.Add(DBItemBrowseControl, 1, 1)
        TableLayoutPanel1.Controls.Add(EntityListTable, 1, 2)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Margin = New Padding(2)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Size = New Size(653, 217)
        TableLayoutPanel1.TabIndex = 50
        ' 
        ' DatabaseBrowseControl
        ' 
        DatabaseBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        DatabaseBrowseControl.DBRecentFolderType = Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        DatabaseBrowseControl.Dock = DockStyle.Fill
        DatabaseBrowseControl.FileBrowserMode = Core.ftrBrowserMode.Open
        DatabaseBrowseControl.FileDialogTitle = "Open"
        DatabaseBrowseControl.Location = New Point(99, 3)
        DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        DatabaseBrowseControl.Size = New Size(551, 24)
        DatabaseBrowseControl.TabIndex = 9
        ' 
        ' DBItemBrowseControl
        ' 
        DBItemBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        DBItemBrowseControl.DBRecentFolderType = Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        DBItemBrowseControl.Dock = DockStyle.Fill
        DBItemBrowseControl.FileBrowserMode = Core.ftrBrowserMode.Open
        DBItemBrowseControl.FileDialogTitle = "Open"
        DBItemBrowseControl.Location = New Point(99, 33)
        DBItemBrowseControl.Name = "DBItemBrowseControl"
        DBItemBrowseControl.Size = New Size(551, 24)
        DBItemBrowseControl.TabIndex = 10
        ' 
        ' EntityListTable
        ' 
        EntityListTable.AllowUserToAddRows = False
        EntityListTable.AllowUserToDeleteRows = False
        EntityListTable.AllowUserToResizeRows = False
        EntityListTable.CellBorderStyle = DataGridViewCellBorderStyle.None
        EntityListTable.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        EntityListTable.Dock = DockStyle.Fill
        EntityListTable.EditMode = DataGridViewEditMode.EditProgrammatically
        EntityListTable.IsBuiltInContextMenuEnabled = False
        EntityListTable.Location = New Point(99, 60)
        EntityListTable.Margin = New Padding(3, 3, 87, 3)
        EntityListTable.Name = "EntityListTable"
        EntityListTable.ReadOnly = True
        EntityListTable.RowHeadersVisible = False
        EntityListTable.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        EntityListTable.RowTemplate.Height = 24
        EntityListTable.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        EntityListTable.Size = New Size(181, 93)
        EntityListTable.TabIndex = 8
        ' 
        ' EvvezoBrowseDBRunEntity
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        Controls.Add(TableLayoutPanel1)
        Margin = New Padding(2, 2, 2, 2)
        MinimumSize = New Size(282, 96)
        Name = "EvvezoBrowseDBRunEntity"
        Size = New Size(349, 155)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        CType(EntityListTable, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Public WithEvents SelectEntityLabel As Label
    Public WithEvents SelectRunLabel As Label
    Public WithEvents SelectDBLabel As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DBItemBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents EntityListTable As EvvezoListTable
End Class
