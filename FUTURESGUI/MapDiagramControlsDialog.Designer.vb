<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MapDiagramControlsDialog
    Inherits FUTURES.GUI.FutureBaseModalForm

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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.DisplayGridCheckBox = New System.Windows.Forms.CheckBox()
        Me.ShowGridAsPointsRadioButton = New System.Windows.Forms.RadioButton()
        Me.ShowGridAsLinesRadioButton = New System.Windows.Forms.RadioButton()
        Me.VerticalGridSpacingTextBox = New System.Windows.Forms.TextBox()
        Me.HorizontalGridSpacingTextBox = New System.Windows.Forms.TextBox()
        Me.SnapToGridCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SetAsDefaultButton = New System.Windows.Forms.Button()
        Me.DisplayRulerCheckBox = New System.Windows.Forms.CheckBox()
        Me.AutoAlignToNodesCheckBox = New System.Windows.Forms.CheckBox()
        Me.MinSpacingLabel = New System.Windows.Forms.Label()
        Me.MinimumNodeSpacingTextBox = New System.Windows.Forms.TextBox()
        Me.PreventOverlapCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(108, 341)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 33)
        Me.TableLayoutPanel1.TabIndex = 11
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(4, 3)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(77, 27)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.Location = New System.Drawing.Point(89, 3)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(77, 27)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'DisplayGridCheckBox
        '
        Me.DisplayGridCheckBox.AutoSize = True
        Me.DisplayGridCheckBox.Location = New System.Drawing.Point(12, 37)
        Me.DisplayGridCheckBox.Name = "DisplayGridCheckBox"
        Me.DisplayGridCheckBox.Size = New System.Drawing.Size(88, 19)
        Me.DisplayGridCheckBox.TabIndex = 1
        Me.DisplayGridCheckBox.Text = "Display grid"
        Me.DisplayGridCheckBox.UseVisualStyleBackColor = True
        '
        'ShowGridAsPointsRadioButton
        '
        Me.ShowGridAsPointsRadioButton.AutoSize = True
        Me.ShowGridAsPointsRadioButton.Location = New System.Drawing.Point(29, 87)
        Me.ShowGridAsPointsRadioButton.Name = "ShowGridAsPointsRadioButton"
        Me.ShowGridAsPointsRadioButton.Size = New System.Drawing.Size(103, 19)
        Me.ShowGridAsPointsRadioButton.TabIndex = 3
        Me.ShowGridAsPointsRadioButton.TabStop = True
        Me.ShowGridAsPointsRadioButton.Text = "show as points"
        Me.ShowGridAsPointsRadioButton.UseVisualStyleBackColor = True
        '
        'ShowGridAsLinesRadioButton
        '
        Me.ShowGridAsLinesRadioButton.AutoSize = True
        Me.ShowGridAsLinesRadioButton.Location = New System.Drawing.Point(29, 62)
        Me.ShowGridAsLinesRadioButton.Name = "ShowGridAsLinesRadioButton"
        Me.ShowGridAsLinesRadioButton.Size = New System.Drawing.Size(94, 19)
        Me.ShowGridAsLinesRadioButton.TabIndex = 2
        Me.ShowGridAsLinesRadioButton.TabStop = True
        Me.ShowGridAsLinesRadioButton.Text = "show as lines"
        Me.ShowGridAsLinesRadioButton.UseVisualStyleBackColor = True
        '
        'VerticalGridSpacingTextBox
        '
        Me.VerticalGridSpacingTextBox.Location = New System.Drawing.Point(92, 45)
        Me.VerticalGridSpacingTextBox.Name = "VerticalGridSpacingTextBox"
        Me.VerticalGridSpacingTextBox.Size = New System.Drawing.Size(100, 23)
        Me.VerticalGridSpacingTextBox.TabIndex = 3
        '
        'HorizontalGridSpacingTextBox
        '
        Me.HorizontalGridSpacingTextBox.Location = New System.Drawing.Point(92, 16)
        Me.HorizontalGridSpacingTextBox.Name = "HorizontalGridSpacingTextBox"
        Me.HorizontalGridSpacingTextBox.Size = New System.Drawing.Size(100, 23)
        Me.HorizontalGridSpacingTextBox.TabIndex = 1
        '
        'SnapToGridCheckBox
        '
        Me.SnapToGridCheckBox.AutoSize = True
        Me.SnapToGridCheckBox.Location = New System.Drawing.Point(12, 222)
        Me.SnapToGridCheckBox.Name = "SnapToGridCheckBox"
        Me.SnapToGridCheckBox.Size = New System.Drawing.Size(90, 19)
        Me.SnapToGridCheckBox.TabIndex = 5
        Me.SnapToGridCheckBox.Text = "Snap to grid"
        Me.SnapToGridCheckBox.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Vertical (Y)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Horizontal (X)"
        '
        'SetAsDefaultButton
        '
        Me.SetAsDefaultButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SetAsDefaultButton.AutoSize = True
        Me.SetAsDefaultButton.Location = New System.Drawing.Point(12, 344)
        Me.SetAsDefaultButton.MinimumSize = New System.Drawing.Size(0, 27)
        Me.SetAsDefaultButton.Name = "SetAsDefaultButton"
        Me.SetAsDefaultButton.Size = New System.Drawing.Size(88, 27)
        Me.SetAsDefaultButton.TabIndex = 10
        Me.SetAsDefaultButton.Text = "Set as Default"
        Me.SetAsDefaultButton.UseVisualStyleBackColor = True
        '
        'DisplayRulerCheckBox
        '
        Me.DisplayRulerCheckBox.AutoSize = True
        Me.DisplayRulerCheckBox.Location = New System.Drawing.Point(12, 12)
        Me.DisplayRulerCheckBox.Name = "DisplayRulerCheckBox"
        Me.DisplayRulerCheckBox.Size = New System.Drawing.Size(147, 19)
        Me.DisplayRulerCheckBox.TabIndex = 0
        Me.DisplayRulerCheckBox.Text = "Display on-screen ruler"
        Me.DisplayRulerCheckBox.UseVisualStyleBackColor = True
        '
        'AutoAlignToNodesCheckBox
        '
        Me.AutoAlignToNodesCheckBox.AutoSize = True
        Me.AutoAlignToNodesCheckBox.Location = New System.Drawing.Point(12, 247)
        Me.AutoAlignToNodesCheckBox.Name = "AutoAlignToNodesCheckBox"
        Me.AutoAlignToNodesCheckBox.Size = New System.Drawing.Size(163, 19)
        Me.AutoAlignToNodesCheckBox.TabIndex = 6
        Me.AutoAlignToNodesCheckBox.Text = "Auto-align to other nodes"
        Me.AutoAlignToNodesCheckBox.UseVisualStyleBackColor = True
        '
        'MinSpacingLabel
        '
        Me.MinSpacingLabel.AutoSize = True
        Me.MinSpacingLabel.Location = New System.Drawing.Point(40, 300)
        Me.MinSpacingLabel.Name = "MinSpacingLabel"
        Me.MinSpacingLabel.Size = New System.Drawing.Size(134, 15)
        Me.MinSpacingLabel.TabIndex = 8
        Me.MinSpacingLabel.Text = "Minimum node spacing"
        '
        'MinimumNodeSpacingTextBox
        '
        Me.MinimumNodeSpacingTextBox.Location = New System.Drawing.Point(180, 297)
        Me.MinimumNodeSpacingTextBox.Name = "MinimumNodeSpacingTextBox"
        Me.MinimumNodeSpacingTextBox.Size = New System.Drawing.Size(100, 23)
        Me.MinimumNodeSpacingTextBox.TabIndex = 9
        '
        'PreventOverlapCheckBox
        '
        Me.PreventOverlapCheckBox.AutoSize = True
        Me.PreventOverlapCheckBox.Location = New System.Drawing.Point(12, 272)
        Me.PreventOverlapCheckBox.Name = "PreventOverlapCheckBox"
        Me.PreventOverlapCheckBox.Size = New System.Drawing.Size(196, 19)
        Me.PreventOverlapCheckBox.TabIndex = 7
        Me.PreventOverlapCheckBox.Text = "Prevent nodes from overlapping"
        Me.PreventOverlapCheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.HorizontalGridSpacingTextBox)
        Me.GroupBox1.Controls.Add(Me.VerticalGridSpacingTextBox)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(268, 84)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Grid spacing"
        '
        'MapDiagramControlsDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(292, 388)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DisplayGridCheckBox)
        Me.Controls.Add(Me.PreventOverlapCheckBox)
        Me.Controls.Add(Me.ShowGridAsPointsRadioButton)
        Me.Controls.Add(Me.MinimumNodeSpacingTextBox)
        Me.Controls.Add(Me.ShowGridAsLinesRadioButton)
        Me.Controls.Add(Me.MinSpacingLabel)
        Me.Controls.Add(Me.AutoAlignToNodesCheckBox)
        Me.Controls.Add(Me.DisplayRulerCheckBox)
        Me.Controls.Add(Me.SnapToGridCheckBox)
        Me.Controls.Add(Me.SetAsDefaultButton)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MapDiagramControlsDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Diagram Node Alignment"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents SnapToGridCheckBox As CheckBox
    Friend WithEvents VerticalGridSpacingTextBox As TextBox
    Friend WithEvents HorizontalGridSpacingTextBox As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents DisplayGridCheckBox As CheckBox
    Friend WithEvents ShowGridAsPointsRadioButton As RadioButton
    Friend WithEvents ShowGridAsLinesRadioButton As RadioButton
    Friend WithEvents SetAsDefaultButton As Button
    Friend WithEvents DisplayRulerCheckBox As CheckBox
    Friend WithEvents AutoAlignToNodesCheckBox As CheckBox
    Friend WithEvents MinSpacingLabel As Label
    Friend WithEvents MinimumNodeSpacingTextBox As TextBox
    Friend WithEvents PreventOverlapCheckBox As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
End Class
