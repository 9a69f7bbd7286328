<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CreateJobForm
    Inherits FutureBaseModalForm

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
        JobCommandsDGV = New EvvezoDataGridView()
        TaskColumn = New DataGridViewComboBoxColumn()
        Parameter1Column = New DataGridViewTextBoxColumn()
        Parameter2Column = New DataGridViewTextBoxColumn()
        Parameter3Column = New DataGridViewTextBoxColumn()
        Parameter4Column = New DataGridViewTextBoxColumn()
        Parameter5Column = New DataGridViewTextBoxColumn()
        JobNameTextBox = New TextBox()
        Label1 = New Label()
        LoadButton = New Button()
        SaveButton = New Button()
        SubmitButton = New Button()
        CloseButton = New Button()
        ServerDBDropdownBrowseControl = New EvvezoDropdownBrowseMRU()
        Label2 = New Label()
        CType(JobCommandsDGV, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' JobCommandsDGV
        ' 
        JobCommandsDGV.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        JobCommandsDGV.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        JobCommandsDGV.Columns.AddRange(New DataGridViewColumn() {TaskColumn, Parameter1Column, Parameter2Column, Parameter3Column, Parameter4Column, Parameter5Column})
        JobCommandsDGV.IsBuiltInContextMenuEnabled = False
        JobCommandsDGV.Location = New Point(12, 91)
        JobCommandsDGV.Name = "JobCommandsDGV"
        JobCommandsDGV.Size = New Size(710, 305)
        JobCommandsDGV.TabIndex = 0
        ' 
        ' TaskColumn
        ' 
        TaskColumn.HeaderText = "Task"
        TaskColumn.Name = "TaskColumn"
        ' 
        ' Parameter1Column
        ' 
        Parameter1Column.HeaderText = "Parameter 1"
        Parameter1Column.Name = "Parameter1Column"
        ' 
        ' Parameter2Column
        ' 
        Parameter2Column.HeaderText = "Parameter 2"
        Parameter2Column.Name = "Parameter2Column"
        ' 
        ' Parameter3Column
        ' 
        Parameter3Column.HeaderText = "Parameter 3"
        Parameter3Column.Name = "Parameter3Column"
        ' 
        ' Parameter4Column
        ' 
        Parameter4Column.HeaderText = "Parameter 4"
        Parameter4Column.Name = "Parameter4Column"
        ' 
        ' Parameter5Column
        ' 
        Parameter5Column.HeaderText = "Parameter 5"
        Parameter5Column.Name = "Parameter5Column"
        ' 
        ' JobNameTextBox
        ' 
        JobNameTextBox.Location = New Point(78, 62)
        JobNameTextBox.Name = "JobNameTextBox"
        JobNameTextBox.Size = New Size(274, 23)
        JobNameTextBox.TabIndex = 1
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(12, 65)
        Label1.Name = "Label1"
        Label1.Size = New Size(60, 15)
        Label1.TabIndex = 2
        Label1.Text = "Job Name"
        ' 
        ' LoadButton
        ' 
        LoadButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        LoadButton.Location = New Point(12, 417)
        LoadButton.Name = "LoadButton"
        LoadButton.Size = New Size(95, 23)
        LoadButton.TabIndex = 3
        LoadButton.Text = "Load from file"
        LoadButton.UseVisualStyleBackColor = True
        ' 
        ' SaveButton
        ' 
        SaveButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        SaveButton.Location = New Point(113, 417)
        SaveButton.Name = "SaveButton"
        SaveButton.Size = New Size(95, 23)
        SaveButton.TabIndex = 4
        SaveButton.Text = "Save to file"
        SaveButton.UseVisualStyleBackColor = True
        ' 
        ' SubmitButton
        ' 
        SubmitButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        SubmitButton.Location = New Point(566, 417)
        SubmitButton.Name = "SubmitButton"
        SubmitButton.Size = New Size(75, 23)
        SubmitButton.TabIndex = 5
        SubmitButton.Text = "Submit Job"
        SubmitButton.UseVisualStyleBackColor = True
        ' 
        ' CloseButton
        ' 
        CloseButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        CloseButton.Location = New Point(647, 417)
        CloseButton.Name = "CloseButton"
        CloseButton.Size = New Size(75, 23)
        CloseButton.TabIndex = 6
        CloseButton.Text = "Close"
        CloseButton.UseVisualStyleBackColor = True
        ' 
        ' ServerDBDropdownBrowseControl
        ' 
        ServerDBDropdownBrowseControl.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
        ServerDBDropdownBrowseControl.FileDialogTitle = "Open"
        ServerDBDropdownBrowseControl.Location = New Point(131, 12)
        ServerDBDropdownBrowseControl.Name = "ServerDBDropdownBrowseControl"
        ServerDBDropdownBrowseControl.Size = New Size(591, 25)
        ServerDBDropdownBrowseControl.TabIndex = 7
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(35, 17)
        Label2.Name = "Label2"
        Label2.Size = New Size(90, 15)
        Label2.TabIndex = 8
        Label2.Text = "Server Database"
        ' 
        ' CreateJobForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        ClientSize = New Size(734, 452)
        Controls.Add(Label2)
        Controls.Add(ServerDBDropdownBrowseControl)
        Controls.Add(CloseButton)
        Controls.Add(SubmitButton)
        Controls.Add(SaveButton)
        Controls.Add(LoadButton)
        Controls.Add(Label1)
        Controls.Add(JobNameTextBox)
        Controls.Add(JobCommandsDGV)
        Name = "CreateJobForm"
        Text = "Edit Delegated Job"
        CType(JobCommandsDGV, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents JobCommandsDGV As EvvezoDataGridView
    Friend WithEvents TaskColumn As DataGridViewComboBoxColumn
    Friend WithEvents Parameter1Column As DataGridViewTextBoxColumn
    Friend WithEvents Parameter2Column As DataGridViewTextBoxColumn
    Friend WithEvents Parameter3Column As DataGridViewTextBoxColumn
    Friend WithEvents Parameter4Column As DataGridViewTextBoxColumn
    Friend WithEvents Parameter5Column As DataGridViewTextBoxColumn
    Friend WithEvents JobNameTextBox As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LoadButton As Button
    Friend WithEvents SaveButton As Button
    Friend WithEvents SubmitButton As Button
    Friend WithEvents CloseButton As Button
    Friend WithEvents ServerDBDropdownBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents Label2 As Label
End Class
