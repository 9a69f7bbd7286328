Imports FUTURES.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class CreateEntitiesFromExcel
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Browse1 As System.Windows.Forms.Button
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents CommandButtonOK As System.Windows.Forms.Button
    Public WithEvents TextWorkbook As System.Windows.Forms.TextBox
    Public WithEvents LabelColumnContent As System.Windows.Forms.Label
    Public WithEvents LabelOverview As System.Windows.Forms.Label
    Friend WithEvents MainTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BottomTableLayoutPanel As System.Windows.Forms.TableLayoutPanel
    Public WithEvents DataBox As System.Windows.Forms.TextBox
    Public WithEvents LabelRange As System.Windows.Forms.Label
    Friend WithEvents SelectRangeButton As System.Windows.Forms.Button
    Public WithEvents LabelWorkbook As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateEntitiesFromExcel))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Browse1 = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.CommandButtonOK = New System.Windows.Forms.Button()
        Me.TextWorkbook = New System.Windows.Forms.TextBox()
        Me.LabelColumnContent = New System.Windows.Forms.Label()
        Me.LabelOverview = New System.Windows.Forms.Label()
        Me.LabelWorkbook = New System.Windows.Forms.Label()
        Me.MainTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.DataBox = New System.Windows.Forms.TextBox()
        Me.LabelRange = New System.Windows.Forms.Label()
        Me.SelectRangeButton = New System.Windows.Forms.Button()
        Me.BottomTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.MainTableLayoutPanel.SuspendLayout()
        Me.BottomTableLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Browse1
        '
        Me.Browse1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Browse1.AutoSize = True
        Me.Browse1.Location = New System.Drawing.Point(435, 69)
        Me.Browse1.Name = "Browse1"
        Me.Browse1.Size = New System.Drawing.Size(97, 25)
        Me.Browse1.TabIndex = 3
        Me.Browse1.Text = "Browse..."
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(270, 3)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(97, 25)
        Me.CancelButton_Renamed.TabIndex = 8
        Me.CancelButton_Renamed.Text = "Cancel"
        '
        'CommandButtonOK
        '
        Me.CommandButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandButtonOK.Location = New System.Drawing.Point(167, 3)
        Me.CommandButtonOK.Name = "CommandButtonOK"
        Me.CommandButtonOK.Size = New System.Drawing.Size(97, 25)
        Me.CommandButtonOK.TabIndex = 7
        Me.CommandButtonOK.Text = "OK"
        '
        'TextWorkbook
        '
        Me.TextWorkbook.AcceptsReturn = True
        Me.TextWorkbook.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTableLayoutPanel.SetColumnSpan(Me.TextWorkbook, 2)
        Me.TextWorkbook.Location = New System.Drawing.Point(165, 70)
        Me.TextWorkbook.MaxLength = 0
        Me.TextWorkbook.Name = "TextWorkbook"
        Me.TextWorkbook.Size = New System.Drawing.Size(264, 23)
        Me.TextWorkbook.TabIndex = 2
        Me.TextWorkbook.Text = "C:\New wells.xls"
        '
        'LabelColumnContent
        '
        Me.LabelColumnContent.AutoSize = True
        Me.MainTableLayoutPanel.SetColumnSpan(Me.LabelColumnContent, 4)
        Me.LabelColumnContent.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelColumnContent.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point)
        Me.LabelColumnContent.Location = New System.Drawing.Point(3, 148)
        Me.LabelColumnContent.Name = "LabelColumnContent"
        Me.LabelColumnContent.Size = New System.Drawing.Size(529, 30)
        Me.LabelColumnContent.TabIndex = 6
        Me.LabelColumnContent.Text = "Data should be in columns arranged Well name, Name of Parent Reservoir, Name of P" &
    "arent Node, Start date, Enabled (TRUE or FALSE)"
        '
        'LabelOverview
        '
        Me.LabelOverview.AutoSize = True
        Me.MainTableLayoutPanel.SetColumnSpan(Me.LabelOverview, 4)
        Me.LabelOverview.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelOverview.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point)
        Me.LabelOverview.Location = New System.Drawing.Point(3, 0)
        Me.LabelOverview.Name = "LabelOverview"
        Me.LabelOverview.Size = New System.Drawing.Size(529, 45)
        Me.LabelOverview.TabIndex = 0
        Me.LabelOverview.Text = resources.GetString("LabelOverview.Text")
        '
        'LabelWorkbook
        '
        Me.LabelWorkbook.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelWorkbook.AutoSize = True
        Me.LabelWorkbook.Location = New System.Drawing.Point(64, 74)
        Me.LabelWorkbook.Name = "LabelWorkbook"
        Me.LabelWorkbook.Size = New System.Drawing.Size(95, 15)
        Me.LabelWorkbook.TabIndex = 1
        Me.LabelWorkbook.Text = "Source Excel file:"
        '
        'MainTableLayoutPanel
        '
        Me.MainTableLayoutPanel.AutoScroll = True
        Me.MainTableLayoutPanel.AutoSize = True
        Me.MainTableLayoutPanel.ColumnCount = 4
        Me.MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 37.5!))
        Me.MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.25!))
        Me.MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 31.25!))
        Me.MainTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.MainTableLayoutPanel.Controls.Add(Me.LabelOverview, 0, 0)
        Me.MainTableLayoutPanel.Controls.Add(Me.DataBox, 1, 4)
        Me.MainTableLayoutPanel.Controls.Add(Me.LabelColumnContent, 0, 6)
        Me.MainTableLayoutPanel.Controls.Add(Me.LabelWorkbook, 0, 3)
        Me.MainTableLayoutPanel.Controls.Add(Me.LabelRange, 0, 4)
        Me.MainTableLayoutPanel.Controls.Add(Me.TextWorkbook, 1, 3)
        Me.MainTableLayoutPanel.Controls.Add(Me.Browse1, 3, 3)
        Me.MainTableLayoutPanel.Controls.Add(Me.SelectRangeButton, 3, 4)
        Me.MainTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MainTableLayoutPanel.Location = New System.Drawing.Point(0, 0)
        Me.MainTableLayoutPanel.Name = "MainTableLayoutPanel"
        Me.MainTableLayoutPanel.RowCount = 8
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 1.0!))
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.MainTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.MainTableLayoutPanel.Size = New System.Drawing.Size(535, 261)
        Me.MainTableLayoutPanel.TabIndex = 33
        '
        'DataBox
        '
        Me.DataBox.AcceptsReturn = True
        Me.DataBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MainTableLayoutPanel.SetColumnSpan(Me.DataBox, 2)
        Me.DataBox.Location = New System.Drawing.Point(165, 101)
        Me.DataBox.MaxLength = 0
        Me.DataBox.Name = "DataBox"
        Me.DataBox.Size = New System.Drawing.Size(264, 23)
        Me.DataBox.TabIndex = 5
        Me.DataBox.Text = "Sheet1!A2:E200"
        '
        'LabelRange
        '
        Me.LabelRange.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.LabelRange.AutoSize = True
        Me.LabelRange.Location = New System.Drawing.Point(22, 97)
        Me.LabelRange.MaximumSize = New System.Drawing.Size(289, 0)
        Me.LabelRange.Name = "LabelRange"
        Me.LabelRange.Size = New System.Drawing.Size(137, 30)
        Me.LabelRange.TabIndex = 4
        Me.LabelRange.Text = "Source Excel range:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Do NOT include headers." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.LabelRange.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'SelectRangeButton
        '
        Me.SelectRangeButton.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.SelectRangeButton.AutoSize = True
        Me.SelectRangeButton.Location = New System.Drawing.Point(435, 100)
        Me.SelectRangeButton.Name = "SelectRangeButton"
        Me.SelectRangeButton.Size = New System.Drawing.Size(93, 25)
        Me.SelectRangeButton.TabIndex = 32
        Me.SelectRangeButton.Text = "Select Range..."
        '
        'BottomTableLayoutPanel
        '
        Me.BottomTableLayoutPanel.AutoSize = True
        Me.BottomTableLayoutPanel.ColumnCount = 2
        Me.BottomTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.BottomTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.BottomTableLayoutPanel.Controls.Add(Me.CommandButtonOK, 0, 0)
        Me.BottomTableLayoutPanel.Controls.Add(Me.CancelButton_Renamed, 1, 0)
        Me.BottomTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomTableLayoutPanel.Location = New System.Drawing.Point(0, 230)
        Me.BottomTableLayoutPanel.Name = "BottomTableLayoutPanel"
        Me.BottomTableLayoutPanel.RowCount = 1
        Me.BottomTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.BottomTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.BottomTableLayoutPanel.Size = New System.Drawing.Size(535, 31)
        Me.BottomTableLayoutPanel.TabIndex = 34
        '
        'CreateEntitiesFromExcel
        '
        Me.AcceptButton = Me.CommandButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScroll = True
        Me.CancelButton = Me.CancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(535, 261)
        Me.Controls.Add(Me.BottomTableLayoutPanel)
        Me.Controls.Add(Me.MainTableLayoutPanel)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(420, 300)
        Me.Name = "CreateEntitiesFromExcel"
        Me.Text = "Create wells from Excel list"
        Me.MainTableLayoutPanel.ResumeLayout(False)
        Me.MainTableLayoutPanel.PerformLayout()
        Me.BottomTableLayoutPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
