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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        TableLayoutPanel1 = New Windows.Forms.TableLayoutPanel
        OK_Button = New Windows.Forms.Button
        Cancel_Button = New Windows.Forms.Button
        Label1 = New Windows.Forms.Label
        DBTypeToOpenComboBox = New Windows.Forms.ComboBox
        OpenRunEvvezoBrowser = New EvvezoBrowser

        TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        TableLayoutPanel1.Anchor = CType((Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Right), Windows.Forms.AnchorStyles)
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New Windows.Forms.ColumnStyle(Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.ColumnStyles.Add(New Windows.Forms.ColumnStyle(Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Controls.Add(OK_Button, 0, 0)
        TableLayoutPanel1.Controls.Add(Cancel_Button, 1, 0)
        TableLayoutPanel1.Location = New Drawing.Point(402, 285)
        TableLayoutPanel1.Margin = New Windows.Forms.Padding(2)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New Windows.Forms.RowStyle(Windows.Forms.SizeType.Percent, 50.0!))
        TableLayoutPanel1.Size = New Drawing.Size(169, 38)
        TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        OK_Button.Anchor = Windows.Forms.AnchorStyles.None
        OK_Button.AutoSize = True
        OK_Button.FlatStyle = Windows.Forms.FlatStyle.System
        OK_Button.Location = New Drawing.Point(7, 7)
        OK_Button.Margin = New Windows.Forms.Padding(2)
        OK_Button.Name = "OK_Button"
        OK_Button.Size = New Drawing.Size(70, 24)
        OK_Button.TabIndex = 0
        OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Cancel_Button.Anchor = Windows.Forms.AnchorStyles.None
        Cancel_Button.AutoSize = True
        Cancel_Button.DialogResult = Windows.Forms.DialogResult.Cancel
        Cancel_Button.FlatStyle = Windows.Forms.FlatStyle.System
        Cancel_Button.Location = New Drawing.Point(91, 7)
        Cancel_Button.Margin = New Windows.Forms.Padding(2)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New Drawing.Size(70, 24)
        Cancel_Button.TabIndex = 1
        Cancel_Button.Text = "Cancel"
        '
        'Label1
        '
        Label1.Anchor = Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Right
        Label1.AutoSize = True
        Label1.Location = New Drawing.Point(149, 269)
        Label1.Margin = New Windows.Forms.Padding(2, 0, 2, 0)
        Label1.Name = "Label1"
        Label1.Size = New Drawing.Size(66, 13)
        Label1.TabIndex = 2
        Label1.Text = "Files of type:"
        '
        'DBTypeToOpenComboBox
        '
        DBTypeToOpenComboBox.Anchor = Windows.Forms.AnchorStyles.Bottom Or Windows.Forms.AnchorStyles.Right
        DBTypeToOpenComboBox.DropDownStyle = Windows.Forms.ComboBoxStyle.DropDownList
        DBTypeToOpenComboBox.FormattingEnabled = True
        DBTypeToOpenComboBox.Location = New Drawing.Point(218, 266)
        DBTypeToOpenComboBox.Margin = New Windows.Forms.Padding(2)
        DBTypeToOpenComboBox.Name = "DBTypeToOpenComboBox"
        DBTypeToOpenComboBox.Size = New Drawing.Size(351, 21)
        DBTypeToOpenComboBox.TabIndex = 3
        '
        'OpenRunEvvezoBrowser
        '
        OpenRunEvvezoBrowser.Anchor = CType((((Windows.Forms.AnchorStyles.Top Or Windows.Forms.AnchorStyles.Bottom) _
                    Or Windows.Forms.AnchorStyles.Left) _
                    Or Windows.Forms.AnchorStyles.Right), Windows.Forms.AnchorStyles)
        OpenRunEvvezoBrowser.BrowserRole = ftBrowserRoles.ftExplore
        OpenRunEvvezoBrowser.DatabaseAddress = Nothing
        OpenRunEvvezoBrowser.Location = New Drawing.Point(15, 13)
        OpenRunEvvezoBrowser.Margin = New Windows.Forms.Padding(2)
        OpenRunEvvezoBrowser.Name = "OpenRunEvvezoBrowser"
        OpenRunEvvezoBrowser.Size = New Drawing.Size(554, 248)
        OpenRunEvvezoBrowser.TabIndex = 1
        '
        'OpenRunExplorer
        '
        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
        Me.ClientSize = New Drawing.Size(581, 322)
        Me.Controls.Add(DBTypeToOpenComboBox)
        Me.Controls.Add(Label1)
        Me.Controls.Add(OpenRunEvvezoBrowser)
        Me.Controls.Add(TableLayoutPanel1)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
        Me.Margin = New Windows.Forms.Padding(2)
        Me.MinimizeBox = False
        Me.MinimumSize = New Drawing.Size(459, 186)
        Me.Name = "OpenRunExplorer"
        Me.ShowInTaskbar = False
        Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "OpenRunExplorer"

        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
