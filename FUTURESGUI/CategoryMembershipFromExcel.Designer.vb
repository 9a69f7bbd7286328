Partial Class CategoryMembershipFromExcel
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		FormTools.ApplyOSFont(Me)

	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Browse1 As System.Windows.Forms.Button
	Public WithEvents DataBox As System.Windows.Forms.TextBox
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents CommandButtonOK As System.Windows.Forms.Button
	Public WithEvents TextWorkbook As System.Windows.Forms.TextBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents LabelDate As System.Windows.Forms.Label
	Friend WithEvents SelectRangeButton As System.Windows.Forms.Button
	Public WithEvents LabelWorkbook As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CategoryMembershipFromExcel))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.Browse1 = New System.Windows.Forms.Button()
		Me.DataBox = New System.Windows.Forms.TextBox()
		Me.CancelButton_Renamed = New System.Windows.Forms.Button()
		Me.CommandButtonOK = New System.Windows.Forms.Button()
		Me.TextWorkbook = New System.Windows.Forms.TextBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.LabelDate = New System.Windows.Forms.Label()
		Me.LabelWorkbook = New System.Windows.Forms.Label()
		Me.SelectRangeButton = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'Browse1
		'
		Me.Browse1.Location = New System.Drawing.Point(535, 135)
		Me.Browse1.Name = "Browse1"
		Me.Browse1.Size = New System.Drawing.Size(96, 25)
		Me.Browse1.TabIndex = 3
		Me.Browse1.Text = "Browse..."
		'
		'DataBox
		'
		Me.DataBox.AcceptsReturn = True
		Me.DataBox.Location = New System.Drawing.Point(194, 168)
		Me.DataBox.MaxLength = 0
		Me.DataBox.Name = "DataBox"
		Me.DataBox.Size = New System.Drawing.Size(335, 23)
		Me.DataBox.TabIndex = 5
		Me.DataBox.Text = "Sheet1!A2:E200"
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(334, 241)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 25)
		Me.CancelButton_Renamed.TabIndex = 8
		Me.CancelButton_Renamed.Text = "Cancel"
		'
		'CommandButtonOK
		'
		Me.CommandButtonOK.Location = New System.Drawing.Point(247, 241)
		Me.CommandButtonOK.Name = "CommandButtonOK"
		Me.CommandButtonOK.Size = New System.Drawing.Size(81, 25)
		Me.CommandButtonOK.TabIndex = 7
		Me.CommandButtonOK.Text = "OK"
		'
		'TextWorkbook
		'
		Me.TextWorkbook.AcceptsReturn = True
		Me.TextWorkbook.Location = New System.Drawing.Point(194, 137)
		Me.TextWorkbook.MaxLength = 0
		Me.TextWorkbook.Name = "TextWorkbook"
		Me.TextWorkbook.Size = New System.Drawing.Size(335, 23)
		Me.TextWorkbook.TabIndex = 2
		Me.TextWorkbook.Text = "C:\New wells.xls"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point)
		Me.Label4.Location = New System.Drawing.Point(12, 59)
		Me.Label4.MaximumSize = New System.Drawing.Size(597, 0)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(592, 45)
		Me.Label4.TabIndex = 6
		Me.Label4.Text = resources.GetString("Label4.Text")
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(12, 9)
		Me.Label2.MaximumSize = New System.Drawing.Size(601, 0)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(583, 30)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "This option assigns Well Elements to Categories. If the Categories or their paren" &
    "t Categorisations do not exist, they are created."
		'
		'LabelDate
		'
		Me.LabelDate.AutoSize = True
		Me.LabelDate.Location = New System.Drawing.Point(12, 171)
		Me.LabelDate.MaximumSize = New System.Drawing.Size(289, 0)
		Me.LabelDate.Name = "LabelDate"
		Me.LabelDate.Size = New System.Drawing.Size(176, 60)
		Me.LabelDate.TabIndex = 4
		Me.LabelDate.Text = "Excel range" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(The range should include the" & " " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "column header cells " &
    " containing" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "the Categorisation names."
		Me.LabelDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'LabelWorkbook
		'
		Me.LabelWorkbook.AutoSize = True
		Me.LabelWorkbook.Location = New System.Drawing.Point(98, 140)
		Me.LabelWorkbook.Name = "LabelWorkbook"
		Me.LabelWorkbook.Size = New System.Drawing.Size(90, 15)
		Me.LabelWorkbook.TabIndex = 1
		Me.LabelWorkbook.Text = "Excel workbook"
		Me.LabelWorkbook.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'SelectRangeButton
		'
		Me.SelectRangeButton.AutoSize = True
		Me.SelectRangeButton.Location = New System.Drawing.Point(535, 166)
		Me.SelectRangeButton.Name = "SelectRangeButton"
		Me.SelectRangeButton.Size = New System.Drawing.Size(96, 25)
		Me.SelectRangeButton.TabIndex = 32
		Me.SelectRangeButton.Text = "Select Range..."
		'
		'CategoryMembershipFromExcel
		'
		Me.AcceptButton = Me.CommandButtonOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.CancelButton = Me.CancelButton_Renamed
		Me.ClientSize = New System.Drawing.Size(644, 278)
		Me.Controls.Add(Me.SelectRangeButton)
		Me.Controls.Add(Me.Browse1)
		Me.Controls.Add(Me.DataBox)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.CommandButtonOK)
		Me.Controls.Add(Me.TextWorkbook)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.LabelDate)
		Me.Controls.Add(Me.LabelWorkbook)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.Name = "CategoryMembershipFromExcel"
		Me.Text = "Assign Well-Element Category Membership from Excel list"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
