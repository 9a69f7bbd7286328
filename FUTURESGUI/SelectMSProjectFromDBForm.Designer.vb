<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectMSProjectFromDBForm
    Inherits Form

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.OK_Button = New Button()
        Me.Cancel_Button = New Button()
        Me.dgvProjectsTable = New DataGridView()
        Me.clmProjectID = New DataGridViewTextBoxColumn()
        Me.clmProjectName = New DataGridViewTextBoxColumn()
        Me.clmModifiedDate = New DataGridViewTextBoxColumn()
        Me.clmAuthor = New DataGridViewTextBoxColumn()
        Me.TextDataSource = New TextBox()
        Me.LabelDataSource = New Label()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvProjectsTable, ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((AnchorStyles.Bottom Or AnchorStyles.Right), AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New Point(144, 221)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = AnchorStyles.None
        Me.OK_Button.AutoSize = True
        Me.OK_Button.FlatStyle = FlatStyle.System
        Me.OK_Button.Location = New Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = AnchorStyles.None
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = FlatStyle.System
        Me.Cancel_Button.Location = New Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'dgvProjectsTable
        '
        Me.dgvProjectsTable.AllowUserToAddRows = False
        Me.dgvProjectsTable.AllowUserToDeleteRows = False
        Me.dgvProjectsTable.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvProjectsTable.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvProjectsTable.Columns.AddRange(New DataGridViewColumn() {Me.clmProjectID, Me.clmProjectName, Me.clmModifiedDate, Me.clmAuthor})
        Me.dgvProjectsTable.Location = New Point(12, 32)
        Me.dgvProjectsTable.MultiSelect = False
        Me.dgvProjectsTable.Name = "dgvProjectsTable"
        Me.dgvProjectsTable.ReadOnly = True
        Me.dgvProjectsTable.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.dgvProjectsTable.Size = New Size(411, 175)
        Me.dgvProjectsTable.TabIndex = 2
        '
        'clmProjectID
        '
        Me.clmProjectID.HeaderText = "ID"
        Me.clmProjectID.Name = "clmProjectID"
        Me.clmProjectID.ReadOnly = True
        Me.clmProjectID.Visible = False
        Me.clmProjectID.Width = 43
        '
        'clmProjectName
        '
        Me.clmProjectName.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Me.clmProjectName.HeaderText = "Name"
        Me.clmProjectName.Name = "clmProjectName"
        Me.clmProjectName.ReadOnly = True
        Me.clmProjectName.Width = 60
        '
        'clmModifiedDate
        '
        Me.clmModifiedDate.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle1.Format = "d"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.clmModifiedDate.DefaultCellStyle = DataGridViewCellStyle1
        Me.clmModifiedDate.HeaderText = "Modified"
        Me.clmModifiedDate.Name = "clmModifiedDate"
        Me.clmModifiedDate.ReadOnly = True
        Me.clmModifiedDate.Width = 72
        '
        'clmAuthor
        '
        Me.clmAuthor.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.clmAuthor.HeaderText = "Owner"
        Me.clmAuthor.Name = "clmAuthor"
        Me.clmAuthor.ReadOnly = True
        '
        'TextDataSource
        '
        Me.TextDataSource.Enabled = False
        Me.TextDataSource.Location = New Point(88, 6)
        Me.TextDataSource.Name = "TextDataSource"
        Me.TextDataSource.Size = New Size(335, 20)
        Me.TextDataSource.TabIndex = 1
        '
        'LabelDataSource
        '
        Me.LabelDataSource.Location = New Point(12, 9)
        Me.LabelDataSource.Name = "LabelDataSource"
        Me.LabelDataSource.Size = New Size(70, 13)
        Me.LabelDataSource.TabIndex = 0
        Me.LabelDataSource.Text = "Data Source:"
        '
        'SelectMSProjectFromDBForm
        '
        Me.AutoScaleMode = AutoScaleMode.None
        Me.ClientSize = New Size(435, 262)
        Me.Controls.Add(Me.LabelDataSource)
        Me.Controls.Add(Me.TextDataSource)
        Me.Controls.Add(Me.dgvProjectsTable)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectMSProjectFromDBForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Select Project"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.dgvProjectsTable, ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents dgvProjectsTable As DataGridView
    Friend WithEvents TextDataSource As TextBox
    Friend WithEvents LabelDataSource As Label
    Friend WithEvents clmProjectID As DataGridViewTextBoxColumn
    Friend WithEvents clmProjectName As DataGridViewTextBoxColumn
    Friend WithEvents clmModifiedDate As DataGridViewTextBoxColumn
    Friend WithEvents clmAuthor As DataGridViewTextBoxColumn
End Class
