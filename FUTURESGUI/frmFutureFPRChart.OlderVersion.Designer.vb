<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFutureFPRChart
    Inherits frmFutureBaseChart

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.referenceDateTrackBar = New System.Windows.Forms.TrackBar()
        Me.DateSelectionTrackBar = New System.Windows.Forms.TrackBar()
        Me.ReferenceDateCheckBox = New System.Windows.Forms.CheckBox()
        Me.ReferenceDateSelectionBox = New System.Windows.Forms.ComboBox()
        Me.DateSelectionBox = New System.Windows.Forms.ComboBox()
        Me.DisplayTimeCheckBox = New System.Windows.Forms.CheckBox()
        Me.DerivedFormsPanel.SuspendLayout()
        CType(Me.referenceDateTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DateSelectionTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CommandExitWindow
        '
        Me.CommandExitWindow.Location = New System.Drawing.Point(343, 20)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(376, 8)
        '
        'SSTab1
        '
        Me.SSTab1.Size = New System.Drawing.Size(807, 246)
        '
        'DerivedFormsPanel
        '
        Me.DerivedFormsPanel.Controls.Add(Me.DisplayTimeCheckBox)
        Me.DerivedFormsPanel.Controls.Add(Me.referenceDateTrackBar)
        Me.DerivedFormsPanel.Controls.Add(Me.DateSelectionTrackBar)
        Me.DerivedFormsPanel.Controls.Add(Me.ReferenceDateCheckBox)
        Me.DerivedFormsPanel.Controls.Add(Me.ReferenceDateSelectionBox)
        Me.DerivedFormsPanel.Controls.Add(Me.DateSelectionBox)
        Me.DerivedFormsPanel.Location = New System.Drawing.Point(0, 271)
        Me.DerivedFormsPanel.Size = New System.Drawing.Size(807, 122)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.Label1, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.DateSelectionBox, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.ReferenceDateSelectionBox, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.ReferenceDateCheckBox, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.DateSelectionTrackBar, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.referenceDateTrackBar, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.DisplayTimeCheckBox, 0)
        '
        'referenceDateTrackBar
        '
        Me.referenceDateTrackBar.Location = New System.Drawing.Point(176, 59)
        Me.referenceDateTrackBar.Margin = New System.Windows.Forms.Padding(2)
        Me.referenceDateTrackBar.Name = "referenceDateTrackBar"
        Me.referenceDateTrackBar.Size = New System.Drawing.Size(115, 45)
        Me.referenceDateTrackBar.TabIndex = 27
        '
        'DateSelectionTrackBar
        '
        Me.DateSelectionTrackBar.Location = New System.Drawing.Point(176, 5)
        Me.DateSelectionTrackBar.Margin = New System.Windows.Forms.Padding(2)
        Me.DateSelectionTrackBar.Name = "DateSelectionTrackBar"
        Me.DateSelectionTrackBar.Size = New System.Drawing.Size(115, 45)
        Me.DateSelectionTrackBar.TabIndex = 26
        '
        'ReferenceDateCheckBox
        '
        Me.ReferenceDateCheckBox.AutoSize = True
        Me.ReferenceDateCheckBox.Location = New System.Drawing.Point(11, 36)
        Me.ReferenceDateCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ReferenceDateCheckBox.Name = "ReferenceDateCheckBox"
        Me.ReferenceDateCheckBox.Size = New System.Drawing.Size(108, 19)
        Me.ReferenceDateCheckBox.TabIndex = 25
        Me.ReferenceDateCheckBox.Text = "Reference Date:"
        Me.ReferenceDateCheckBox.UseVisualStyleBackColor = True
        '
        'ReferenceDateSelectionBox
        '
        Me.ReferenceDateSelectionBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ReferenceDateSelectionBox.FormattingEnabled = True
        Me.ReferenceDateSelectionBox.Location = New System.Drawing.Point(11, 59)
        Me.ReferenceDateSelectionBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ReferenceDateSelectionBox.Name = "ReferenceDateSelectionBox"
        Me.ReferenceDateSelectionBox.Size = New System.Drawing.Size(161, 23)
        Me.ReferenceDateSelectionBox.TabIndex = 23
        '
        'DateSelectionBox
        '
        Me.DateSelectionBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DateSelectionBox.FormattingEnabled = True
        Me.DateSelectionBox.Location = New System.Drawing.Point(11, 5)
        Me.DateSelectionBox.Margin = New System.Windows.Forms.Padding(2)
        Me.DateSelectionBox.Name = "DateSelectionBox"
        Me.DateSelectionBox.Size = New System.Drawing.Size(161, 23)
        Me.DateSelectionBox.TabIndex = 24
        '
        'DisplayTimeCheckBox
        '
        Me.DisplayTimeCheckBox.AutoSize = True
        Me.DisplayTimeCheckBox.Location = New System.Drawing.Point(11, 98)
        Me.DisplayTimeCheckBox.Margin = New System.Windows.Forms.Padding(2)
        Me.DisplayTimeCheckBox.Name = "DisplayTimeCheckBox"
        Me.DisplayTimeCheckBox.Size = New System.Drawing.Size(143, 19)
        Me.DisplayTimeCheckBox.TabIndex = 28
        Me.DisplayTimeCheckBox.Text = "Display Date and Time"
        Me.DisplayTimeCheckBox.UseVisualStyleBackColor = True
        '
        'frmFutureFPRChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(807, 450)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "frmFutureFPRChart"
        Me.Text = "frmFutureFPRChart"
        Me.DerivedFormsPanel.ResumeLayout(False)
        Me.DerivedFormsPanel.PerformLayout()
        CType(Me.referenceDateTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DateSelectionTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
