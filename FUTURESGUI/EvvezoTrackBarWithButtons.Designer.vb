<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class EvvezoTrackBarWithButtons
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.DownButton = New System.Windows.Forms.Button()
        Me.UpButton = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TrackBar1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DownButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.UpButton, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(212, 32)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TrackBar1
        '
        Me.TrackBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrackBar1.Location = New System.Drawing.Point(34, 3)
        Me.TrackBar1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 0)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(144, 29)
        Me.TrackBar1.TabIndex = 0
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.None
        '
        'DownButton
        '
        Me.DownButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DownButton.Location = New System.Drawing.Point(0, 0)
        Me.DownButton.Margin = New System.Windows.Forms.Padding(0)
        Me.DownButton.Name = "DownButton"
        Me.DownButton.Size = New System.Drawing.Size(32, 32)
        Me.DownButton.TabIndex = 1
        Me.DownButton.Text = "◀"
        Me.DownButton.UseVisualStyleBackColor = True
        '
        'UpButton
        '
        Me.UpButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UpButton.Location = New System.Drawing.Point(180, 0)
        Me.UpButton.Margin = New System.Windows.Forms.Padding(0)
        Me.UpButton.Name = "UpButton"
        Me.UpButton.Size = New System.Drawing.Size(32, 32)
        Me.UpButton.TabIndex = 2
        Me.UpButton.Text = "▶"
        Me.UpButton.UseVisualStyleBackColor = True
        '
        'EvvezoTrackBarWithButtons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "EvvezoTrackBarWithButtons"
        Me.Size = New System.Drawing.Size(212, 32)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TrackBar1 As TrackBar
    Friend WithEvents DownButton As Button
    Friend WithEvents UpButton As Button
End Class
