<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class testing_frmOptionsV2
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
        Me.StartUpFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.BoldLabel1 = New FUTURES.GUI.BoldLabel()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.BoldLabel2 = New FUTURES.GUI.BoldLabel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.TabControlAdv1 = New Syncfusion.Windows.Forms.Tools.TabControlAdv()
        Me.StartUpTabPageAdv = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.ChartsTabPageAdv = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.TemporaryTabPageAdv = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.AdvancedTabPageAdv = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Me.ChartsFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.BoldLabel3 = New FUTURES.GUI.BoldLabel()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.BoldLabel4 = New FUTURES.GUI.BoldLabel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TemporaryFlowLayoutPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.BoldLabel5 = New FUTURES.GUI.BoldLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.OmitChecksWhenDeletingCheckBox = New System.Windows.Forms.CheckBox()
        Me.AllowOpenDamagedModelsCheckBox = New System.Windows.Forms.CheckBox()
        Me.DisableBatchWritingCheckBox = New System.Windows.Forms.CheckBox()
        Me.WriteFullDebugCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.StartUpFlowLayoutPanel.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TabControlAdv1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlAdv1.SuspendLayout()
        Me.ChartsFlowLayoutPanel.SuspendLayout()
        Me.TemporaryFlowLayoutPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'StartUpFlowLayoutPanel
        '
        Me.StartUpFlowLayoutPanel.Controls.Add(Me.BoldLabel1)
        Me.StartUpFlowLayoutPanel.Controls.Add(Me.RadioButton4)
        Me.StartUpFlowLayoutPanel.Controls.Add(Me.RadioButton3)
        Me.StartUpFlowLayoutPanel.Controls.Add(Me.RadioButton2)
        Me.StartUpFlowLayoutPanel.Controls.Add(Me.RadioButton1)
        Me.StartUpFlowLayoutPanel.Controls.Add(Me.BoldLabel2)
        Me.StartUpFlowLayoutPanel.Controls.Add(Me.ComboBox1)
        Me.StartUpFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.StartUpFlowLayoutPanel.Location = New System.Drawing.Point(547, 35)
        Me.StartUpFlowLayoutPanel.Name = "StartUpFlowLayoutPanel"
        Me.StartUpFlowLayoutPanel.Size = New System.Drawing.Size(229, 262)
        Me.StartUpFlowLayoutPanel.TabIndex = 5
        '
        'BoldLabel1
        '
        Me.BoldLabel1.AutoSize = True
        Me.BoldLabel1.Location = New System.Drawing.Point(3, 23)
        Me.BoldLabel1.Margin = New System.Windows.Forms.Padding(3, 23, 3, 0)
        Me.BoldLabel1.Name = "BoldLabel1"
        Me.BoldLabel1.Size = New System.Drawing.Size(144, 15)
        Me.BoldLabel1.TabIndex = 4
        Me.BoldLabel1.Text = "FUTURES start up option"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(3, 41)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(100, 19)
        Me.RadioButton4.TabIndex = 0
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Show new run"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(3, 66)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(170, 19)
        Me.RadioButton3.TabIndex = 1
        Me.RadioButton3.Text = "Open most recent database"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(3, 91)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(183, 19)
        Me.RadioButton2.TabIndex = 2
        Me.RadioButton2.Text = "Open most recently saved run"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(3, 116)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(181, 19)
        Me.RadioButton1.TabIndex = 3
        Me.RadioButton1.Text = "Show blank FUTURES window"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'BoldLabel2
        '
        Me.BoldLabel2.AutoSize = True
        Me.BoldLabel2.Location = New System.Drawing.Point(3, 161)
        Me.BoldLabel2.Margin = New System.Windows.Forms.Padding(3, 23, 3, 0)
        Me.BoldLabel2.Name = "BoldLabel2"
        Me.BoldLabel2.Size = New System.Drawing.Size(199, 15)
        Me.BoldLabel2.TabIndex = 5
        Me.BoldLabel2.Text = "New/Open Model start up window"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Approval Manager", "Reservoirs", "Networks"})
        Me.ComboBox1.Location = New System.Drawing.Point(3, 179)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(214, 23)
        Me.ComboBox1.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.cancelButton_Renamed, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OkButton, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 411)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(5)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(800, 39)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cancelButton
        '
        Me.cancelButton_Renamed.Location = New System.Drawing.Point(403, 8)
        Me.cancelButton_Renamed.Name = "cancelButton"
        Me.cancelButton_Renamed.Size = New System.Drawing.Size(75, 23)
        Me.cancelButton_Renamed.TabIndex = 1
        Me.cancelButton_Renamed.Text = "Cancel"
        Me.cancelButton_Renamed.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(322, 8)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 0
        Me.OkButton.Text = "OK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'TabControlAdv1
        '
        Me.TabControlAdv1.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.TabControlAdv1.BeforeTouchSize = New System.Drawing.Size(355, 297)
        Me.TabControlAdv1.Controls.Add(Me.StartUpTabPageAdv)
        Me.TabControlAdv1.Controls.Add(Me.ChartsTabPageAdv)
        Me.TabControlAdv1.Controls.Add(Me.TemporaryTabPageAdv)
        Me.TabControlAdv1.Controls.Add(Me.AdvancedTabPageAdv)
        Me.TabControlAdv1.Location = New System.Drawing.Point(32, 47)
        Me.TabControlAdv1.Name = "TabControlAdv1"
        Me.TabControlAdv1.RotateTextWhenVertical = True
        Me.TabControlAdv1.Size = New System.Drawing.Size(355, 297)
        Me.TabControlAdv1.TabIndex = 6
        '
        'StartUpTabPageAdv
        '
        Me.StartUpTabPageAdv.Image = Nothing
        Me.StartUpTabPageAdv.ImageSize = New System.Drawing.Size(16, 16)
        Me.StartUpTabPageAdv.Location = New System.Drawing.Point(75, 1)
        Me.StartUpTabPageAdv.Name = "StartUpTabPageAdv"
        Me.StartUpTabPageAdv.ShowCloseButton = True
        Me.StartUpTabPageAdv.Size = New System.Drawing.Size(278, 294)
        Me.StartUpTabPageAdv.TabIndex = 1
        Me.StartUpTabPageAdv.Text = "Start Up"
        Me.StartUpTabPageAdv.ThemesEnabled = False
        '
        'ChartsTabPageAdv
        '
        Me.ChartsTabPageAdv.Image = Nothing
        Me.ChartsTabPageAdv.ImageSize = New System.Drawing.Size(16, 16)
        Me.ChartsTabPageAdv.Location = New System.Drawing.Point(75, 1)
        Me.ChartsTabPageAdv.Name = "ChartsTabPageAdv"
        Me.ChartsTabPageAdv.ShowCloseButton = True
        Me.ChartsTabPageAdv.Size = New System.Drawing.Size(278, 294)
        Me.ChartsTabPageAdv.TabIndex = 2
        Me.ChartsTabPageAdv.Text = "Charts"
        Me.ChartsTabPageAdv.ThemesEnabled = False
        '
        'TemporaryTabPageAdv
        '
        Me.TemporaryTabPageAdv.Image = Nothing
        Me.TemporaryTabPageAdv.ImageSize = New System.Drawing.Size(16, 16)
        Me.TemporaryTabPageAdv.Location = New System.Drawing.Point(75, 1)
        Me.TemporaryTabPageAdv.Name = "TemporaryTabPageAdv"
        Me.TemporaryTabPageAdv.ShowCloseButton = True
        Me.TemporaryTabPageAdv.Size = New System.Drawing.Size(278, 294)
        Me.TemporaryTabPageAdv.TabIndex = 3
        Me.TemporaryTabPageAdv.Text = "Temporary"
        Me.TemporaryTabPageAdv.ThemesEnabled = False
        '
        'AdvancedTabPageAdv
        '
        Me.AdvancedTabPageAdv.Image = Nothing
        Me.AdvancedTabPageAdv.ImageSize = New System.Drawing.Size(16, 16)
        Me.AdvancedTabPageAdv.Location = New System.Drawing.Point(75, 1)
        Me.AdvancedTabPageAdv.Name = "AdvancedTabPageAdv"
        Me.AdvancedTabPageAdv.ShowCloseButton = True
        Me.AdvancedTabPageAdv.Size = New System.Drawing.Size(278, 294)
        Me.AdvancedTabPageAdv.TabIndex = 4
        Me.AdvancedTabPageAdv.Text = "Advanced"
        Me.AdvancedTabPageAdv.ThemesEnabled = False
        '
        'ChartsFlowLayoutPanel
        '
        Me.ChartsFlowLayoutPanel.AutoScroll = True
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.BoldLabel3)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.RadioButton5)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.RadioButton6)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.BoldLabel4)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.CheckBox1)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.CheckBox2)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.CheckBox3)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.Label1)
        Me.ChartsFlowLayoutPanel.Controls.Add(Me.TextBox1)
        Me.ChartsFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.ChartsFlowLayoutPanel.Location = New System.Drawing.Point(429, 12)
        Me.ChartsFlowLayoutPanel.Name = "ChartsFlowLayoutPanel"
        Me.ChartsFlowLayoutPanel.Size = New System.Drawing.Size(291, 368)
        Me.ChartsFlowLayoutPanel.TabIndex = 7
        Me.ChartsFlowLayoutPanel.WrapContents = False
        '
        'BoldLabel3
        '
        Me.BoldLabel3.AutoSize = True
        Me.BoldLabel3.Location = New System.Drawing.Point(3, 23)
        Me.BoldLabel3.Margin = New System.Windows.Forms.Padding(3, 23, 3, 0)
        Me.BoldLabel3.Name = "BoldLabel3"
        Me.BoldLabel3.Size = New System.Drawing.Size(118, 15)
        Me.BoldLabel3.TabIndex = 0
        Me.BoldLabel3.Text = "Primary chart colors"
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Checked = True
        Me.RadioButton5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton5.Image = My.Resources.Resources.OilRed_GasGreen
        Me.RadioButton5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton5.Location = New System.Drawing.Point(3, 41)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton5.Size = New System.Drawing.Size(214, 50)
        Me.RadioButton5.TabIndex = 3
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.RadioButton5.UseVisualStyleBackColor = False
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RadioButton6.Image = My.Resources.Resources.OilGreen_GasRed
        Me.RadioButton6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RadioButton6.Location = New System.Drawing.Point(3, 97)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RadioButton6.Size = New System.Drawing.Size(214, 50)
        Me.RadioButton6.TabIndex = 3
        Me.RadioButton6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.RadioButton6.UseVisualStyleBackColor = False
        '
        'BoldLabel4
        '
        Me.BoldLabel4.AutoSize = True
        Me.BoldLabel4.Location = New System.Drawing.Point(3, 173)
        Me.BoldLabel4.Margin = New System.Windows.Forms.Padding(3, 23, 3, 0)
        Me.BoldLabel4.Name = "BoldLabel4"
        Me.BoldLabel4.Size = New System.Drawing.Size(149, 15)
        Me.BoldLabel4.TabIndex = 5
        Me.BoldLabel4.Text = "Interactive decline charts"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(3, 191)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(249, 19)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Clicking on line changes scenario or entity"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(3, 216)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(244, 19)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "Allow Rate Decline to change Cut Decline"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(3, 241)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(206, 19)
        Me.CheckBox3.TabIndex = 2
        Me.CheckBox3.Text = "Show Oil-cut instead of Water-cut"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 276)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 13, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(219, 15)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Maximum number of other wells shown"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(3, 294)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(187, 23)
        Me.TextBox1.TabIndex = 4
        '
        'TemporaryFlowLayoutPanel
        '
        Me.TemporaryFlowLayoutPanel.Controls.Add(Me.BoldLabel5)
        Me.TemporaryFlowLayoutPanel.Controls.Add(Me.Label2)
        Me.TemporaryFlowLayoutPanel.Controls.Add(Me.OmitChecksWhenDeletingCheckBox)
        Me.TemporaryFlowLayoutPanel.Controls.Add(Me.AllowOpenDamagedModelsCheckBox)
        Me.TemporaryFlowLayoutPanel.Controls.Add(Me.DisableBatchWritingCheckBox)
        Me.TemporaryFlowLayoutPanel.Controls.Add(Me.WriteFullDebugCheckBox)
        Me.TemporaryFlowLayoutPanel.Controls.Add(Me.Label3)
        Me.TemporaryFlowLayoutPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.TemporaryFlowLayoutPanel.Location = New System.Drawing.Point(366, 12)
        Me.TemporaryFlowLayoutPanel.Name = "TemporaryFlowLayoutPanel"
        Me.TemporaryFlowLayoutPanel.Size = New System.Drawing.Size(383, 333)
        Me.TemporaryFlowLayoutPanel.TabIndex = 8
        Me.TemporaryFlowLayoutPanel.WrapContents = False
        '
        'BoldLabel5
        '
        Me.BoldLabel5.AutoSize = True
        Me.BoldLabel5.Location = New System.Drawing.Point(3, 23)
        Me.BoldLabel5.Margin = New System.Windows.Forms.Padding(3, 23, 3, 0)
        Me.BoldLabel5.Name = "BoldLabel5"
        Me.BoldLabel5.Size = New System.Drawing.Size(164, 15)
        Me.BoldLabel5.TabIndex = 8
        Me.BoldLabel5.Text = "Settings for this session only"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(284, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "These settings are not saved when FUTURES is closed"
        '
        'OmitChecksWhenDeletingCheckBox
        '
        Me.OmitChecksWhenDeletingCheckBox.AutoSize = True
        Me.OmitChecksWhenDeletingCheckBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OmitChecksWhenDeletingCheckBox.Location = New System.Drawing.Point(3, 56)
        Me.OmitChecksWhenDeletingCheckBox.Name = "OmitChecksWhenDeletingCheckBox"
        Me.OmitChecksWhenDeletingCheckBox.Size = New System.Drawing.Size(413, 19)
        Me.OmitChecksWhenDeletingCheckBox.TabIndex = 7
        Me.OmitChecksWhenDeletingCheckBox.Text = "Omit checks when deleting database items (if you have Admin privileges)"
        Me.OmitChecksWhenDeletingCheckBox.UseVisualStyleBackColor = False
        '
        'AllowOpenDamagedModelsCheckBox
        '
        Me.AllowOpenDamagedModelsCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowOpenDamagedModelsCheckBox.AutoSize = True
        Me.AllowOpenDamagedModelsCheckBox.Location = New System.Drawing.Point(3, 81)
        Me.AllowOpenDamagedModelsCheckBox.Name = "AllowOpenDamagedModelsCheckBox"
        Me.AllowOpenDamagedModelsCheckBox.Size = New System.Drawing.Size(413, 19)
        Me.AllowOpenDamagedModelsCheckBox.TabIndex = 6
        Me.AllowOpenDamagedModelsCheckBox.Text = "Allow opening of Models that are damaged or saved by newer version"
        Me.AllowOpenDamagedModelsCheckBox.UseVisualStyleBackColor = True
        '
        'DisableBatchWritingCheckBox
        '
        Me.DisableBatchWritingCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DisableBatchWritingCheckBox.AutoSize = True
        Me.DisableBatchWritingCheckBox.Location = New System.Drawing.Point(3, 106)
        Me.DisableBatchWritingCheckBox.Name = "DisableBatchWritingCheckBox"
        Me.DisableBatchWritingCheckBox.Size = New System.Drawing.Size(413, 19)
        Me.DisableBatchWritingCheckBox.TabIndex = 5
        Me.DisableBatchWritingCheckBox.Text = "Disable batch writing for all databases"
        Me.DisableBatchWritingCheckBox.UseVisualStyleBackColor = True
        '
        'WriteFullDebugCheckBox
        '
        Me.WriteFullDebugCheckBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WriteFullDebugCheckBox.AutoSize = True
        Me.WriteFullDebugCheckBox.Location = New System.Drawing.Point(3, 131)
        Me.WriteFullDebugCheckBox.Name = "WriteFullDebugCheckBox"
        Me.WriteFullDebugCheckBox.Size = New System.Drawing.Size(413, 19)
        Me.WriteFullDebugCheckBox.TabIndex = 4
        Me.WriteFullDebugCheckBox.Text = "Write full debug information to log"
        Me.WriteFullDebugCheckBox.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Top) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 153)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(413, 30)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Label3 s;.gfkl;sdk;g s;fk;lsdf sdlfjksdl;kfm l;ksadfj;lsdm ;lsdfk asdl;dskf;lsadmf " &
    ";ldjsfl;dms f ;lsdfkmdsa  ;ldsafkj dsf ;lsedjf;ladsmf"
        '
        'frmOptionsV2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.TemporaryFlowLayoutPanel)
        Me.Controls.Add(Me.ChartsFlowLayoutPanel)
        Me.Controls.Add(Me.TabControlAdv1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StartUpFlowLayoutPanel)
        Me.Name = "frmOptionsV2"
        Me.Text = "frmOptions"
        Me.StartUpFlowLayoutPanel.ResumeLayout(False)
        Me.StartUpFlowLayoutPanel.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.TabControlAdv1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlAdv1.ResumeLayout(False)
        Me.ChartsFlowLayoutPanel.ResumeLayout(False)
        Me.ChartsFlowLayoutPanel.PerformLayout()
        Me.TemporaryFlowLayoutPanel.ResumeLayout(False)
        Me.TemporaryFlowLayoutPanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents cancelButton_Renamed As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents BoldLabel1 As GUI.BoldLabel
    Friend WithEvents StartUpFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BoldLabel2 As GUI.BoldLabel
    Friend WithEvents TabControlAdv1 As Syncfusion.Windows.Forms.Tools.TabControlAdv
    Friend WithEvents StartUpTabPageAdv As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents ChartsTabPageAdv As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents TemporaryTabPageAdv As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents AdvancedTabPageAdv As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents ChartsFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BoldLabel3 As GUI.BoldLabel
    Friend WithEvents RadioButton6 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents BoldLabel4 As GUI.BoldLabel
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TemporaryFlowLayoutPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents BoldLabel5 As GUI.BoldLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents OmitChecksWhenDeletingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AllowOpenDamagedModelsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DisableBatchWritingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents WriteFullDebugCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
