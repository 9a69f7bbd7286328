<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucDateIntervalStep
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.lablTimedefTitle = New System.Windows.Forms.Label()
        Me.dgvTimeStepCollection = New System.Windows.Forms.DataGridView()
        Me.StartDate = New FUTURES.GUI.DataGridViewCalendarColumn()
        Me.EndDate = New FUTURES.GUI.DataGridViewCalendarColumn()
        Me.SamplingPeriod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TimeUnit = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.CalcFrequency = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgvTimeStepCollection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lablTimedefTitle
        '
        Me.lablTimedefTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lablTimedefTitle.Location = New System.Drawing.Point(0, 0)
        Me.lablTimedefTitle.Name = "lablTimedefTitle"
        Me.lablTimedefTitle.Size = New System.Drawing.Size(495, 27)
        Me.lablTimedefTitle.TabIndex = 1
        Me.lablTimedefTitle.Text = "Timestep definition"
        Me.lablTimedefTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'dgvTimeStepCollection
        '
        Me.dgvTimeStepCollection.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvTimeStepCollection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTimeStepCollection.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.StartDate, Me.EndDate, Me.SamplingPeriod, Me.TimeUnit, Me.CalcFrequency})
        Me.dgvTimeStepCollection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTimeStepCollection.Location = New System.Drawing.Point(0, 27)
        Me.dgvTimeStepCollection.Name = "dgvTimeStepCollection"
        Me.dgvTimeStepCollection.RowHeadersWidth = 30
        Me.dgvTimeStepCollection.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTimeStepCollection.Size = New System.Drawing.Size(495, 112)
        Me.dgvTimeStepCollection.TabIndex = 0
        '
        'StartDate
        '
        Me.StartDate.DefaultCellStyle = DataGridViewCellStyle2
        Me.StartDate.HeaderText = "Start date"
        Me.StartDate.Name = "StartDate"
        '
        'EndDate
        '
        Me.EndDate.DefaultCellStyle = DataGridViewCellStyle3
        Me.EndDate.HeaderText = "End date"
        Me.EndDate.Name = "EndDate"
        '
        'SamplingPeriod
        '
        Me.SamplingPeriod.DefaultCellStyle = DataGridViewCellStyle4
        Me.SamplingPeriod.HeaderText = "Report step length"
        Me.SamplingPeriod.Name = "SamplingPeriod"
        '
        'TimeUnit
        '
        Me.TimeUnit.DefaultCellStyle = DataGridViewCellStyle5
        Me.TimeUnit.HeaderText = "Time unit"
        Me.TimeUnit.Items.AddRange(New Object() {"Year", "Month", "Day"})
        Me.TimeUnit.Name = "TimeUnit"
        '
        'CalcFrequency
        '
        Me.CalcFrequency.DefaultCellStyle = DataGridViewCellStyle6
        Me.CalcFrequency.HeaderText = "Calc. steps per report step"
        Me.CalcFrequency.Name = "CalcFrequency"
        '
        'ucDateIntervalStep
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.dgvTimeStepCollection)
        Me.Controls.Add(Me.lablTimedefTitle)
        Me.Name = "ucDateIntervalStep"
        Me.Size = New System.Drawing.Size(495, 139)
        CType(Me.dgvTimeStepCollection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvTimeStepCollection As DataGridView
    Private WithEvents lablTimedefTitle As Label
    Friend WithEvents StartDate As DataGridViewCalendarColumn
    Friend WithEvents EndDate As DataGridViewCalendarColumn
    Friend WithEvents SamplingPeriod As DataGridViewTextBoxColumn
    Friend WithEvents TimeUnit As DataGridViewComboBoxColumn
    Friend WithEvents CalcFrequency As DataGridViewTextBoxColumn
End Class
