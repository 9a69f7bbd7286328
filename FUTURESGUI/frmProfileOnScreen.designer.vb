<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProfileOnScreen
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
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

    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents ModelBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DB2BrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents Model2BrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents EntityListTable1 As EvvezoFilteredSelectionEntities
    Friend WithEvents EntityListTable2 As EvvezoFilteredSelectionEntities
    Friend WithEvents Model2Panel As System.Windows.Forms.Panel
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents OptionMetricUnits As System.Windows.Forms.RadioButton
    Public WithEvents OptionFieldUnits As System.Windows.Forms.RadioButton
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents OptionButtonColour2 As System.Windows.Forms.RadioButton
    Public WithEvents OptionButtonColour1 As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Cancel_Button As System.Windows.Forms.Button
    Public WithEvents OKbutton As System.Windows.Forms.Button
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SecondSetGroupBox As System.Windows.Forms.GroupBox
    Public WithEvents SecondDatabaseLabel As System.Windows.Forms.Label
    Public WithEvents SecondRunLabel As System.Windows.Forms.Label
    Public WithEvents SecondEntityLabel As System.Windows.Forms.Label
    Friend WithEvents HistoricalButton As System.Windows.Forms.CheckBox
    Friend WithEvents InputTablesButton As System.Windows.Forms.CheckBox
    Friend WithEvents WellTestButton As System.Windows.Forms.CheckBox
    Friend WithEvents EntitiesFor2ndRunGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RunBelowButton As System.Windows.Forms.CheckBox
    Friend WithEvents EntitiesBelowButton As System.Windows.Forms.RadioButton
    Friend WithEvents SameEntitiesButton As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.OptionMetricUnits = New System.Windows.Forms.RadioButton
        Me.OptionFieldUnits = New System.Windows.Forms.RadioButton
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.OptionButtonColour2 = New System.Windows.Forms.RadioButton
        Me.OptionButtonColour1 = New System.Windows.Forms.RadioButton
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.OKbutton = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SecondSetGroupBox = New System.Windows.Forms.GroupBox
        Me.RunBelowButton = New System.Windows.Forms.CheckBox
        Me.InputTablesButton = New System.Windows.Forms.CheckBox
        Me.WellTestButton = New System.Windows.Forms.CheckBox
        Me.HistoricalButton = New System.Windows.Forms.CheckBox
        Me.EntitiesFor2ndRunGroupBox = New System.Windows.Forms.GroupBox
        Me.EntitiesBelowButton = New System.Windows.Forms.RadioButton
        Me.SameEntitiesButton = New System.Windows.Forms.RadioButton
        Me.SecondDatabaseLabel = New System.Windows.Forms.Label
        Me.SecondRunLabel = New System.Windows.Forms.Label
        Me.SecondEntityLabel = New System.Windows.Forms.Label
        Me.DatabaseBrowseControl = New EvvezoDropdownBrowseMRU
        Me.ModelBrowseControl = New EvvezoDropdownBrowseMRU
        Me.DB2BrowseControl = New EvvezoDropdownBrowseMRU
        Me.Model2BrowseControl = New EvvezoDropdownBrowseMRU
        Me.EntityListTable1 = New EvvezoFilteredSelectionEntities
        Me.EntityListTable2 = New EvvezoFilteredSelectionEntities
        Me.Model2Panel = New System.Windows.Forms.Panel

        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.SecondSetGroupBox.SuspendLayout()
        Me.EntitiesFor2ndRunGroupBox.SuspendLayout()
        Me.Model2Panel.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame2.Controls.Add(Me.OptionMetricUnits)
        Me.Frame2.Controls.Add(Me.OptionFieldUnits)
        Me.Frame2.Location = New System.Drawing.Point(655, 359)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(70, 127)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Units"
        '
        'OptionMetricUnits
        '
        Me.OptionMetricUnits.Location = New System.Drawing.Point(6, 55)
        Me.OptionMetricUnits.Name = "OptionMetricUnits"
        Me.OptionMetricUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionMetricUnits.Size = New System.Drawing.Size(61, 34)
        Me.OptionMetricUnits.TabIndex = 1
        Me.OptionMetricUnits.TabStop = True
        Me.OptionMetricUnits.Text = "Metric"
        '
        'OptionFieldUnits
        '
        Me.OptionFieldUnits.Checked = True
        Me.OptionFieldUnits.Location = New System.Drawing.Point(6, 17)
        Me.OptionFieldUnits.Name = "OptionFieldUnits"
        Me.OptionFieldUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionFieldUnits.Size = New System.Drawing.Size(61, 34)
        Me.OptionFieldUnits.TabIndex = 0
        Me.OptionFieldUnits.TabStop = True
        Me.OptionFieldUnits.Text = "Field"
        '
        'Frame1
        '
        Me.Frame1.AutoSize = True
        Me.Frame1.Controls.Add(Me.OptionButtonColour2)
        Me.Frame1.Controls.Add(Me.OptionButtonColour1)
        Me.Frame1.Location = New System.Drawing.Point(513, 359)
        Me.Frame1.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(136, 127)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Colour convention"
        '
        'OptionButtonColour2
        '
        Me.OptionButtonColour2.Location = New System.Drawing.Point(6, 59)
        Me.OptionButtonColour2.Name = "OptionButtonColour2"
        Me.OptionButtonColour2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionButtonColour2.Size = New System.Drawing.Size(94, 34)
        Me.OptionButtonColour2.TabIndex = 1
        Me.OptionButtonColour2.TabStop = True
        Me.OptionButtonColour2.Text = "Oil = Green" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Gas = Red"
        '
        'OptionButtonColour1
        '
        Me.OptionButtonColour1.Checked = True
        Me.OptionButtonColour1.Location = New System.Drawing.Point(6, 19)
        Me.OptionButtonColour1.Name = "OptionButtonColour1"
        Me.OptionButtonColour1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OptionButtonColour1.Size = New System.Drawing.Size(106, 34)
        Me.OptionButtonColour1.TabIndex = 0
        Me.OptionButtonColour1.TabStop = True
        Me.OptionButtonColour1.Text = "Oil = Red" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Gas = Green"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(425, 732)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel_Button.Size = New System.Drawing.Size(81, 25)
        Me.Cancel_Button.TabIndex = 8
        Me.Cancel_Button.Text = "Cancel"
        '
        'OKbutton
        '
        Me.OKbutton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OKbutton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKbutton.Location = New System.Drawing.Point(338, 732)
        Me.OKbutton.Name = "OKbutton"
        Me.OKbutton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKbutton.Size = New System.Drawing.Size(81, 25)
        Me.OKbutton.TabIndex = 7
        Me.OKbutton.Text = "OK"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 94)
        Me.Label3.MaximumSize = New System.Drawing.Size(137, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(123, 60)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Choose Entities:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Use 'Ctrl' and mouse for mu" & _
        "ltiple selection)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(52, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(88, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Model/Spectre:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(82, 16)
        Me.Label1.MaximumSize = New System.Drawing.Size(137, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(58, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Database:"
        '
        'SecondSetGroupBox
        '
        Me.SecondSetGroupBox.Controls.Add(Me.RunBelowButton)
        Me.SecondSetGroupBox.Controls.Add(Me.InputTablesButton)
        Me.SecondSetGroupBox.Controls.Add(Me.WellTestButton)
        Me.SecondSetGroupBox.Controls.Add(Me.HistoricalButton)
        Me.SecondSetGroupBox.Location = New System.Drawing.Point(168, 359)
        Me.SecondSetGroupBox.Name = "SecondSetGroupBox"
        Me.SecondSetGroupBox.Size = New System.Drawing.Size(190, 127)
        Me.SecondSetGroupBox.TabIndex = 3
        Me.SecondSetGroupBox.TabStop = False
        Me.SecondSetGroupBox.Text = "Other profiles to be included"
        '
        'RunBelowButton
        '
        Me.RunBelowButton.AutoSize = True
        Me.RunBelowButton.Location = New System.Drawing.Point(6, 97)
        Me.RunBelowButton.Name = "RunBelowButton"
        Me.RunBelowButton.Size = New System.Drawing.Size(162, 19)
        Me.RunBelowButton.TabIndex = 8
        Me.RunBelowButton.Text = "Profile(s) from 2nd Model"
        '
        'InputTablesButton
        '
        Me.InputTablesButton.AutoSize = True
        Me.InputTablesButton.Location = New System.Drawing.Point(6, 72)
        Me.InputTablesButton.Name = "InputTablesButton"
        Me.InputTablesButton.Size = New System.Drawing.Size(176, 19)
        Me.InputTablesButton.TabIndex = 7
        Me.InputTablesButton.Text = "Input Spectres (if applicable)"
        Me.InputTablesButton.UseVisualStyleBackColor = True
        '
        'WellTestButton
        '
        Me.WellTestButton.AutoSize = True
        Me.WellTestButton.Location = New System.Drawing.Point(6, 47)
        Me.WellTestButton.Name = "WellTestButton"
        Me.WellTestButton.Size = New System.Drawing.Size(148, 19)
        Me.WellTestButton.TabIndex = 6
        Me.WellTestButton.Text = "Well and Pressure Tests"
        Me.WellTestButton.UseVisualStyleBackColor = True
        '
        'HistoricalButton
        '
        Me.HistoricalButton.AutoSize = True
        Me.HistoricalButton.Location = New System.Drawing.Point(6, 22)
        Me.HistoricalButton.Name = "HistoricalButton"
        Me.HistoricalButton.Size = New System.Drawing.Size(76, 19)
        Me.HistoricalButton.TabIndex = 5
        Me.HistoricalButton.Text = "Historical"
        Me.HistoricalButton.UseVisualStyleBackColor = True
        '
        'EntitiesFor2ndRunGroupBox
        '
        Me.EntitiesFor2ndRunGroupBox.Controls.Add(Me.EntitiesBelowButton)
        Me.EntitiesFor2ndRunGroupBox.Controls.Add(Me.SameEntitiesButton)
        Me.EntitiesFor2ndRunGroupBox.Enabled = False
        Me.EntitiesFor2ndRunGroupBox.Location = New System.Drawing.Point(364, 359)
        Me.EntitiesFor2ndRunGroupBox.Name = "EntitiesFor2ndRunGroupBox"
        Me.EntitiesFor2ndRunGroupBox.Size = New System.Drawing.Size(143, 127)
        Me.EntitiesFor2ndRunGroupBox.TabIndex = 4
        Me.EntitiesFor2ndRunGroupBox.TabStop = False
        Me.EntitiesFor2ndRunGroupBox.Text = "Choice of entities from 2nd Model"
        '
        'EntitiesBelowButton
        '
        Me.EntitiesBelowButton.Location = New System.Drawing.Point(6, 82)
        Me.EntitiesBelowButton.Name = "EntitiesBelowButton"
        Me.EntitiesBelowButton.Size = New System.Drawing.Size(131, 34)
        Me.EntitiesBelowButton.TabIndex = 1
        Me.EntitiesBelowButton.Text = "Use entities" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "selected below"
        Me.EntitiesBelowButton.UseVisualStyleBackColor = True
        '
        'SameEntitiesButton
        '
        Me.SameEntitiesButton.Checked = True
        Me.SameEntitiesButton.Location = New System.Drawing.Point(6, 36)
        Me.SameEntitiesButton.Name = "SameEntitiesButton"
        Me.SameEntitiesButton.Size = New System.Drawing.Size(131, 34)
        Me.SameEntitiesButton.TabIndex = 0
        Me.SameEntitiesButton.TabStop = True
        Me.SameEntitiesButton.Text = "Same entities as above"
        Me.SameEntitiesButton.UseVisualStyleBackColor = True
        '
        'SecondDatabaseLabel
        '
        Me.SecondDatabaseLabel.Location = New System.Drawing.Point(57, 10)
        Me.SecondDatabaseLabel.MaximumSize = New System.Drawing.Size(137, 0)
        Me.SecondDatabaseLabel.Name = "SecondDatabaseLabel"
        Me.SecondDatabaseLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SecondDatabaseLabel.Size = New System.Drawing.Size(79, 34)
        Me.SecondDatabaseLabel.TabIndex = 14
        Me.SecondDatabaseLabel.Text = "Database for 2nd Model:"
        Me.SecondDatabaseLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SecondRunLabel
        '
        Me.SecondRunLabel.AutoSize = True
        Me.SecondRunLabel.Location = New System.Drawing.Point(20, 49)
        Me.SecondRunLabel.Name = "SecondRunLabel"
        Me.SecondRunLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SecondRunLabel.Size = New System.Drawing.Size(116, 15)
        Me.SecondRunLabel.TabIndex = 17
        Me.SecondRunLabel.Text = "Name of 2nd Model:"
        '
        'SecondEntityLabel
        '
        Me.SecondEntityLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SecondEntityLabel.AutoSize = True
        Me.SecondEntityLabel.Location = New System.Drawing.Point(55, 94)
        Me.SecondEntityLabel.Name = "SecondEntityLabel"
        Me.SecondEntityLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SecondEntityLabel.Size = New System.Drawing.Size(81, 15)
        Me.SecondEntityLabel.TabIndex = 20
        Me.SecondEntityLabel.Text = "Other Entities:"
        '
        'DatabaseBrowseControl
        '
        Me.DatabaseBrowseControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseBrowseControl.FileDialogTitle = "Open"
        Me.DatabaseBrowseControl.Location = New System.Drawing.Point(168, 12)
        Me.DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        Me.DatabaseBrowseControl.Size = New System.Drawing.Size(642, 25)
        Me.DatabaseBrowseControl.TabIndex = 0
        '
        'ModelBrowseControl
        '
        Me.ModelBrowseControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModelBrowseControl.FileDialogTitle = "Open"
        Me.ModelBrowseControl.Location = New System.Drawing.Point(168, 42)
        Me.ModelBrowseControl.Name = "ModelBrowseControl"
        Me.ModelBrowseControl.Size = New System.Drawing.Size(642, 25)
        Me.ModelBrowseControl.TabIndex = 1
        '
        'DB2BrowseControl
        '
        Me.DB2BrowseControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DB2BrowseControl.FileDialogTitle = "Open"
        Me.DB2BrowseControl.Location = New System.Drawing.Point(164, 13)
        Me.DB2BrowseControl.Name = "DB2BrowseControl"
        Me.DB2BrowseControl.Size = New System.Drawing.Size(642, 25)
        Me.DB2BrowseControl.TabIndex = 0
        '
        'Model2BrowseControl
        '
        Me.Model2BrowseControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Model2BrowseControl.FileDialogTitle = "Open"
        Me.Model2BrowseControl.Location = New System.Drawing.Point(164, 43)
        Me.Model2BrowseControl.Name = "Model2BrowseControl"
        Me.Model2BrowseControl.Size = New System.Drawing.Size(642, 25)
        Me.Model2BrowseControl.TabIndex = 1
        '
        'EntityListTable1
        '
        Me.EntityListTable1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EntityListTable1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EntityListTable1.Location = New System.Drawing.Point(168, 81)
        Me.EntityListTable1.Name = "EntityListTable1"
        Me.EntityListTable1.Size = New System.Drawing.Size(557, 272)
        Me.EntityListTable1.TabIndex = 2
        '
        'EntityListTable2
        '
        Me.EntityListTable2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EntityListTable2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EntityListTable2.Location = New System.Drawing.Point(164, 84)
        Me.EntityListTable2.Name = "EntityListTable2"
        Me.EntityListTable2.Size = New System.Drawing.Size(557, 142)
        Me.EntityListTable2.TabIndex = 2
        '
        'Model2Panel
        '
        Me.Model2Panel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Model2Panel.Controls.Add(Me.DB2BrowseControl)
        Me.Model2Panel.Controls.Add(Me.Model2BrowseControl)
        Me.Model2Panel.Controls.Add(Me.EntityListTable2)
        Me.Model2Panel.Controls.Add(Me.SecondDatabaseLabel)
        Me.Model2Panel.Controls.Add(Me.SecondRunLabel)
        Me.Model2Panel.Controls.Add(Me.SecondEntityLabel)
        Me.Model2Panel.Enabled = False
        Me.Model2Panel.Location = New System.Drawing.Point(4, 492)
        Me.Model2Panel.Name = "Model2Panel"
        Me.Model2Panel.Size = New System.Drawing.Size(822, 233)
        Me.Model2Panel.TabIndex = 32
        '
        'frmProfileOnScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(844, 761)
        Me.Controls.Add(Me.Model2Panel)
        Me.Controls.Add(Me.EntitiesFor2ndRunGroupBox)
        Me.Controls.Add(Me.EntityListTable1)
        Me.Controls.Add(Me.ModelBrowseControl)
        Me.Controls.Add(Me.OKbutton)
        Me.Controls.Add(Me.DatabaseBrowseControl)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.SecondSetGroupBox)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MinimumSize = New System.Drawing.Size(580, 580)
        Me.Name = "frmProfileOnScreen"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "View Profiles on Screen"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.SecondSetGroupBox.ResumeLayout(False)
        Me.SecondSetGroupBox.PerformLayout()
        Me.EntitiesFor2ndRunGroupBox.ResumeLayout(False)
        Me.Model2Panel.ResumeLayout(False)
        Me.Model2Panel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
