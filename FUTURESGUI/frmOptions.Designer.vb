<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions
#Region "Windows Form Designer generated code "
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
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents utilityFolderBox As System.Windows.Forms.TextBox
	Public WithEvents OKbutton As System.Windows.Forms.Button
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents OilGreenOptionButton As System.Windows.Forms.RadioButton
	Public WithEvents OilRedOptionButton As System.Windows.Forms.RadioButton
	Friend WithEvents StartUpGroupBox As System.Windows.Forms.GroupBox
	Friend WithEvents RecentRunButton As System.Windows.Forms.RadioButton
	Friend WithEvents RecentDatabaseButton As System.Windows.Forms.RadioButton
	Friend WithEvents ShowNewRunButton As System.Windows.Forms.RadioButton
	Friend WithEvents ShowBlankButton As System.Windows.Forms.RadioButton
	Friend WithEvents OpenRunGroupBox As System.Windows.Forms.GroupBox
	Friend WithEvents OpenMaximizedCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents ShowNetworksCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents ShowReservoirsCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents ShowWellApprovalManagerCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents StartupItemComboBox As System.Windows.Forms.ComboBox
	Friend WithEvents WriteFullDebugCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents ClickLineCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents selectFromScenariosCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents SessionSettingsGroupBox As System.Windows.Forms.GroupBox
	Friend WithEvents DisableBatchWritingCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents timeOutTextBox As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents maxThreadsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InteractiveChartsSettingsGroupBox As System.Windows.Forms.GroupBox
	Friend WithEvents EachOthersUrCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents CacheRefreshTextBox As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents OilCutCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents AllowOpenDamagedModelsCheckBox As System.Windows.Forms.CheckBox
	Friend WithEvents OmitChecksWhenDeletingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents NumberOfOtherDeclinesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents StartUpSettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ChartSettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents TemporarySettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents AdvancedSettingsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents DateTimeFormatGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TimePatternsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DatePatternsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents UseSystemDateFormatCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents timeSampleLabel As System.Windows.Forms.Label
    Friend WithEvents dateSampleLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents DisplayCapacitiesCheckBox As CheckBox
    Friend WithEvents DisplayVoidageCheckBox As CheckBox
    Public WithEvents Label2 As Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Command1 = New System.Windows.Forms.Button()
		Me.utilityFolderBox = New System.Windows.Forms.TextBox()
		Me.OKbutton = New System.Windows.Forms.Button()
		Me.CancelButton_Renamed = New System.Windows.Forms.Button()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.OilRedOptionButton = New System.Windows.Forms.RadioButton()
		Me.OilGreenOptionButton = New System.Windows.Forms.RadioButton()
		Me.StartUpGroupBox = New System.Windows.Forms.GroupBox()
		Me.ShowBlankButton = New System.Windows.Forms.RadioButton()
		Me.RecentRunButton = New System.Windows.Forms.RadioButton()
		Me.RecentDatabaseButton = New System.Windows.Forms.RadioButton()
		Me.ShowNewRunButton = New System.Windows.Forms.RadioButton()
		Me.OpenRunGroupBox = New System.Windows.Forms.GroupBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.StartupItemComboBox = New System.Windows.Forms.ComboBox()
		Me.OpenMaximizedCheckBox = New System.Windows.Forms.CheckBox()
		Me.ShowNetworksCheckBox = New System.Windows.Forms.CheckBox()
		Me.ShowReservoirsCheckBox = New System.Windows.Forms.CheckBox()
		Me.ShowWellApprovalManagerCheckBox = New System.Windows.Forms.CheckBox()
		Me.WriteFullDebugCheckBox = New System.Windows.Forms.CheckBox()
		Me.ClickLineCheckBox = New System.Windows.Forms.CheckBox()
		Me.selectFromScenariosCheckBox = New System.Windows.Forms.CheckBox()
		Me.SessionSettingsGroupBox = New System.Windows.Forms.GroupBox()
		Me.OmitChecksWhenDeletingCheckBox = New System.Windows.Forms.CheckBox()
		Me.AllowOpenDamagedModelsCheckBox = New System.Windows.Forms.CheckBox()
		Me.DisableBatchWritingCheckBox = New System.Windows.Forms.CheckBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.timeOutTextBox = New System.Windows.Forms.TextBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.maxThreadsTextBox = New System.Windows.Forms.TextBox()
		Me.InteractiveChartsSettingsGroupBox = New System.Windows.Forms.GroupBox()
		Me.NumberOfOtherDeclinesTextBox = New System.Windows.Forms.TextBox()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.OilCutCheckBox = New System.Windows.Forms.CheckBox()
		Me.EachOthersUrCheckBox = New System.Windows.Forms.CheckBox()
		Me.CacheRefreshTextBox = New System.Windows.Forms.TextBox()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.TabControl1 = New System.Windows.Forms.TabControl()
		Me.StartUpSettingsTabPage = New System.Windows.Forms.TabPage()
		Me.ChartSettingsTabPage = New System.Windows.Forms.TabPage()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.DisplayCapacitiesCheckBox = New System.Windows.Forms.CheckBox()
		Me.DisplayVoidageCheckBox = New System.Windows.Forms.CheckBox()
		Me.TemporarySettingsTabPage = New System.Windows.Forms.TabPage()
		Me.AdvancedSettingsTabPage = New System.Windows.Forms.TabPage()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.GroupBox1 = New System.Windows.Forms.GroupBox()
		Me.DateTimeFormatGroupBox = New System.Windows.Forms.GroupBox()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.timeSampleLabel = New System.Windows.Forms.Label()
		Me.dateSampleLabel = New System.Windows.Forms.Label()
		Me.TimePatternsComboBox = New System.Windows.Forms.ComboBox()
		Me.DatePatternsComboBox = New System.Windows.Forms.ComboBox()
		Me.UseSystemDateFormatCheckBox = New System.Windows.Forms.CheckBox()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Frame1.SuspendLayout()
		Me.StartUpGroupBox.SuspendLayout()
		Me.OpenRunGroupBox.SuspendLayout()
		Me.SessionSettingsGroupBox.SuspendLayout()
		Me.InteractiveChartsSettingsGroupBox.SuspendLayout()
		Me.TabControl1.SuspendLayout()
		Me.StartUpSettingsTabPage.SuspendLayout()
		Me.ChartSettingsTabPage.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.TemporarySettingsTabPage.SuspendLayout()
		Me.AdvancedSettingsTabPage.SuspendLayout()
		Me.DateTimeFormatGroupBox.SuspendLayout()
		Me.SuspendLayout()
		'
		'Command1
		'
		Me.Command1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Command1.AutoSize = True
		Me.Command1.Location = New System.Drawing.Point(564, 34)
		Me.Command1.Name = "Command1"
		Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Command1.Size = New System.Drawing.Size(90, 31)
		Me.Command1.TabIndex = 2
		Me.Command1.Text = "Browse..."
		Me.Command1.UseVisualStyleBackColor = True
		'
		'utilityFolderBox
		'
		Me.utilityFolderBox.AcceptsReturn = True
		Me.utilityFolderBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.utilityFolderBox.Location = New System.Drawing.Point(7, 37)
		Me.utilityFolderBox.MaxLength = 0
		Me.utilityFolderBox.Name = "utilityFolderBox"
		Me.utilityFolderBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.utilityFolderBox.Size = New System.Drawing.Size(550, 23)
		Me.utilityFolderBox.TabIndex = 1
		'
		'OKbutton
		'
		Me.OKbutton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.OKbutton.AutoSize = True
		Me.OKbutton.Location = New System.Drawing.Point(202, 475)
		Me.OKbutton.Name = "OKbutton"
		Me.OKbutton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKbutton.Size = New System.Drawing.Size(90, 31)
		Me.OKbutton.TabIndex = 9
		Me.OKbutton.Text = "OK"
		Me.OKbutton.UseVisualStyleBackColor = True
		'
		'CancelButton_Renamed
		'
		Me.CancelButton_Renamed.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.CancelButton_Renamed.AutoSize = True
		Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(298, 475)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(90, 31)
		Me.CancelButton_Renamed.TabIndex = 10
		Me.CancelButton_Renamed.Text = "Cancel"
		Me.CancelButton_Renamed.UseVisualStyleBackColor = True
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(4, 17)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(312, 15)
		Me.Label2.TabIndex = 0
		Me.Label2.Text = "Folder used for temporary utility files (e.g. the session log)"
		'
		'Frame1
		'
		Me.Frame1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Frame1.Controls.Add(Me.Label11)
		Me.Frame1.Controls.Add(Me.Label10)
		Me.Frame1.Controls.Add(Me.Label9)
		Me.Frame1.Controls.Add(Me.Label8)
		Me.Frame1.Controls.Add(Me.OilRedOptionButton)
		Me.Frame1.Controls.Add(Me.OilGreenOptionButton)
		Me.Frame1.Location = New System.Drawing.Point(7, 7)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(539, 132)
		Me.Frame1.TabIndex = 0
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Chart Colors"
		'
		'Label11
		'
		Me.Label11.BackColor = System.Drawing.Color.ForestGreen
		Me.Label11.Font = New System.Drawing.Font("Segoe UI", 12.0!)
		Me.Label11.ForeColor = System.Drawing.Color.White
		Me.Label11.Location = New System.Drawing.Point(196, 32)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(60, 31)
		Me.Label11.TabIndex = 2
		Me.Label11.Text = "Gas"
		Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label10
		'
		Me.Label10.BackColor = System.Drawing.Color.Red
		Me.Label10.Font = New System.Drawing.Font("Segoe UI", 12.0!)
		Me.Label10.ForeColor = System.Drawing.Color.White
		Me.Label10.Location = New System.Drawing.Point(195, 84)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(60, 30)
		Me.Label10.TabIndex = 5
		Me.Label10.Text = "Gas"
		Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label9
		'
		Me.Label9.BackColor = System.Drawing.Color.ForestGreen
		Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!)
		Me.Label9.ForeColor = System.Drawing.Color.White
		Me.Label9.Location = New System.Drawing.Point(127, 84)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(60, 30)
		Me.Label9.TabIndex = 4
		Me.Label9.Text = "Oil"
		Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'Label8
		'
		Me.Label8.BackColor = System.Drawing.Color.Red
		Me.Label8.Font = New System.Drawing.Font("Segoe UI", 12.0!)
		Me.Label8.ForeColor = System.Drawing.Color.White
		Me.Label8.Location = New System.Drawing.Point(128, 32)
		Me.Label8.Name = "Label8"
		Me.Label8.Size = New System.Drawing.Size(60, 31)
		Me.Label8.TabIndex = 1
		Me.Label8.Text = "Oil"
		Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'OilRedOptionButton
		'
		Me.OilRedOptionButton.AutoSize = True
		Me.OilRedOptionButton.Location = New System.Drawing.Point(7, 30)
		Me.OilRedOptionButton.Name = "OilRedOptionButton"
		Me.OilRedOptionButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OilRedOptionButton.Size = New System.Drawing.Size(89, 34)
		Me.OilRedOptionButton.TabIndex = 0
		Me.OilRedOptionButton.TabStop = True
		Me.OilRedOptionButton.Text = "Oil = Red" & vbCrLf & "Gas = Green"
		'
		'OilGreenOptionButton
		'
		Me.OilGreenOptionButton.AutoSize = True
		Me.OilGreenOptionButton.Location = New System.Drawing.Point(6, 81)
		Me.OilGreenOptionButton.Name = "OilGreenOptionButton"
		Me.OilGreenOptionButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OilGreenOptionButton.Size = New System.Drawing.Size(85, 34)
		Me.OilGreenOptionButton.TabIndex = 3
		Me.OilGreenOptionButton.TabStop = True
		Me.OilGreenOptionButton.Text = "Oil = Green" & vbCrLf & "Gas=Red"
		'
		'StartUpGroupBox
		'
		Me.StartUpGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.StartUpGroupBox.Controls.Add(Me.ShowBlankButton)
		Me.StartUpGroupBox.Controls.Add(Me.RecentRunButton)
		Me.StartUpGroupBox.Controls.Add(Me.RecentDatabaseButton)
		Me.StartUpGroupBox.Controls.Add(Me.ShowNewRunButton)
		Me.StartUpGroupBox.Location = New System.Drawing.Point(7, 7)
		Me.StartUpGroupBox.Name = "StartUpGroupBox"
		Me.StartUpGroupBox.Size = New System.Drawing.Size(539, 141)
		Me.StartUpGroupBox.TabIndex = 0
		Me.StartUpGroupBox.TabStop = False
		Me.StartUpGroupBox.Text = "On Startup"
		'
		'ShowBlankButton
		'
		Me.ShowBlankButton.AutoSize = True
		Me.ShowBlankButton.Location = New System.Drawing.Point(7, 108)
		Me.ShowBlankButton.Name = "ShowBlankButton"
		Me.ShowBlankButton.Size = New System.Drawing.Size(182, 19)
		Me.ShowBlankButton.TabIndex = 3
		Me.ShowBlankButton.Text = "Show blank FUTURES window"
		Me.ShowBlankButton.UseVisualStyleBackColor = True
		'
		'RecentRunButton
		'
		Me.RecentRunButton.AutoSize = True
		Me.RecentRunButton.Location = New System.Drawing.Point(7, 80)
		Me.RecentRunButton.Name = "RecentRunButton"
		Me.RecentRunButton.Size = New System.Drawing.Size(183, 19)
		Me.RecentRunButton.TabIndex = 2
		Me.RecentRunButton.Text = "Open most recently saved run"
		Me.RecentRunButton.UseVisualStyleBackColor = True
		'
		'RecentDatabaseButton
		'
		Me.RecentDatabaseButton.AutoSize = True
		Me.RecentDatabaseButton.Location = New System.Drawing.Point(7, 52)
		Me.RecentDatabaseButton.Name = "RecentDatabaseButton"
		Me.RecentDatabaseButton.Size = New System.Drawing.Size(170, 19)
		Me.RecentDatabaseButton.TabIndex = 1
		Me.RecentDatabaseButton.Text = "Open most recent database"
		Me.RecentDatabaseButton.UseVisualStyleBackColor = True
		'
		'ShowNewRunButton
		'
		Me.ShowNewRunButton.AutoSize = True
		Me.ShowNewRunButton.Checked = True
		Me.ShowNewRunButton.Location = New System.Drawing.Point(7, 23)
		Me.ShowNewRunButton.Name = "ShowNewRunButton"
		Me.ShowNewRunButton.Size = New System.Drawing.Size(100, 19)
		Me.ShowNewRunButton.TabIndex = 0
		Me.ShowNewRunButton.TabStop = True
		Me.ShowNewRunButton.Text = "Show new run"
		Me.ShowNewRunButton.UseVisualStyleBackColor = True
		'
		'OpenRunGroupBox
		'
		Me.OpenRunGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.OpenRunGroupBox.AutoSize = True
		Me.OpenRunGroupBox.Controls.Add(Me.Label3)
		Me.OpenRunGroupBox.Controls.Add(Me.Label1)
		Me.OpenRunGroupBox.Controls.Add(Me.StartupItemComboBox)
		Me.OpenRunGroupBox.Controls.Add(Me.OpenMaximizedCheckBox)
		Me.OpenRunGroupBox.Controls.Add(Me.ShowNetworksCheckBox)
		Me.OpenRunGroupBox.Controls.Add(Me.ShowReservoirsCheckBox)
		Me.OpenRunGroupBox.Controls.Add(Me.ShowWellApprovalManagerCheckBox)
		Me.OpenRunGroupBox.Location = New System.Drawing.Point(7, 181)
		Me.OpenRunGroupBox.Name = "OpenRunGroupBox"
		Me.OpenRunGroupBox.Size = New System.Drawing.Size(539, 229)
		Me.OpenRunGroupBox.TabIndex = 1
		Me.OpenRunGroupBox.TabStop = False
		Me.OpenRunGroupBox.Text = "On Open/New Run "
		'
		'Label3
		'
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(7, 105)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(195, 15)
		Me.Label3.TabIndex = 3
		Me.Label3.Text = "Other items to show on Open/New:"
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(7, 26)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(99, 15)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Run Startup Item:"
		'
		'StartupItemComboBox
		'
		Me.StartupItemComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.StartupItemComboBox.FormattingEnabled = True
		Me.StartupItemComboBox.Items.AddRange(New Object() {"Approval Manager", "Reservoirs", "Networks"})
		Me.StartupItemComboBox.Location = New System.Drawing.Point(136, 22)
		Me.StartupItemComboBox.Name = "StartupItemComboBox"
		Me.StartupItemComboBox.Size = New System.Drawing.Size(214, 23)
		Me.StartupItemComboBox.TabIndex = 1
		'
		'OpenMaximizedCheckBox
		'
		Me.OpenMaximizedCheckBox.AutoSize = True
		Me.OpenMaximizedCheckBox.Location = New System.Drawing.Point(11, 55)
		Me.OpenMaximizedCheckBox.Name = "OpenMaximizedCheckBox"
		Me.OpenMaximizedCheckBox.Size = New System.Drawing.Size(206, 19)
		Me.OpenMaximizedCheckBox.TabIndex = 2
		Me.OpenMaximizedCheckBox.Text = "Show Run startup item maximized"
		Me.OpenMaximizedCheckBox.UseVisualStyleBackColor = True
		'
		'ShowNetworksCheckBox
		'
		Me.ShowNetworksCheckBox.Location = New System.Drawing.Point(7, 181)
		Me.ShowNetworksCheckBox.Name = "ShowNetworksCheckBox"
		Me.ShowNetworksCheckBox.Size = New System.Drawing.Size(178, 21)
		Me.ShowNetworksCheckBox.TabIndex = 6
		Me.ShowNetworksCheckBox.Text = "Networks"
		Me.ShowNetworksCheckBox.UseVisualStyleBackColor = True
		'
		'ShowReservoirsCheckBox
		'
		Me.ShowReservoirsCheckBox.Location = New System.Drawing.Point(7, 153)
		Me.ShowReservoirsCheckBox.Name = "ShowReservoirsCheckBox"
		Me.ShowReservoirsCheckBox.Size = New System.Drawing.Size(137, 21)
		Me.ShowReservoirsCheckBox.TabIndex = 5
		Me.ShowReservoirsCheckBox.Text = "Reservoirs"
		Me.ShowReservoirsCheckBox.UseVisualStyleBackColor = True
		'
		'ShowWellApprovalManagerCheckBox
		'
		Me.ShowWellApprovalManagerCheckBox.Location = New System.Drawing.Point(7, 124)
		Me.ShowWellApprovalManagerCheckBox.Name = "ShowWellApprovalManagerCheckBox"
		Me.ShowWellApprovalManagerCheckBox.Size = New System.Drawing.Size(178, 21)
		Me.ShowWellApprovalManagerCheckBox.TabIndex = 4
		Me.ShowWellApprovalManagerCheckBox.Text = "Approval Manager"
		Me.ShowWellApprovalManagerCheckBox.UseVisualStyleBackColor = True
		'
		'WriteFullDebugCheckBox
		'
		Me.WriteFullDebugCheckBox.AutoSize = True
		Me.WriteFullDebugCheckBox.Location = New System.Drawing.Point(7, 23)
		Me.WriteFullDebugCheckBox.Name = "WriteFullDebugCheckBox"
		Me.WriteFullDebugCheckBox.Size = New System.Drawing.Size(211, 19)
		Me.WriteFullDebugCheckBox.TabIndex = 0
		Me.WriteFullDebugCheckBox.Text = "Write full debug information to log"
		Me.WriteFullDebugCheckBox.UseVisualStyleBackColor = True
		'
		'ClickLineCheckBox
		'
		Me.ClickLineCheckBox.AutoSize = True
		Me.ClickLineCheckBox.Location = New System.Drawing.Point(8, 28)
		Me.ClickLineCheckBox.Name = "ClickLineCheckBox"
		Me.ClickLineCheckBox.Size = New System.Drawing.Size(249, 19)
		Me.ClickLineCheckBox.TabIndex = 0
		Me.ClickLineCheckBox.Text = "Clicking on line changes scenario or entity"
		Me.ClickLineCheckBox.UseVisualStyleBackColor = True
		'
		'selectFromScenariosCheckBox
		'
		Me.selectFromScenariosCheckBox.AutoSize = True
		Me.selectFromScenariosCheckBox.Location = New System.Drawing.Point(8, 197)
		Me.selectFromScenariosCheckBox.Name = "selectFromScenariosCheckBox"
		Me.selectFromScenariosCheckBox.Size = New System.Drawing.Size(420, 19)
		Me.selectFromScenariosCheckBox.TabIndex = 11
		Me.selectFromScenariosCheckBox.Text = "Show dialog to select from scenarios when editing table of wells, nodes etc"
		Me.selectFromScenariosCheckBox.UseVisualStyleBackColor = True
		'
		'SessionSettingsGroupBox
		'
		Me.SessionSettingsGroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SessionSettingsGroupBox.Controls.Add(Me.OmitChecksWhenDeletingCheckBox)
		Me.SessionSettingsGroupBox.Controls.Add(Me.AllowOpenDamagedModelsCheckBox)
		Me.SessionSettingsGroupBox.Controls.Add(Me.DisableBatchWritingCheckBox)
		Me.SessionSettingsGroupBox.Controls.Add(Me.WriteFullDebugCheckBox)
		Me.SessionSettingsGroupBox.Location = New System.Drawing.Point(7, 7)
		Me.SessionSettingsGroupBox.Name = "SessionSettingsGroupBox"
		Me.SessionSettingsGroupBox.Size = New System.Drawing.Size(657, 508)
		Me.SessionSettingsGroupBox.TabIndex = 0
		Me.SessionSettingsGroupBox.TabStop = False
		Me.SessionSettingsGroupBox.Text = "Settings that apply only to this session (i.e. not saved when FUTURES is exited)"
		'
		'OmitChecksWhenDeletingCheckBox
		'
		Me.OmitChecksWhenDeletingCheckBox.AutoSize = True
		Me.OmitChecksWhenDeletingCheckBox.Location = New System.Drawing.Point(7, 108)
		Me.OmitChecksWhenDeletingCheckBox.Name = "OmitChecksWhenDeletingCheckBox"
		Me.OmitChecksWhenDeletingCheckBox.Size = New System.Drawing.Size(413, 19)
		Me.OmitChecksWhenDeletingCheckBox.TabIndex = 3
		Me.OmitChecksWhenDeletingCheckBox.Text = "Omit checks when deleting database items (if you have Admin privileges)"
		Me.OmitChecksWhenDeletingCheckBox.UseVisualStyleBackColor = True
		'
		'AllowOpenDamagedModelsCheckBox
		'
		Me.AllowOpenDamagedModelsCheckBox.AutoSize = True
		Me.AllowOpenDamagedModelsCheckBox.Location = New System.Drawing.Point(7, 80)
		Me.AllowOpenDamagedModelsCheckBox.Name = "AllowOpenDamagedModelsCheckBox"
		Me.AllowOpenDamagedModelsCheckBox.Size = New System.Drawing.Size(394, 19)
		Me.AllowOpenDamagedModelsCheckBox.TabIndex = 2
		Me.AllowOpenDamagedModelsCheckBox.Text = "Allow opening of Models that are damaged or saved by newer version"
		Me.AllowOpenDamagedModelsCheckBox.UseVisualStyleBackColor = True
		'
		'DisableBatchWritingCheckBox
		'
		Me.DisableBatchWritingCheckBox.AutoSize = True
		Me.DisableBatchWritingCheckBox.Location = New System.Drawing.Point(7, 52)
		Me.DisableBatchWritingCheckBox.Name = "DisableBatchWritingCheckBox"
		Me.DisableBatchWritingCheckBox.Size = New System.Drawing.Size(225, 19)
		Me.DisableBatchWritingCheckBox.TabIndex = 1
		Me.DisableBatchWritingCheckBox.Text = "Disable batch writing for all databases"
		Me.DisableBatchWritingCheckBox.UseVisualStyleBackColor = True
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(5, 89)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(196, 15)
		Me.Label4.TabIndex = 4
		Me.Label4.Text = "Database command time-out (secs)"
		'
		'timeOutTextBox
		'
		Me.timeOutTextBox.Location = New System.Drawing.Point(236, 85)
		Me.timeOutTextBox.Name = "timeOutTextBox"
		Me.timeOutTextBox.Size = New System.Drawing.Size(107, 23)
		Me.timeOutTextBox.TabIndex = 5
		'
		'Label5
		'
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(10, 150)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(191, 15)
		Me.Label5.TabIndex = 8
		Me.Label5.Text = "Max number of calculation threads"
		'
		'maxThreadsTextBox
		'
		Me.maxThreadsTextBox.Location = New System.Drawing.Point(236, 146)
		Me.maxThreadsTextBox.Name = "maxThreadsTextBox"
		Me.maxThreadsTextBox.Size = New System.Drawing.Size(107, 23)
		Me.maxThreadsTextBox.TabIndex = 9
		'
		'InteractiveChartsSettingsGroupBox
		'
		Me.InteractiveChartsSettingsGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.InteractiveChartsSettingsGroupBox.Controls.Add(Me.NumberOfOtherDeclinesTextBox)
		Me.InteractiveChartsSettingsGroupBox.Controls.Add(Me.Label7)
		Me.InteractiveChartsSettingsGroupBox.Controls.Add(Me.OilCutCheckBox)
		Me.InteractiveChartsSettingsGroupBox.Controls.Add(Me.EachOthersUrCheckBox)
		Me.InteractiveChartsSettingsGroupBox.Controls.Add(Me.ClickLineCheckBox)
		Me.InteractiveChartsSettingsGroupBox.Location = New System.Drawing.Point(7, 154)
		Me.InteractiveChartsSettingsGroupBox.Name = "InteractiveChartsSettingsGroupBox"
		Me.InteractiveChartsSettingsGroupBox.Size = New System.Drawing.Size(539, 154)
		Me.InteractiveChartsSettingsGroupBox.TabIndex = 1
		Me.InteractiveChartsSettingsGroupBox.TabStop = False
		Me.InteractiveChartsSettingsGroupBox.Text = "Interactive Decline Charts"
		'
		'NumberOfOtherDeclinesTextBox
		'
		Me.NumberOfOtherDeclinesTextBox.Location = New System.Drawing.Point(239, 118)
		Me.NumberOfOtherDeclinesTextBox.Name = "NumberOfOtherDeclinesTextBox"
		Me.NumberOfOtherDeclinesTextBox.Size = New System.Drawing.Size(59, 23)
		Me.NumberOfOtherDeclinesTextBox.TabIndex = 4
		'
		'Label7
		'
		Me.Label7.AutoSize = True
		Me.Label7.Location = New System.Drawing.Point(7, 122)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(186, 15)
		Me.Label7.TabIndex = 3
		Me.Label7.Text = "Max number of other wells shown"
		'
		'OilCutCheckBox
		'
		Me.OilCutCheckBox.AutoSize = True
		Me.OilCutCheckBox.Location = New System.Drawing.Point(7, 85)
		Me.OilCutCheckBox.Name = "OilCutCheckBox"
		Me.OilCutCheckBox.Size = New System.Drawing.Size(206, 19)
		Me.OilCutCheckBox.TabIndex = 2
		Me.OilCutCheckBox.Text = "Show Oil-cut instead of Water-cut"
		Me.OilCutCheckBox.UseVisualStyleBackColor = True
		'
		'EachOthersUrCheckBox
		'
		Me.EachOthersUrCheckBox.AutoSize = True
		Me.EachOthersUrCheckBox.Location = New System.Drawing.Point(7, 57)
		Me.EachOthersUrCheckBox.Name = "EachOthersUrCheckBox"
		Me.EachOthersUrCheckBox.Size = New System.Drawing.Size(244, 19)
		Me.EachOthersUrCheckBox.TabIndex = 1
		Me.EachOthersUrCheckBox.Text = "Allow Rate Decline to change Cut Decline"
		Me.EachOthersUrCheckBox.UseVisualStyleBackColor = True
		'
		'CacheRefreshTextBox
		'
		Me.CacheRefreshTextBox.Location = New System.Drawing.Point(236, 114)
		Me.CacheRefreshTextBox.Name = "CacheRefreshTextBox"
		Me.CacheRefreshTextBox.Size = New System.Drawing.Size(107, 23)
		Me.CacheRefreshTextBox.TabIndex = 7
		'
		'Label6
		'
		Me.Label6.AutoSize = True
		Me.Label6.Location = New System.Drawing.Point(30, 118)
		Me.Label6.Name = "Label6"
		Me.Label6.Size = New System.Drawing.Size(161, 15)
		Me.Label6.TabIndex = 6
		Me.Label6.Text = "Database cache refresh (secs)"
		'
		'TabControl1
		'
		Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TabControl1.Controls.Add(Me.StartUpSettingsTabPage)
		Me.TabControl1.Controls.Add(Me.ChartSettingsTabPage)
		Me.TabControl1.Controls.Add(Me.TemporarySettingsTabPage)
		Me.TabControl1.Controls.Add(Me.AdvancedSettingsTabPage)
		Me.TabControl1.Location = New System.Drawing.Point(14, 15)
		Me.TabControl1.Name = "TabControl1"
		Me.TabControl1.SelectedIndex = 0
		Me.TabControl1.Size = New System.Drawing.Size(563, 455)
		Me.TabControl1.TabIndex = 0
		'
		'StartUpSettingsTabPage
		'
		Me.StartUpSettingsTabPage.Controls.Add(Me.StartUpGroupBox)
		Me.StartUpSettingsTabPage.Controls.Add(Me.OpenRunGroupBox)
		Me.StartUpSettingsTabPage.Location = New System.Drawing.Point(4, 24)
		Me.StartUpSettingsTabPage.Name = "StartUpSettingsTabPage"
		Me.StartUpSettingsTabPage.Padding = New System.Windows.Forms.Padding(3)
		Me.StartUpSettingsTabPage.Size = New System.Drawing.Size(555, 427)
		Me.StartUpSettingsTabPage.TabIndex = 0
		Me.StartUpSettingsTabPage.Text = "Startup Settings"
		'
		'ChartSettingsTabPage
		'
		Me.ChartSettingsTabPage.Controls.Add(Me.GroupBox4)
		Me.ChartSettingsTabPage.Controls.Add(Me.Frame1)
		Me.ChartSettingsTabPage.Controls.Add(Me.InteractiveChartsSettingsGroupBox)
		Me.ChartSettingsTabPage.Location = New System.Drawing.Point(4, 24)
		Me.ChartSettingsTabPage.Name = "ChartSettingsTabPage"
		Me.ChartSettingsTabPage.Padding = New System.Windows.Forms.Padding(3)
		Me.ChartSettingsTabPage.Size = New System.Drawing.Size(555, 427)
		Me.ChartSettingsTabPage.TabIndex = 1
		Me.ChartSettingsTabPage.Text = "Chart Settings"
		'
		'GroupBox4
		'
		Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox4.Controls.Add(Me.DisplayCapacitiesCheckBox)
		Me.GroupBox4.Controls.Add(Me.DisplayVoidageCheckBox)
		Me.GroupBox4.Location = New System.Drawing.Point(7, 324)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(539, 88)
		Me.GroupBox4.TabIndex = 2
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Production Profiles on Screen Charts"
		'
		'DisplayCapacitiesCheckBox
		'
		Me.DisplayCapacitiesCheckBox.AutoSize = True
		Me.DisplayCapacitiesCheckBox.Location = New System.Drawing.Point(7, 57)
		Me.DisplayCapacitiesCheckBox.Name = "DisplayCapacitiesCheckBox"
		Me.DisplayCapacitiesCheckBox.Size = New System.Drawing.Size(245, 19)
		Me.DisplayCapacitiesCheckBox.TabIndex = 1
		Me.DisplayCapacitiesCheckBox.Text = "Display Capacities in Operating Day Chart"
		Me.DisplayCapacitiesCheckBox.UseVisualStyleBackColor = True
		'
		'DisplayVoidageCheckBox
		'
		Me.DisplayVoidageCheckBox.AutoSize = True
		Me.DisplayVoidageCheckBox.Location = New System.Drawing.Point(8, 32)
		Me.DisplayVoidageCheckBox.Name = "DisplayVoidageCheckBox"
		Me.DisplayVoidageCheckBox.Size = New System.Drawing.Size(204, 19)
		Me.DisplayVoidageCheckBox.TabIndex = 0
		Me.DisplayVoidageCheckBox.Text = "Display Voidage and Replacement"
		Me.DisplayVoidageCheckBox.UseVisualStyleBackColor = True
		'
		'TemporarySettingsTabPage
		'
		Me.TemporarySettingsTabPage.Controls.Add(Me.SessionSettingsGroupBox)
		Me.TemporarySettingsTabPage.Location = New System.Drawing.Point(4, 24)
		Me.TemporarySettingsTabPage.Name = "TemporarySettingsTabPage"
		Me.TemporarySettingsTabPage.Padding = New System.Windows.Forms.Padding(3)
		Me.TemporarySettingsTabPage.Size = New System.Drawing.Size(555, 427)
		Me.TemporarySettingsTabPage.TabIndex = 2
		Me.TemporarySettingsTabPage.Text = "Temporary Settings"
		'
		'AdvancedSettingsTabPage
		'
		Me.AdvancedSettingsTabPage.Controls.Add(Me.GroupBox3)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.GroupBox2)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.GroupBox1)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.DateTimeFormatGroupBox)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.Label2)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.selectFromScenariosCheckBox)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.CacheRefreshTextBox)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.utilityFolderBox)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.Label6)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.Command1)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.maxThreadsTextBox)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.Label4)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.Label5)
		Me.AdvancedSettingsTabPage.Controls.Add(Me.timeOutTextBox)
		Me.AdvancedSettingsTabPage.Location = New System.Drawing.Point(4, 24)
		Me.AdvancedSettingsTabPage.Name = "AdvancedSettingsTabPage"
		Me.AdvancedSettingsTabPage.Size = New System.Drawing.Size(555, 427)
		Me.AdvancedSettingsTabPage.TabIndex = 3
		Me.AdvancedSettingsTabPage.Text = "Advanced"
		'
		'GroupBox3
		'
		Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox3.Location = New System.Drawing.Point(4, 225)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(663, 3)
		Me.GroupBox3.TabIndex = 12
		Me.GroupBox3.TabStop = False
		'
		'GroupBox2
		'
		Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox2.Location = New System.Drawing.Point(4, 187)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(663, 3)
		Me.GroupBox2.TabIndex = 10
		Me.GroupBox2.TabStop = False
		'
		'GroupBox1
		'
		Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GroupBox1.Location = New System.Drawing.Point(4, 70)
		Me.GroupBox1.Name = "GroupBox1"
		Me.GroupBox1.Size = New System.Drawing.Size(663, 3)
		Me.GroupBox1.TabIndex = 3
		Me.GroupBox1.TabStop = False
		'
		'DateTimeFormatGroupBox
		'
		Me.DateTimeFormatGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.Label14)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.timeSampleLabel)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.dateSampleLabel)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.TimePatternsComboBox)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.DatePatternsComboBox)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.UseSystemDateFormatCheckBox)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.Label13)
		Me.DateTimeFormatGroupBox.Controls.Add(Me.Label12)
		Me.DateTimeFormatGroupBox.Location = New System.Drawing.Point(4, 235)
		Me.DateTimeFormatGroupBox.Name = "DateTimeFormatGroupBox"
		Me.DateTimeFormatGroupBox.Size = New System.Drawing.Size(663, 156)
		Me.DateTimeFormatGroupBox.TabIndex = 13
		Me.DateTimeFormatGroupBox.TabStop = False
		Me.DateTimeFormatGroupBox.Text = "Date and Time Format"
		'
		'Label14
		'
		Me.Label14.AutoSize = True
		Me.Label14.Location = New System.Drawing.Point(7, 114)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(536, 15)
		Me.Label14.TabIndex = 7
		Me.Label14.Text = "Updates to the Date and Time formats will require restarting FUTURES for the changes to take effect. "
		'
		'timeSampleLabel
		'
		Me.timeSampleLabel.AutoSize = True
		Me.timeSampleLabel.Location = New System.Drawing.Point(275, 89)
		Me.timeSampleLabel.Name = "timeSampleLabel"
		Me.timeSampleLabel.Size = New System.Drawing.Size(54, 15)
		Me.timeSampleLabel.TabIndex = 6
		Me.timeSampleLabel.Text = "example:"
		'
		'dateSampleLabel
		'
		Me.dateSampleLabel.AutoSize = True
		Me.dateSampleLabel.Location = New System.Drawing.Point(275, 55)
		Me.dateSampleLabel.Name = "dateSampleLabel"
		Me.dateSampleLabel.Size = New System.Drawing.Size(54, 15)
		Me.dateSampleLabel.TabIndex = 3
		Me.dateSampleLabel.Text = "example:"
		'
		'TimePatternsComboBox
		'
		Me.TimePatternsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.TimePatternsComboBox.FormattingEnabled = True
		Me.TimePatternsComboBox.Location = New System.Drawing.Point(92, 85)
		Me.TimePatternsComboBox.Name = "TimePatternsComboBox"
		Me.TimePatternsComboBox.Size = New System.Drawing.Size(176, 23)
		Me.TimePatternsComboBox.TabIndex = 5
		'
		'DatePatternsComboBox
		'
		Me.DatePatternsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.DatePatternsComboBox.FormattingEnabled = True
		Me.DatePatternsComboBox.Location = New System.Drawing.Point(92, 52)
		Me.DatePatternsComboBox.Name = "DatePatternsComboBox"
		Me.DatePatternsComboBox.Size = New System.Drawing.Size(176, 23)
		Me.DatePatternsComboBox.TabIndex = 2
		'
		'UseSystemDateFormatCheckBox
		'
		Me.UseSystemDateFormatCheckBox.AutoSize = True
		Me.UseSystemDateFormatCheckBox.Location = New System.Drawing.Point(7, 23)
		Me.UseSystemDateFormatCheckBox.Name = "UseSystemDateFormatCheckBox"
		Me.UseSystemDateFormatCheckBox.Size = New System.Drawing.Size(210, 19)
		Me.UseSystemDateFormatCheckBox.TabIndex = 0
		Me.UseSystemDateFormatCheckBox.Text = "Use System Date and Time formats"
		Me.UseSystemDateFormatCheckBox.UseVisualStyleBackColor = True
		'
		'Label13
		'
		Me.Label13.AutoSize = True
		Me.Label13.Location = New System.Drawing.Point(7, 89)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(75, 15)
		Me.Label13.TabIndex = 4
		Me.Label13.Text = "Time Format"
		'
		'Label12
		'
		Me.Label12.AutoSize = True
		Me.Label12.Location = New System.Drawing.Point(7, 55)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(72, 15)
		Me.Label12.TabIndex = 1
		Me.Label12.Text = "Date Format"
		'
		'frmOptions
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.ClientSize = New System.Drawing.Size(591, 521)
		Me.Controls.Add(Me.TabControl1)
		Me.Controls.Add(Me.OKbutton)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.Name = "frmOptions"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "Options"
		Me.Frame1.ResumeLayout(False)
		Me.Frame1.PerformLayout()
		Me.StartUpGroupBox.ResumeLayout(False)
		Me.StartUpGroupBox.PerformLayout()
		Me.OpenRunGroupBox.ResumeLayout(False)
		Me.OpenRunGroupBox.PerformLayout()
		Me.SessionSettingsGroupBox.ResumeLayout(False)
		Me.SessionSettingsGroupBox.PerformLayout()
		Me.InteractiveChartsSettingsGroupBox.ResumeLayout(False)
		Me.InteractiveChartsSettingsGroupBox.PerformLayout()
		Me.TabControl1.ResumeLayout(False)
		Me.StartUpSettingsTabPage.ResumeLayout(False)
		Me.StartUpSettingsTabPage.PerformLayout()
		Me.ChartSettingsTabPage.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.GroupBox4.PerformLayout()
		Me.TemporarySettingsTabPage.ResumeLayout(False)
		Me.AdvancedSettingsTabPage.ResumeLayout(False)
		Me.AdvancedSettingsTabPage.PerformLayout()
		Me.DateTimeFormatGroupBox.ResumeLayout(False)
		Me.DateTimeFormatGroupBox.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
