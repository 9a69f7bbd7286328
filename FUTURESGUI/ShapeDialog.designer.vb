<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShapeDialog
    Inherits FutureBaseModalForm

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
        Me.FUTUREShapesToolBar = New MindFusion.Diagramming.WinForms.ShapeToolBar()
        Me.AllShapesToolBar = New MindFusion.Diagramming.WinForms.ShapeToolBar()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 1221)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(960, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Right
        Me.OK_Button.Location = New System.Drawing.Point(410, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Select"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Left
        Me.Cancel_Button.Location = New System.Drawing.Point(483, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'FUTUREShapesToolBar
        '
        Me.FUTUREShapesToolBar.ButtonImageSize = New System.Drawing.Size(50, 50)
        Me.FUTUREShapesToolBar.CanOverflow = False
        Me.FUTUREShapesToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.FUTUREShapesToolBar.ImageScalingSize = New System.Drawing.Size(50, 50)
        Me.FUTUREShapesToolBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.FUTUREShapesToolBar.Location = New System.Drawing.Point(0, 0)
        Me.FUTUREShapesToolBar.Name = "FUTUREShapesToolBar"
        Me.FUTUREShapesToolBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.FUTUREShapesToolBar.ShapeFillColor = System.Drawing.Color.Empty
        Me.FUTUREShapesToolBar.Shapes = Nothing
        Me.FUTUREShapesToolBar.ShowText = True
        Me.FUTUREShapesToolBar.Size = New System.Drawing.Size(960, 1026)
        Me.FUTUREShapesToolBar.TabIndex = 1
        '
        'AllShapesToolBar
        '
        Me.AllShapesToolBar.ButtonImageSize = New System.Drawing.Size(32, 32)
        Me.AllShapesToolBar.CanOverflow = False
        Me.AllShapesToolBar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.AllShapesToolBar.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.AllShapesToolBar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.AllShapesToolBar.Location = New System.Drawing.Point(0, 1026)
        Me.AllShapesToolBar.Name = "AllShapesToolBar"
        Me.AllShapesToolBar.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.AllShapesToolBar.ShapeFillColor = System.Drawing.Color.Empty
        Me.AllShapesToolBar.Shapes = Nothing
        Me.AllShapesToolBar.Size = New System.Drawing.Size(960, 195)
        Me.AllShapesToolBar.TabIndex = 2
        '
        'ShapeDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(977, 458)
        Me.Controls.Add(Me.AllShapesToolBar)
        Me.Controls.Add(Me.FUTUREShapesToolBar)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ShapeDialog"
        Me.Text = "Select Shape To Use"
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents FUTUREShapesToolBar As MindFusion.Diagramming.WinForms.ShapeToolBar
    Friend WithEvents AllShapesToolBar As MindFusion.Diagramming.WinForms.ShapeToolBar

End Class
