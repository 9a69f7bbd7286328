<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStandardProjects
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.SelectionListingsListBox = New System.Windows.Forms.ListBox
        Me.ProjectsListBox = New System.Windows.Forms.ListBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.ApplyToProjectGroupsOption = New System.Windows.Forms.RadioButton
        Me.ApplyToProjectsOption = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(172, 221)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.AutoSize = True
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'SelectionListingsListBox
        '
        Me.SelectionListingsListBox.DisplayMember = "Name"
        Me.SelectionListingsListBox.FormattingEnabled = True
        Me.SelectionListingsListBox.HorizontalScrollbar = True
        Me.SelectionListingsListBox.Location = New System.Drawing.Point(20, 25)
        Me.SelectionListingsListBox.Name = "SelectionListingsListBox"
        Me.SelectionListingsListBox.Size = New System.Drawing.Size(222, 160)
        Me.SelectionListingsListBox.Sorted = True
        Me.SelectionListingsListBox.TabIndex = 1
        '
        'ProjectsListBox
        '
        Me.ProjectsListBox.FormattingEnabled = True
        Me.ProjectsListBox.HorizontalScrollbar = True
        Me.ProjectsListBox.Location = New System.Drawing.Point(248, 25)
        Me.ProjectsListBox.Name = "ProjectsListBox"
        Me.ProjectsListBox.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ProjectsListBox.Size = New System.Drawing.Size(222, 160)
        Me.ProjectsListBox.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Resource System Definition"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(245, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(165, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = " Constituent Resource Categories"
        '
        'ApplyToProjectGroupsOption
        '
        Me.ApplyToProjectGroupsOption.AutoSize = True
        Me.ApplyToProjectGroupsOption.Location = New System.Drawing.Point(20, 191)
        Me.ApplyToProjectGroupsOption.Name = "ApplyToProjectGroupsOption"
        Me.ApplyToProjectGroupsOption.Size = New System.Drawing.Size(140, 17)
        Me.ApplyToProjectGroupsOption.TabIndex = 4
        Me.ApplyToProjectGroupsOption.TabStop = True
        Me.ApplyToProjectGroupsOption.Text = "Apply To Project Groups"
        Me.ApplyToProjectGroupsOption.UseVisualStyleBackColor = True
        '
        'ApplyToProjectsOption
        '
        Me.ApplyToProjectsOption.AutoSize = True
        Me.ApplyToProjectsOption.Location = New System.Drawing.Point(20, 214)
        Me.ApplyToProjectsOption.Name = "ApplyToProjectsOption"
        Me.ApplyToProjectsOption.Size = New System.Drawing.Size(108, 17)
        Me.ApplyToProjectsOption.TabIndex = 5
        Me.ApplyToProjectsOption.TabStop = True
        Me.ApplyToProjectsOption.Text = "Apply To Projects"
        Me.ApplyToProjectsOption.UseVisualStyleBackColor = True
        '
        'frmStandardProjects
        '
        Me.ClientSize = New System.Drawing.Size(491, 262)
        Me.Controls.Add(Me.ApplyToProjectsOption)
        Me.Controls.Add(Me.ApplyToProjectGroupsOption)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ProjectsListBox)
        Me.Controls.Add(Me.SelectionListingsListBox)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStandardProjects"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pre-defined Resource Categories"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents SelectionListingsListBox As System.Windows.Forms.ListBox
    Friend WithEvents ProjectsListBox As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ApplyToProjectGroupsOption As System.Windows.Forms.RadioButton
    Friend WithEvents ApplyToProjectsOption As System.Windows.Forms.RadioButton
End Class
