Partial Class AdjustableTableBehaviorForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents AdjustingOilRate_LiqRateFixed_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AdjustingOilRate_BswFixed_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents AdjustingLiquidRate_OilRateFixed_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AdjustingLiquidRate_BswFixed_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents AdjustingBSW_LiqRateFixed_RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AdjustingBSW_OilRateFixed_RadioButton As System.Windows.Forms.RadioButton
    Public WithEvents Label2 As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdjustableTableBehaviorForm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.AdjustingOilRate_LiqRateFixed_RadioButton = New System.Windows.Forms.RadioButton()
        Me.AdjustingOilRate_BswFixed_RadioButton = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton = New System.Windows.Forms.RadioButton()
        Me.AdjustingLiquidRate_BswFixed_RadioButton = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.AdjustingBSW_LiqRateFixed_RadioButton = New System.Windows.Forms.RadioButton()
        Me.AdjustingBSW_OilRateFixed_RadioButton = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CloseButton.AutoSize = True
        Me.CloseButton.Location = New System.Drawing.Point(137, 455)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 25)
        Me.CloseButton.TabIndex = 7
        Me.CloseButton.Text = "Close"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(324, 136)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSize = True
        Me.GroupBox1.Controls.Add(Me.AdjustingOilRate_LiqRateFixed_RadioButton)
        Me.GroupBox1.Controls.Add(Me.AdjustingOilRate_BswFixed_RadioButton)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 150)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(324, 88)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "When Adjusting Oil Rate"
        '
        'AdjustingOilRate_LiqRateFixed_RadioButton
        '
        Me.AdjustingOilRate_LiqRateFixed_RadioButton.AutoSize = True
        Me.AdjustingOilRate_LiqRateFixed_RadioButton.Location = New System.Drawing.Point(6, 47)
        Me.AdjustingOilRate_LiqRateFixed_RadioButton.Name = "AdjustingOilRate_LiqRateFixed_RadioButton"
        Me.AdjustingOilRate_LiqRateFixed_RadioButton.Size = New System.Drawing.Size(142, 19)
        Me.AdjustingOilRate_LiqRateFixed_RadioButton.TabIndex = 1
        Me.AdjustingOilRate_LiqRateFixed_RadioButton.TabStop = True
        Me.AdjustingOilRate_LiqRateFixed_RadioButton.Text = "Keep Liquid Rate fixed"
        '
        'AdjustingOilRate_BswFixed_RadioButton
        '
        Me.AdjustingOilRate_BswFixed_RadioButton.AutoSize = True
        Me.AdjustingOilRate_BswFixed_RadioButton.Location = New System.Drawing.Point(6, 22)
        Me.AdjustingOilRate_BswFixed_RadioButton.Name = "AdjustingOilRate_BswFixed_RadioButton"
        Me.AdjustingOilRate_BswFixed_RadioButton.Size = New System.Drawing.Size(171, 19)
        Me.AdjustingOilRate_BswFixed_RadioButton.TabIndex = 0
        Me.AdjustingOilRate_BswFixed_RadioButton.TabStop = True
        Me.AdjustingOilRate_BswFixed_RadioButton.Text = "Keep Water-Cut, WOR fixed"
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSize = True
        Me.GroupBox2.Controls.Add(Me.AdjustingLiquidRate_OilRateFixed_RadioButton)
        Me.GroupBox2.Controls.Add(Me.AdjustingLiquidRate_BswFixed_RadioButton)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 250)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(324, 88)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "When Adjusting Liquid Rate"
        '
        'AdjustingLiquidRate_OilRateFixed_RadioButton
        '
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton.AutoSize = True
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton.Location = New System.Drawing.Point(6, 47)
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton.Name = "AdjustingLiquidRate_OilRateFixed_RadioButton"
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton.Size = New System.Drawing.Size(124, 19)
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton.TabIndex = 1
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton.TabStop = True
        Me.AdjustingLiquidRate_OilRateFixed_RadioButton.Text = "Keep Oil Rate fixed"
        '
        'AdjustingLiquidRate_BswFixed_RadioButton
        '
        Me.AdjustingLiquidRate_BswFixed_RadioButton.AutoSize = True
        Me.AdjustingLiquidRate_BswFixed_RadioButton.Location = New System.Drawing.Point(6, 22)
        Me.AdjustingLiquidRate_BswFixed_RadioButton.Name = "AdjustingLiquidRate_BswFixed_RadioButton"
        Me.AdjustingLiquidRate_BswFixed_RadioButton.Size = New System.Drawing.Size(171, 19)
        Me.AdjustingLiquidRate_BswFixed_RadioButton.TabIndex = 0
        Me.AdjustingLiquidRate_BswFixed_RadioButton.TabStop = True
        Me.AdjustingLiquidRate_BswFixed_RadioButton.Text = "Keep Water-Cut, WOR fixed"
        '
        'GroupBox3
        '
        Me.GroupBox3.AutoSize = True
        Me.GroupBox3.Controls.Add(Me.AdjustingBSW_LiqRateFixed_RadioButton)
        Me.GroupBox3.Controls.Add(Me.AdjustingBSW_OilRateFixed_RadioButton)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 350)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(324, 88)
        Me.GroupBox3.TabIndex = 10
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "When Adjusting Water-Cut, WOR"
        '
        'AdjustingBSW_LiqRateFixed_RadioButton
        '
        Me.AdjustingBSW_LiqRateFixed_RadioButton.AutoSize = True
        Me.AdjustingBSW_LiqRateFixed_RadioButton.Location = New System.Drawing.Point(6, 47)
        Me.AdjustingBSW_LiqRateFixed_RadioButton.Name = "AdjustingBSW_LiqRateFixed_RadioButton"
        Me.AdjustingBSW_LiqRateFixed_RadioButton.Size = New System.Drawing.Size(142, 19)
        Me.AdjustingBSW_LiqRateFixed_RadioButton.TabIndex = 1
        Me.AdjustingBSW_LiqRateFixed_RadioButton.TabStop = True
        Me.AdjustingBSW_LiqRateFixed_RadioButton.Text = "Keep Liquid Rate fixed"
        '
        'AdjustingBSW_OilRateFixed_RadioButton
        '
        Me.AdjustingBSW_OilRateFixed_RadioButton.AutoSize = True
        Me.AdjustingBSW_OilRateFixed_RadioButton.Location = New System.Drawing.Point(6, 22)
        Me.AdjustingBSW_OilRateFixed_RadioButton.Name = "AdjustingBSW_OilRateFixed_RadioButton"
        Me.AdjustingBSW_OilRateFixed_RadioButton.Size = New System.Drawing.Size(124, 19)
        Me.AdjustingBSW_OilRateFixed_RadioButton.TabIndex = 0
        Me.AdjustingBSW_OilRateFixed_RadioButton.TabStop = True
        Me.AdjustingBSW_OilRateFixed_RadioButton.Text = "Keep Oil Rate fixed"
        '
        'AdjustableTableBehaviorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(348, 492)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "AdjustableTableBehaviorForm"
        Me.Text = "Adjustable Table Behavior"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
