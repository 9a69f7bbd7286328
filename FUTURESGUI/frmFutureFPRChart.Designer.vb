<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmFutureFPRChart
    Inherits FUTURES.GUI.frmFutureBaseChart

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
        Me.ReferenceDateCheckBox = New System.Windows.Forms.CheckBox
        Me.ReferenceDateSelectionBox = New System.Windows.Forms.ComboBox
        Me.DateSelectionBox = New System.Windows.Forms.ComboBox
        Me.DisplayTimeCheckBox = New System.Windows.Forms.CheckBox
        Me.DateSelectionTrackBar = New FUTURES.GUI.EvvezoTrackBarWithButtons
        Me.ReferenceDateTrackBar = New FUTURES.GUI.EvvezoTrackBarWithButtons
        Me.DerivedFormsPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CommandExitWindow
        '
        Me.CommandExitWindow.Location = New System.Drawing.Point(343, 20)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(311, 8)
        '
        'SSTab1
        '
        Me.SSTab1.Size = New System.Drawing.Size(807, 246)
        '
        'DerivedFormsPanel
        '
        Me.DerivedFormsPanel.Controls.Add(Me.ReferenceDateTrackBar)
        Me.DerivedFormsPanel.Controls.Add(Me.DateSelectionTrackBar)
        Me.DerivedFormsPanel.Controls.Add(Me.DisplayTimeCheckBox)
        Me.DerivedFormsPanel.Controls.Add(Me.ReferenceDateCheckBox)
        Me.DerivedFormsPanel.Controls.Add(Me.ReferenceDateSelectionBox)
        Me.DerivedFormsPanel.Controls.Add(Me.DateSelectionBox)
        Me.DerivedFormsPanel.Location = New System.Drawing.Point(0, 271)
        Me.DerivedFormsPanel.Size = New System.Drawing.Size(807, 122)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.Label1, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.DateSelectionBox, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.ReferenceDateSelectionBox, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.ReferenceDateCheckBox, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.DisplayTimeCheckBox, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.DateSelectionTrackBar, 0)
        Me.DerivedFormsPanel.Controls.SetChildIndex(Me.ReferenceDateTrackBar, 0)
        '
        'ReferenceDateCheckBox
        '
        Me.ReferenceDateCheckBox.AutoSize = True
        Me.ReferenceDateCheckBox.Location = New System.Drawing.Point(11, 40)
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
        Me.ReferenceDateSelectionBox.Location = New System.Drawing.Point(11, 63)
        Me.ReferenceDateSelectionBox.Margin = New System.Windows.Forms.Padding(2)
        Me.ReferenceDateSelectionBox.Name = "ReferenceDateSelectionBox"
        Me.ReferenceDateSelectionBox.Size = New System.Drawing.Size(161, 23)
        Me.ReferenceDateSelectionBox.TabIndex = 23
        '
        'DateSelectionBox
        '
        Me.DateSelectionBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DateSelectionBox.FormattingEnabled = True
        Me.DateSelectionBox.Location = New System.Drawing.Point(11, 9)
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
        Me.DisplayTimeCheckBox.Size = New System.Drawing.Size(144, 19)
        Me.DisplayTimeCheckBox.TabIndex = 28
        Me.DisplayTimeCheckBox.Text = "Display Date and Time"
        Me.DisplayTimeCheckBox.UseVisualStyleBackColor = True
        '
        'DateSelectionTrackBar
        '
        Me.DateSelectionTrackBar.largeChange = 5
        Me.DateSelectionTrackBar.Location = New System.Drawing.Point(176, 5)
        Me.DateSelectionTrackBar.Margin = New System.Windows.Forms.Padding(0)
        Me.DateSelectionTrackBar.Maximum = 10
        Me.DateSelectionTrackBar.MaximumSize = New System.Drawing.Size(32767, 32)
        Me.DateSelectionTrackBar.Minimum = 0
        Me.DateSelectionTrackBar.MinimumSize = New System.Drawing.Size(100, 32)
        Me.DateSelectionTrackBar.Name = "DateSelectionTrackBar"
        Me.DateSelectionTrackBar.Size = New System.Drawing.Size(149, 32)
        Me.DateSelectionTrackBar.SmallChange = 1
        Me.DateSelectionTrackBar.TabIndex = 29
        Me.DateSelectionTrackBar.Value = 0
        '
        'ReferenceDateTrackBar
        '
        Me.ReferenceDateTrackBar.largeChange = 5
        Me.ReferenceDateTrackBar.Location = New System.Drawing.Point(176, 59)
        Me.ReferenceDateTrackBar.Margin = New System.Windows.Forms.Padding(0)
        Me.ReferenceDateTrackBar.Maximum = 10
        Me.ReferenceDateTrackBar.MaximumSize = New System.Drawing.Size(32767, 32)
        Me.ReferenceDateTrackBar.Minimum = 0
        Me.ReferenceDateTrackBar.MinimumSize = New System.Drawing.Size(100, 32)
        Me.ReferenceDateTrackBar.Name = "ReferenceDateTrackBar"
        Me.ReferenceDateTrackBar.Size = New System.Drawing.Size(149, 32)
        Me.ReferenceDateTrackBar.SmallChange = 1
        Me.ReferenceDateTrackBar.TabIndex = 30
        Me.ReferenceDateTrackBar.Value = 0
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
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ReferenceDateCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ReferenceDateSelectionBox As System.Windows.Forms.ComboBox
    Friend WithEvents DateSelectionBox As System.Windows.Forms.ComboBox
    Friend WithEvents DisplayTimeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ReferenceDateTrackBar As FUTURES.GUI.EvvezoTrackBarWithButtons
    Friend WithEvents DateSelectionTrackBar As FUTURES.GUI.EvvezoTrackBarWithButtons
End Class
