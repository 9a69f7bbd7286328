<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForGALMELIAForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                m_GALMELIADatabase = Nothing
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
        Me.GALMELIADatabaseBrowseControl = New EvvezoDropdownBrowseMRU()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GALMELIAGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.VersionIDTextBox = New System.Windows.Forms.TextBox()
        Me.FuturesGroupBox = New System.Windows.Forms.GroupBox()
        Me.ForecastMappingDGV = New FUTURES.GUI.EvvezoDataGridView()
        Me.outputTypeDGVTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CaseNameDGVComboBoxColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SubmitToServerButton = New System.Windows.Forms.Button()
        Me.GALMELIAGroupBox.SuspendLayout()
        Me.FuturesGroupBox.SuspendLayout()
        CType(Me.ForecastMappingDGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GALMELIADatabaseBrowseControl
        '
        Me.GALMELIADatabaseBrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GALMELIADatabaseBrowseControl.FileDialogTitle = "Open"
        Me.GALMELIADatabaseBrowseControl.Location = New System.Drawing.Point(118, 22)
        Me.GALMELIADatabaseBrowseControl.Name = "GALMELIADatabaseBrowseControl"
        Me.GALMELIADatabaseBrowseControl.Size = New System.Drawing.Size(567, 25)
        Me.GALMELIADatabaseBrowseControl.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(57, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Database"
        '
        'GALMELIAGroupBox
        '
        Me.GALMELIAGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GALMELIAGroupBox.Controls.Add(Me.Label4)
        Me.GALMELIAGroupBox.Controls.Add(Me.VersionIDTextBox)
        Me.GALMELIAGroupBox.Controls.Add(Me.Label1)
        Me.GALMELIAGroupBox.Controls.Add(Me.GALMELIADatabaseBrowseControl)
        Me.GALMELIAGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.GALMELIAGroupBox.Name = "GALMELIAGroupBox"
        Me.GALMELIAGroupBox.Size = New System.Drawing.Size(691, 95)
        Me.GALMELIAGroupBox.TabIndex = 6
        Me.GALMELIAGroupBox.TabStop = False
        Me.GALMELIAGroupBox.Text = "GALMELIA"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(57, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 15)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "VersionID"
        '
        'VersionIDTextBox
        '
        Me.VersionIDTextBox.Location = New System.Drawing.Point(118, 52)
        Me.VersionIDTextBox.Name = "VersionIDTextBox"
        Me.VersionIDTextBox.Size = New System.Drawing.Size(121, 23)
        Me.VersionIDTextBox.TabIndex = 4
        Me.VersionIDTextBox.Text = "1234"
        '
        'FuturesGroupBox
        '
        Me.FuturesGroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FuturesGroupBox.Controls.Add(Me.ForecastMappingDGV)
        Me.FuturesGroupBox.Location = New System.Drawing.Point(12, 113)
        Me.FuturesGroupBox.Name = "FuturesGroupBox"
        Me.FuturesGroupBox.Size = New System.Drawing.Size(691, 432)
        Me.FuturesGroupBox.TabIndex = 7
        Me.FuturesGroupBox.TabStop = False
        Me.FuturesGroupBox.Text = "FUTURES"
        '
        'ForecastMappingDGV
        '
        Me.ForecastMappingDGV.AllowUserToAddRows = False
        Me.ForecastMappingDGV.AllowUserToDeleteRows = False
        Me.ForecastMappingDGV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ForecastMappingDGV.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.ForecastMappingDGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ForecastMappingDGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.outputTypeDGVTextBoxColumn, Me.CaseNameDGVComboBoxColumn})
        Me.ForecastMappingDGV.IsBuiltInContextMenuEnabled = False
        Me.ForecastMappingDGV.Location = New System.Drawing.Point(118, 22)
        Me.ForecastMappingDGV.Name = "ForecastMappingDGV"
        Me.ForecastMappingDGV.RowHeadersVisible = False
        Me.ForecastMappingDGV.Size = New System.Drawing.Size(482, 404)
        Me.ForecastMappingDGV.TabIndex = 6
        '
        'outputTypeDGVTextBoxColumn
        '
        Me.outputTypeDGVTextBoxColumn.FillWeight = 25.0!
        Me.outputTypeDGVTextBoxColumn.HeaderText = "Output Type"
        Me.outputTypeDGVTextBoxColumn.Name = "outputTypeDGVTextBoxColumn"
        Me.outputTypeDGVTextBoxColumn.ReadOnly = True
        '
        'CaseNameDGVComboBoxColumn
        '
        Me.CaseNameDGVComboBoxColumn.FillWeight = 75.0!
        Me.CaseNameDGVComboBoxColumn.HeaderText = "Forecast Case Name"
        Me.CaseNameDGVComboBoxColumn.Name = "CaseNameDGVComboBoxColumn"
        '
        'CalculateButton
        '
        Me.CalculateButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CalculateButton.Location = New System.Drawing.Point(229, 551)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(125, 23)
        Me.CalculateButton.TabIndex = 10
        Me.CalculateButton.Text = "Calculate and Export"
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CloseButton.Location = New System.Drawing.Point(360, 551)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(125, 23)
        Me.CloseButton.TabIndex = 11
        Me.CloseButton.Text = "Cancel/Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 577)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(715, 22)
        Me.StatusStrip1.TabIndex = 12
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(120, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'SubmitToServerButton
        '
        Me.SubmitToServerButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SubmitToServerButton.Location = New System.Drawing.Point(578, 551)
        Me.SubmitToServerButton.Name = "SubmitToServerButton"
        Me.SubmitToServerButton.Size = New System.Drawing.Size(125, 23)
        Me.SubmitToServerButton.TabIndex = 13
        Me.SubmitToServerButton.Text = "Submit to Server"
        Me.SubmitToServerButton.UseVisualStyleBackColor = True
        '
        'ExportForGALMELIA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(715, 599)
        Me.Controls.Add(Me.SubmitToServerButton)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.FuturesGroupBox)
        Me.Controls.Add(Me.GALMELIAGroupBox)
        Me.Name = "ExportForGALMELIA"
        Me.Text = "ExportForGALMELIA"
        Me.GALMELIAGroupBox.ResumeLayout(False)
        Me.GALMELIAGroupBox.PerformLayout()
        Me.FuturesGroupBox.ResumeLayout(False)
        CType(Me.ForecastMappingDGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GALMELIADatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents Label1 As Label
    Friend WithEvents GALMELIAGroupBox As GroupBox
    Friend WithEvents FuturesGroupBox As GroupBox
    Friend WithEvents ForecastMappingDGV As EvvezoDataGridView
    Friend WithEvents CalculateButton As Button
    Friend WithEvents CloseButton As Button
    Friend WithEvents outputTypeDGVTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents CaseNameDGVComboBoxColumn As DataGridViewComboBoxColumn
    Friend WithEvents Label4 As Label
    Friend WithEvents VersionIDTextBox As TextBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents SubmitToServerButton As Button
End Class
