<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectNodeForm
    Inherits SelectEntityForm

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
        Me.FilterGroupBox = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.currentNetworkOption = New System.Windows.Forms.RadioButton()
        Me.listAllOption = New System.Windows.Forms.RadioButton()
        Me.FilterGroupBox.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ParentControlsPanel
        '
        Me.ParentControlsPanel.Location = New System.Drawing.Point(0, 74)
        Me.ParentControlsPanel.Size = New System.Drawing.Size(288, 227)
        '
        'FilterGroupBox
        '
        Me.FilterGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterGroupBox.Controls.Add(Me.TableLayoutPanel2)
        Me.FilterGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.FilterGroupBox.Name = "FilterGroupBox"
        Me.FilterGroupBox.Size = New System.Drawing.Size(282, 68)
        Me.FilterGroupBox.TabIndex = 1
        Me.FilterGroupBox.TabStop = False
        Me.FilterGroupBox.Text = "Filter Nodes"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.currentNetworkOption, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.listAllOption, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 19)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(276, 46)
        Me.TableLayoutPanel2.TabIndex = 5
        '
        'currentNetworkOption
        '
        Me.currentNetworkOption.AutoEllipsis = True
        Me.currentNetworkOption.Checked = True
        Me.currentNetworkOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.currentNetworkOption.Location = New System.Drawing.Point(3, 3)
        Me.currentNetworkOption.Name = "currentNetworkOption"
        Me.currentNetworkOption.Size = New System.Drawing.Size(270, 17)
        Me.currentNetworkOption.TabIndex = 0
        Me.currentNetworkOption.TabStop = True
        Me.currentNetworkOption.Text = "Current Network"
        '
        'listAllOption
        '
        Me.listAllOption.AutoSize = True
        Me.listAllOption.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listAllOption.Location = New System.Drawing.Point(3, 26)
        Me.listAllOption.Name = "listAllOption"
        Me.listAllOption.Size = New System.Drawing.Size(270, 17)
        Me.listAllOption.TabIndex = 2
        Me.listAllOption.Text = "List All"
        '
        'SelectNodeForm
        '
        Me.ClientSize = New System.Drawing.Size(288, 313)
        Me.Controls.Add(Me.FilterGroupBox)
        Me.Name = "SelectNodeForm"
        Me.Text = "Select Nodes To Edit"
        Me.Controls.SetChildIndex(Me.ParentControlsPanel, 0)
        Me.Controls.SetChildIndex(Me.FilterGroupBox, 0)
        Me.FilterGroupBox.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FilterGroupBox As GroupBox
    Friend WithEvents listAllOption As RadioButton
    Friend WithEvents currentNetworkOption As RadioButton
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
End Class
