<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OpenRunExplorer
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DBTypeToOpenComboBox = New System.Windows.Forms.ComboBox()
        Me.OpenRunEvvezoBrowser = New FUTURES.GUI.EvvezoBrowser()
        Me.ChangeDatabaseButton = New System.Windows.Forms.Button()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(402, 285)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(169, 38)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.AutoSize = True
        Me.OK_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.OK_Button.Location = New System.Drawing.Point(7, 7)
        Me.OK_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(70, 24)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancel_Button.Location = New System.Drawing.Point(91, 7)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(2)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(70, 24)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(149, 269)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(73, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Files of type:"
        '
        'DBTypeToOpenComboBox
        '
        Me.DBTypeToOpenComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DBTypeToOpenComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DBTypeToOpenComboBox.FormattingEnabled = True
        Me.DBTypeToOpenComboBox.Location = New System.Drawing.Point(218, 266)
        Me.DBTypeToOpenComboBox.Margin = New System.Windows.Forms.Padding(2)
        Me.DBTypeToOpenComboBox.Name = "DBTypeToOpenComboBox"
        Me.DBTypeToOpenComboBox.Size = New System.Drawing.Size(351, 23)
        Me.DBTypeToOpenComboBox.TabIndex = 3
        '
        'OpenRunEvvezoBrowser
        '
        Me.OpenRunEvvezoBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpenRunEvvezoBrowser.BrowserRole = ftBrowserRoles.ftExplore
        Me.OpenRunEvvezoBrowser.DatabaseAddress = Nothing
        Me.OpenRunEvvezoBrowser.Location = New System.Drawing.Point(15, 13)
        Me.OpenRunEvvezoBrowser.Margin = New System.Windows.Forms.Padding(2)
        Me.OpenRunEvvezoBrowser.Name = "OpenRunEvvezoBrowser"
        Me.OpenRunEvvezoBrowser.Size = New System.Drawing.Size(554, 248)
        Me.OpenRunEvvezoBrowser.TabIndex = 1
        '
        'ChangeDatabaseButton
        '
        Me.ChangeDatabaseButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChangeDatabaseButton.Location = New System.Drawing.Point(12, 293)
        Me.ChangeDatabaseButton.Name = "ChangeDatabaseButton"
        Me.ChangeDatabaseButton.Size = New System.Drawing.Size(118, 23)
        Me.ChangeDatabaseButton.TabIndex = 4
        Me.ChangeDatabaseButton.Text = "Change Database"
        Me.ChangeDatabaseButton.UseVisualStyleBackColor = True
        '
        'OpenRunExplorer
        '
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(581, 322)
        Me.Controls.Add(Me.ChangeDatabaseButton)
        Me.Controls.Add(Me.DBTypeToOpenComboBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OpenRunEvvezoBrowser)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(459, 186)
        Me.Name = "OpenRunExplorer"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "OpenRunExplorer"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents OpenRunEvvezoBrowser As EvvezoBrowser
    Friend WithEvents Label1 As Label
    Friend WithEvents DBTypeToOpenComboBox As ComboBox
    Friend WithEvents ChangeDatabaseButton As Button
End Class
