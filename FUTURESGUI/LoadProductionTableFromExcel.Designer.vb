<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoadProductionTableFromExcel
    Inherits LoadProductionTable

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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadProductionTableFromExcel))
        Me.ExcelFileGroupBox = New System.Windows.Forms.GroupBox()
        Me.SelectRangeButton = New System.Windows.Forms.Button()
        Me.dgvColumnHeaders = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelWorkbook = New System.Windows.Forms.Label()
        Me.ExcelFileTextBox = New System.Windows.Forms.TextBox()
        Me.ExcelFileBrowseButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelDate = New System.Windows.Forms.Label()
        Me.ExcelRangeTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.sourceUnitsFrame.SuspendLayout()
        Me.TypeOfDataFrame.SuspendLayout()
        Me.ProfilesFormatGroupBox.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExcelFileGroupBox.SuspendLayout()
        CType(Me.dgvColumnHeaders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'sourceUnitsFrame
        '
        Me.sourceUnitsFrame.Size = New System.Drawing.Size(426, 100)
        '
        'ExcelFileGroupBox
        '
        Me.ExcelFileGroupBox.Controls.Add(Me.SelectRangeButton)
        Me.ExcelFileGroupBox.Controls.Add(Me.dgvColumnHeaders)
        Me.ExcelFileGroupBox.Controls.Add(Me.LabelWorkbook)
        Me.ExcelFileGroupBox.Controls.Add(Me.ExcelFileTextBox)
        Me.ExcelFileGroupBox.Controls.Add(Me.ExcelFileBrowseButton)
        Me.ExcelFileGroupBox.Controls.Add(Me.Label4)
        Me.ExcelFileGroupBox.Controls.Add(Me.LabelDate)
        Me.ExcelFileGroupBox.Controls.Add(Me.ExcelRangeTextBox)
        Me.ExcelFileGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.ExcelFileGroupBox.Location = New System.Drawing.Point(0, 62)
        Me.ExcelFileGroupBox.Name = "ExcelFileGroupBox"
        Me.ExcelFileGroupBox.Size = New System.Drawing.Size(774, 177)
        Me.ExcelFileGroupBox.TabIndex = 0
        Me.ExcelFileGroupBox.TabStop = False
        Me.ExcelFileGroupBox.Text = "Excel File To Load"
        '
        'SelectRangeButton
        '
        Me.SelectRangeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelectRangeButton.AutoSize = True
        Me.SelectRangeButton.Location = New System.Drawing.Point(687, 120)
        Me.SelectRangeButton.Name = "SelectRangeButton"
        Me.SelectRangeButton.Size = New System.Drawing.Size(64, 25)
        Me.SelectRangeButton.TabIndex = 7
        Me.SelectRangeButton.Text = "Range..."
        Me.ToolTip1.SetToolTip(Me.SelectRangeButton, "Do NOT include headers. Named ranges and sheet names ")
        Me.SelectRangeButton.UseVisualStyleBackColor = True
        '
        'dgvColumnHeaders
        '
        Me.dgvColumnHeaders.AllowUserToAddRows = False
        Me.dgvColumnHeaders.AllowUserToDeleteRows = False
        Me.dgvColumnHeaders.AllowUserToResizeColumns = False
        Me.dgvColumnHeaders.AllowUserToResizeRows = False
        Me.dgvColumnHeaders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvColumnHeaders.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvColumnHeaders.BackgroundColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvColumnHeaders.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvColumnHeaders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvColumnHeaders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10, Me.Column11})
        Me.dgvColumnHeaders.Enabled = False
        Me.dgvColumnHeaders.Location = New System.Drawing.Point(6, 32)
        Me.dgvColumnHeaders.Name = "dgvColumnHeaders"
        Me.dgvColumnHeaders.ReadOnly = True
        Me.dgvColumnHeaders.RowHeadersVisible = False
        Me.dgvColumnHeaders.Size = New System.Drawing.Size(762, 52)
        Me.dgvColumnHeaders.TabIndex = 1
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column1.HeaderText = "Name"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 64
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column2.HeaderText = "Date"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 56
        '
        'Column3
        '
        Me.Column3.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column3.HeaderText = "Oil"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 47
        '
        'Column4
        '
        Me.Column4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column4.HeaderText = "Gas (Prod+Lift)"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Width = 112
        '
        'Column5
        '
        Me.Column5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column5.HeaderText = "Water"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Width = 63
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column6.HeaderText = "Lift Gas"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Width = 66
        '
        'Column7
        '
        Me.Column7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column7.HeaderText = "Inj. Gas"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Width = 65
        '
        'Column8
        '
        Me.Column8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column8.HeaderText = "Inj. Water"
        Me.Column8.Name = "Column8"
        Me.Column8.ReadOnly = True
        Me.Column8.Width = 76
        '
        'Column9
        '
        Me.Column9.HeaderText = "Operating Days"
        Me.Column9.Name = "Column9"
        Me.Column9.ReadOnly = True
        '
        'Column10
        '
        Me.Column10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column10.HeaderText = "BHP"
        Me.Column10.Name = "Column10"
        Me.Column10.ReadOnly = True
        Me.Column10.Width = 55
        '
        'Column11
        '
        Me.Column11.HeaderText = "THP"
        Me.Column11.Name = "Column11"
        Me.Column11.ReadOnly = True
        '
        'LabelWorkbook
        '
        Me.LabelWorkbook.AutoSize = True
        Me.LabelWorkbook.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelWorkbook.Location = New System.Drawing.Point(1, 95)
        Me.LabelWorkbook.Name = "LabelWorkbook"
        Me.LabelWorkbook.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelWorkbook.Size = New System.Drawing.Size(97, 15)
        Me.LabelWorkbook.TabIndex = 2
        Me.LabelWorkbook.Text = "Workbook Name"
        '
        'ExcelFileTextBox
        '
        Me.ExcelFileTextBox.AcceptsReturn = True
        Me.ExcelFileTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcelFileTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ExcelFileTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ExcelFileTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ExcelFileTextBox.Location = New System.Drawing.Point(114, 92)
        Me.ExcelFileTextBox.MaxLength = 0
        Me.ExcelFileTextBox.Name = "ExcelFileTextBox"
        Me.ExcelFileTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExcelFileTextBox.Size = New System.Drawing.Size(567, 23)
        Me.ExcelFileTextBox.TabIndex = 3
        '
        'ExcelFileBrowseButton
        '
        Me.ExcelFileBrowseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcelFileBrowseButton.AutoSize = True
        Me.ExcelFileBrowseButton.Location = New System.Drawing.Point(687, 90)
        Me.ExcelFileBrowseButton.Name = "ExcelFileBrowseButton"
        Me.ExcelFileBrowseButton.Size = New System.Drawing.Size(64, 25)
        Me.ExcelFileBrowseButton.TabIndex = 4
        Me.ExcelFileBrowseButton.Text = "Browse..."
        Me.ExcelFileBrowseButton.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(303, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Data columns should be arranged in the following order:"
        '
        'LabelDate
        '
        Me.LabelDate.AutoSize = True
        Me.LabelDate.Location = New System.Drawing.Point(1, 125)
        Me.LabelDate.Name = "LabelDate"
        Me.LabelDate.Size = New System.Drawing.Size(108, 30)
        Me.LabelDate.TabIndex = 5
        Me.LabelDate.Text = "Excel Range" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(WITHOUT header)"
        '
        'ExcelRangeTextBox
        '
        Me.ExcelRangeTextBox.AcceptsReturn = True
        Me.ExcelRangeTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcelRangeTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.ExcelRangeTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ExcelRangeTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ExcelRangeTextBox.Location = New System.Drawing.Point(114, 122)
        Me.ExcelRangeTextBox.MaxLength = 0
        Me.ExcelRangeTextBox.Name = "ExcelRangeTextBox"
        Me.ExcelRangeTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExcelRangeTextBox.Size = New System.Drawing.Size(567, 23)
        Me.ExcelRangeTextBox.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.ExcelRangeTextBox, "Do NOT include headers. Named ranges and sheet names ")
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(774, 62)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'LoadProductionTableFromExcel
        '
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(774, 681)
        Me.Controls.Add(Me.ExcelFileGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.MinimumSize = New System.Drawing.Size(790, 720)
        Me.Name = "LoadProductionTableFromExcel"
        Me.ShowInTaskbar = False
        Me.Text = "Load Production Table From Excel"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.ExcelFileGroupBox, 0)
        Me.sourceUnitsFrame.ResumeLayout(False)
        Me.sourceUnitsFrame.PerformLayout()
        Me.TypeOfDataFrame.ResumeLayout(False)
        Me.TypeOfDataFrame.PerformLayout()
        Me.ProfilesFormatGroupBox.ResumeLayout(False)
        Me.ProfilesFormatGroupBox.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExcelFileGroupBox.ResumeLayout(False)
        Me.ExcelFileGroupBox.PerformLayout()
        CType(Me.dgvColumnHeaders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ExcelFileGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SelectRangeButton As System.Windows.Forms.Button
    Friend WithEvents dgvColumnHeaders As Windows.Forms.DataGridView
    Public WithEvents LabelWorkbook As Windows.Forms.Label
    Public WithEvents ExcelFileTextBox As Windows.Forms.TextBox
    Public WithEvents ExcelFileBrowseButton As Windows.Forms.Button
    Public WithEvents Label4 As Windows.Forms.Label
    Public WithEvents LabelDate As Windows.Forms.Label
    Public WithEvents ExcelRangeTextBox As Windows.Forms.TextBox
    Public WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents ToolTip1 As Windows.Forms.ToolTip
    Friend WithEvents Column1 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As Windows.Forms.DataGridViewTextBoxColumn
End Class
