<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditMapLabelOrContainerForm
    Inherits FUTURES.GUI.EditRunEntityForm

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
        components = New ComponentModel.Container()
        ContextMenuStrip1 = New ContextMenuStrip(components)
        DeleteRowToolStripMenuItem = New ToolStripMenuItem()
        MultipleCategorisationsGroupBox = New GroupBox()
        Label2 = New Label()
        AndRadioButton = New RadioButton()
        OrRadioButton = New RadioButton()
        CheckSelectedToolStripMenuItem = New ToolStripMenuItem()
        NamesTableLayoutPanel = New TableLayoutPanel()
        Label1 = New Label()
        Label4 = New Label()
        NameTextBox = New TextBox()
        GUIDLabel = New Label()
        TextFormatGroupBox = New GroupBox()
        TextFormatTableLayoutPanel = New TableLayoutPanel()
        Label7 = New Label()
        Label9 = New Label()
        Label5 = New Label()
        Label6 = New Label()
        FlowLayoutPanel1 = New FlowLayoutPanel()
        FontDetailsLabel = New Label()
        SetFontButton = New Button()
        VerticalAlignmentComboBox = New ComboBox()
        HorizontalAlignmentComboBox = New ComboBox()
        FontColorBrowseControl = New EvvezoColorBrowseControl()
        ShapeFormatGroupBox = New GroupBox()
        ShapeFormatTableLayoutPanel = New TableLayoutPanel()
        Label8 = New Label()
        Label10 = New Label()
        Label11 = New Label()
        FlowLayoutPanel3 = New FlowLayoutPanel()
        TransparencyTrackBar = New TrackBar()
        TransparencyNumericUpDown = New NumericUpDown()
        FlowLayoutPanel4 = New FlowLayoutPanel()
        ShapeIDLabel = New Label()
        SelectShapeButton = New Button()
        RectangleOption = New RadioButton()
        RoundedRectangleOption = New RadioButton()
        FillColorBrowseControl = New EvvezoColorBrowseControl()
        TabControl1 = New TabControl()
        TabPage1 = New TabPage()
        TabPage2 = New TabPage()
        RemarksTextBox = New TextBox()
        ContextMenuStrip1.SuspendLayout()
        MultipleCategorisationsGroupBox.SuspendLayout()
        NamesTableLayoutPanel.SuspendLayout()
        TextFormatGroupBox.SuspendLayout()
        TextFormatTableLayoutPanel.SuspendLayout()
        FlowLayoutPanel1.SuspendLayout()
        ShapeFormatGroupBox.SuspendLayout()
        ShapeFormatTableLayoutPanel.SuspendLayout()
        FlowLayoutPanel3.SuspendLayout()
        CType(TransparencyTrackBar, ComponentModel.ISupportInitialize).BeginInit()
        CType(TransparencyNumericUpDown, ComponentModel.ISupportInitialize).BeginInit()
        FlowLayoutPanel4.SuspendLayout()
        TabControl1.SuspendLayout()
        TabPage1.SuspendLayout()
        TabPage2.SuspendLayout()
        SuspendLayout()
        ' 
        ' ContextMenuStrip1
        ' 
        ContextMenuStrip1.ImageScalingSize = New Size(32, 32)
        ContextMenuStrip1.Items.AddRange(New ToolStripItem() {DeleteRowToolStripMenuItem})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.Size = New Size(134, 26)
        ' 
        ' DeleteRowToolStripMenuItem
        ' 
        DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        DeleteRowToolStripMenuItem.Size = New Size(133, 22)
        DeleteRowToolStripMenuItem.Text = "Delete Row"
        ' 
        ' MultipleCategorisationsGroupBox
        ' 
        MultipleCategorisationsGroupBox.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        MultipleCategorisationsGroupBox.Controls.Add(Label2)
        MultipleCategorisationsGroupBox.Controls.Add(AndRadioButton)
        MultipleCategorisationsGroupBox.Controls.Add(OrRadioButton)
        MultipleCategorisationsGroupBox.Location = New Point(6, 640)
        MultipleCategorisationsGroupBox.Name = "MultipleCategorisationsGroupBox"
        MultipleCategorisationsGroupBox.Size = New Size(515, 66)
        MultipleCategorisationsGroupBox.TabIndex = 60
        MultipleCategorisationsGroupBox.TabStop = False
        MultipleCategorisationsGroupBox.Text = "Selection of Wells from multiple Categorisations (e.g. reservoirs A, B and nodes X, Y)"
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Font = New Font("Segoe UI", 8.25F, FontStyle.Italic)
        Label2.Location = New Point(12, 48)
        Label2.Name = "Label2"
        Label2.Size = New Size(530, 13)
        Label2.TabIndex = 2
        Label2.Text = "Note: If a well is included in multiple Categorisations, the lowest 'Share of Productio" & "n' will be used for that well."
        ' 
        ' AndRadioButton
        ' 
        AndRadioButton.AutoSize = True
        AndRadioButton.Location = New Point(307, 21)
        AndRadioButton.Name = "AndRadioButton"
        AndRadioButton.Size = New Size(273, 19)
        AndRadioButton.TabIndex = 1
        AndRadioButton.Text = "AND - All wells that are in (A or B) AND (X or Y)"
        AndRadioButton.UseVisualStyleBackColor = True
        ' 
        ' OrRadioButton
        ' 
        OrRadioButton.AutoSize = True
        OrRadioButton.Checked = True
        OrRadioButton.Location = New Point(15, 21)
        OrRadioButton.Name = "OrRadioButton"
        OrRadioButton.Size = New Size(255, 19)
        OrRadioButton.TabIndex = 0
        OrRadioButton.TabStop = True
        OrRadioButton.Text = "OR - All wells that are in (A or B) OR (X or Y)"
        OrRadioButton.UseVisualStyleBackColor = True
        ' 
        ' CheckSelectedToolStripMenuItem
        ' 
        CheckSelectedToolStripMenuItem.Name = "CheckSelectedToolStripMenuItem"
        CheckSelectedToolStripMenuItem.Size = New Size(167, 22)
        CheckSelectedToolStripMenuItem.Text = "Check Selected"
        ' 
        ' NamesTableLayoutPanel
        ' 
        NamesTableLayoutPanel.ColumnCount = 2
        NamesTableLayoutPanel.ColumnStyles.Add(New ColumnStyle())
        NamesTableLayoutPanel.ColumnStyles.Add(New ColumnStyle())
        NamesTableLayoutPanel.Controls.Add(Label1, 0, 0)
        NamesTableLayoutPanel.Controls.Add(Label4, 0, 1)
        NamesTableLayoutPanel.Controls.Add(NameTextBox, 1, 0)
        NamesTableLayoutPanel.Controls.Add(GUIDLabel, 1, 1)
        NamesTableLayoutPanel.Dock = DockStyle.Top
        NamesTableLayoutPanel.Location = New Point(3, 3)
        NamesTableLayoutPanel.Name = "NamesTableLayoutPanel"
        NamesTableLayoutPanel.RowCount = 2
        NamesTableLayoutPanel.RowStyles.Add(New RowStyle())
        NamesTableLayoutPanel.RowStyles.Add(New RowStyle())
        NamesTableLayoutPanel.Size = New Size(538, 41)
        NamesTableLayoutPanel.TabIndex = 0
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Dock = DockStyle.Fill
        Label1.Location = New Point(3, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(42, 29)
        Label1.TabIndex = 0
        Label1.Text = "Name:"
        Label1.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        Label4.Dock = DockStyle.Fill
        Label4.ImageAlign = ContentAlignment.MiddleLeft
        Label4.Location = New Point(3, 29)
        Label4.Name = "Label4"
        Label4.Size = New Size(42, 15)
        Label4.TabIndex = 2
        Label4.Text = "ID:"
        Label4.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' NameTextBox
        ' 
        NameTextBox.Dock = DockStyle.Fill
        NameTextBox.Location = New Point(51, 3)
        NameTextBox.Name = "NameTextBox"
        NameTextBox.Size = New Size(484, 23)
        NameTextBox.TabIndex = 1
        ' 
        ' GUIDLabel
        ' 
        GUIDLabel.AutoSize = True
        GUIDLabel.Dock = DockStyle.Fill
        GUIDLabel.Location = New Point(51, 29)
        GUIDLabel.Name = "GUIDLabel"
        GUIDLabel.Size = New Size(484, 15)
        GUIDLabel.TabIndex = 3
        GUIDLabel.Text = "GUIDLabel"
        GUIDLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' TextFormatGroupBox
        ' 
        TextFormatGroupBox.AutoSize = True
        TextFormatGroupBox.AutoSizeMode = AutoSizeMode.GrowAndShrink
        TextFormatGroupBox.Controls.Add(TextFormatTableLayoutPanel)
        TextFormatGroupBox.Dock = DockStyle.Top
        TextFormatGroupBox.Location = New Point(3, 44)
        TextFormatGroupBox.Name = "TextFormatGroupBox"
        TextFormatGroupBox.Size = New Size(538, 148)
        TextFormatGroupBox.TabIndex = 0
        TextFormatGroupBox.TabStop = False
        TextFormatGroupBox.Text = "Text Format"
        ' 
        ' TextFormatTableLayoutPanel
        ' 
        TextFormatTableLayoutPanel.AutoSize = True
        TextFormatTableLayoutPanel.ColumnCount = 2
        TextFormatTableLayoutPanel.ColumnStyles.Add(New ColumnStyle())
        TextFormatTableLayoutPanel.ColumnStyles.Add(New ColumnStyle())
        TextFormatTableLayoutPanel.Controls.Add(Label7, 0, 0)
        TextFormatTableLayoutPanel.Controls.Add(Label9, 0, 1)
        TextFormatTableLayoutPanel.Controls.Add(Label5, 0, 2)
        TextFormatTableLayoutPanel.Controls.Add(Label6, 0, 3)
        TextFormatTableLayoutPanel.Controls.Add(FlowLayoutPanel1, 1, 0)
        TextFormatTableLayoutPanel.Controls.Add(VerticalAlignmentComboBox, 1, 2)
        TextFormatTableLayoutPanel.Controls.Add(HorizontalAlignmentComboBox, 1, 3)
        TextFormatTableLayoutPanel.Controls.Add(FontColorBrowseControl, 1, 1)
        TextFormatTableLayoutPanel.Dock = DockStyle.Fill
        TextFormatTableLayoutPanel.Location = New Point(3, 19)
        TextFormatTableLayoutPanel.Name = "TextFormatTableLayoutPanel"
        TextFormatTableLayoutPanel.RowCount = 4
        TextFormatTableLayoutPanel.RowStyles.Add(New RowStyle())
        TextFormatTableLayoutPanel.RowStyles.Add(New RowStyle())
        TextFormatTableLayoutPanel.RowStyles.Add(New RowStyle())
        TextFormatTableLayoutPanel.RowStyles.Add(New RowStyle())
        TextFormatTableLayoutPanel.Size = New Size(532, 126)
        TextFormatTableLayoutPanel.TabIndex = 0
        ' 
        ' Label7
        ' 
        Label7.AutoSize = True
        Label7.Dock = DockStyle.Fill
        Label7.Location = New Point(3, 0)
        Label7.Name = "Label7"
        Label7.Size = New Size(124, 37)
        Label7.TabIndex = 0
        Label7.Text = "Font:"
        Label7.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        Label9.Dock = DockStyle.Fill
        Label9.Location = New Point(3, 37)
        Label9.Name = "Label9"
        Label9.Size = New Size(124, 31)
        Label9.TabIndex = 1
        Label9.Text = "Font Color:"
        Label9.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label5
        ' 
        Label5.AutoSize = True
        Label5.Dock = DockStyle.Fill
        Label5.Location = New Point(3, 68)
        Label5.Name = "Label5"
        Label5.Size = New Size(124, 29)
        Label5.TabIndex = 3
        Label5.Text = "Vertical Alignment:"
        Label5.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label6
        ' 
        Label6.AutoSize = True
        Label6.Dock = DockStyle.Fill
        Label6.Location = New Point(3, 97)
        Label6.Name = "Label6"
        Label6.Size = New Size(124, 29)
        Label6.TabIndex = 5
        Label6.Text = "Horizontal Alignment:"
        Label6.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' FlowLayoutPanel1
        ' 
        FlowLayoutPanel1.AutoSize = True
        FlowLayoutPanel1.Controls.Add(FontDetailsLabel)
        FlowLayoutPanel1.Controls.Add(SetFontButton)
        FlowLayoutPanel1.Dock = DockStyle.Fill
        FlowLayoutPanel1.Location = New Point(133, 3)
        FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        FlowLayoutPanel1.Size = New Size(396, 31)
        FlowLayoutPanel1.TabIndex = 1
        ' 
        ' FontDetailsLabel
        ' 
        FontDetailsLabel.AutoSize = True
        FontDetailsLabel.Dock = DockStyle.Fill
        FontDetailsLabel.Location = New Point(3, 0)
        FontDetailsLabel.Name = "FontDetailsLabel"
        FontDetailsLabel.Size = New Size(41, 31)
        FontDetailsLabel.TabIndex = 0
        FontDetailsLabel.Text = "Label8"
        FontDetailsLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' SetFontButton
        ' 
        SetFontButton.AutoSize = True
        SetFontButton.Location = New Point(50, 3)
        SetFontButton.Name = "SetFontButton"
        SetFontButton.Size = New Size(75, 25)
        SetFontButton.TabIndex = 1
        SetFontButton.Text = "Edit Font"
        SetFontButton.UseVisualStyleBackColor = True
        ' 
        ' VerticalAlignmentComboBox
        ' 
        VerticalAlignmentComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        VerticalAlignmentComboBox.FormattingEnabled = True
        VerticalAlignmentComboBox.Items.AddRange(New Object() {"Top", "Middle", "Bottom"})
        VerticalAlignmentComboBox.Location = New Point(133, 71)
        VerticalAlignmentComboBox.Name = "VerticalAlignmentComboBox"
        VerticalAlignmentComboBox.Size = New Size(195, 23)
        VerticalAlignmentComboBox.TabIndex = 4
        ' 
        ' HorizontalAlignmentComboBox
        ' 
        HorizontalAlignmentComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        HorizontalAlignmentComboBox.FormattingEnabled = True
        HorizontalAlignmentComboBox.Items.AddRange(New Object() {"Left", "Center", "Right"})
        HorizontalAlignmentComboBox.Location = New Point(133, 100)
        HorizontalAlignmentComboBox.Name = "HorizontalAlignmentComboBox"
        HorizontalAlignmentComboBox.Size = New Size(195, 23)
        HorizontalAlignmentComboBox.TabIndex = 6
        ' 
        ' FontColorBrowseControl
        ' 
        FontColorBrowseControl.ButtonWidth = 24
        FontColorBrowseControl.Location = New Point(133, 40)
        FontColorBrowseControl.Name = "FontColorBrowseControl"
        FontColorBrowseControl.SelectedColor = Color.Empty
        FontColorBrowseControl.SelectedColorName = ""
        FontColorBrowseControl.Size = New Size(218, 25)
        FontColorBrowseControl.TabIndex = 2
        ' 
        ' ShapeFormatGroupBox
        ' 
        ShapeFormatGroupBox.Controls.Add(ShapeFormatTableLayoutPanel)
        ShapeFormatGroupBox.Dock = DockStyle.Top
        ShapeFormatGroupBox.Location = New Point(3, 192)
        ShapeFormatGroupBox.Name = "ShapeFormatGroupBox"
        ShapeFormatGroupBox.Size = New Size(538, 148)
        ShapeFormatGroupBox.TabIndex = 1
        ShapeFormatGroupBox.TabStop = False
        ShapeFormatGroupBox.Text = "Shape Format"
        ' 
        ' ShapeFormatTableLayoutPanel
        ' 
        ShapeFormatTableLayoutPanel.AutoSize = True
        ShapeFormatTableLayoutPanel.ColumnCount = 2
        ShapeFormatTableLayoutPanel.ColumnStyles.Add(New ColumnStyle())
        ShapeFormatTableLayoutPanel.ColumnStyles.Add(New ColumnStyle())
        ShapeFormatTableLayoutPanel.Controls.Add(Label8, 0, 0)
        ShapeFormatTableLayoutPanel.Controls.Add(Label10, 0, 1)
        ShapeFormatTableLayoutPanel.Controls.Add(Label11, 0, 2)
        ShapeFormatTableLayoutPanel.Controls.Add(FlowLayoutPanel3, 1, 2)
        ShapeFormatTableLayoutPanel.Controls.Add(FlowLayoutPanel4, 1, 0)
        ShapeFormatTableLayoutPanel.Controls.Add(FillColorBrowseControl, 1, 1)
        ShapeFormatTableLayoutPanel.Dock = DockStyle.Fill
        ShapeFormatTableLayoutPanel.Location = New Point(3, 19)
        ShapeFormatTableLayoutPanel.Name = "ShapeFormatTableLayoutPanel"
        ShapeFormatTableLayoutPanel.RowCount = 3
        ShapeFormatTableLayoutPanel.RowStyles.Add(New RowStyle())
        ShapeFormatTableLayoutPanel.RowStyles.Add(New RowStyle())
        ShapeFormatTableLayoutPanel.RowStyles.Add(New RowStyle())
        ShapeFormatTableLayoutPanel.Size = New Size(532, 126)
        ShapeFormatTableLayoutPanel.TabIndex = 0
        ' 
        ' Label8
        ' 
        Label8.AutoSize = True
        Label8.Dock = DockStyle.Fill
        Label8.Location = New Point(3, 0)
        Label8.Name = "Label8"
        Label8.Size = New Size(79, 37)
        Label8.TabIndex = 0
        Label8.Text = "Shape:"
        Label8.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label10
        ' 
        Label10.AutoSize = True
        Label10.Dock = DockStyle.Fill
        Label10.Location = New Point(3, 37)
        Label10.Name = "Label10"
        Label10.Size = New Size(79, 31)
        Label10.TabIndex = 1
        Label10.Text = "Fill Color:"
        Label10.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' Label11
        ' 
        Label11.AutoSize = True
        Label11.Dock = DockStyle.Fill
        Label11.Location = New Point(3, 68)
        Label11.Name = "Label11"
        Label11.Size = New Size(79, 58)
        Label11.TabIndex = 3
        Label11.Text = "Transparency:"
        Label11.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' FlowLayoutPanel3
        ' 
        FlowLayoutPanel3.AutoSize = True
        FlowLayoutPanel3.AutoSizeMode = AutoSizeMode.GrowAndShrink
        FlowLayoutPanel3.Controls.Add(TransparencyTrackBar)
        FlowLayoutPanel3.Controls.Add(TransparencyNumericUpDown)
        FlowLayoutPanel3.Dock = DockStyle.Fill
        FlowLayoutPanel3.Location = New Point(88, 71)
        FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        FlowLayoutPanel3.Size = New Size(441, 52)
        FlowLayoutPanel3.TabIndex = 5
        ' 
        ' TransparencyTrackBar
        ' 
        TransparencyTrackBar.LargeChange = 10
        TransparencyTrackBar.Location = New Point(3, 3)
        TransparencyTrackBar.Maximum = 100
        TransparencyTrackBar.Name = "TransparencyTrackBar"
        TransparencyTrackBar.Size = New Size(152, 45)
        TransparencyTrackBar.SmallChange = 5
        TransparencyTrackBar.TabIndex = 0
        TransparencyTrackBar.TickFrequency = 10
        ' 
        ' TransparencyNumericUpDown
        ' 
        TransparencyNumericUpDown.Location = New Point(161, 3)
        TransparencyNumericUpDown.Name = "TransparencyNumericUpDown"
        TransparencyNumericUpDown.Size = New Size(53, 23)
        TransparencyNumericUpDown.TabIndex = 1
        TransparencyNumericUpDown.TextAlign = HorizontalAlignment.Center
        ' 
        ' FlowLayoutPanel4
        ' 
        FlowLayoutPanel4.AutoSize = True
        FlowLayoutPanel4.AutoSizeMode = AutoSizeMode.GrowAndShrink
        FlowLayoutPanel4.Controls.Add(ShapeIDLabel)
        FlowLayoutPanel4.Controls.Add(SelectShapeButton)
        FlowLayoutPanel4.Controls.Add(RectangleOption)
        FlowLayoutPanel4.Controls.Add(RoundedRectangleOption)
        FlowLayoutPanel4.Dock = DockStyle.Fill
        FlowLayoutPanel4.Location = New Point(88, 3)
        FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        FlowLayoutPanel4.Size = New Size(441, 31)
        FlowLayoutPanel4.TabIndex = 3
        ' 
        ' ShapeIDLabel
        ' 
        ShapeIDLabel.AutoSize = True
        ShapeIDLabel.Dock = DockStyle.Fill
        ShapeIDLabel.Location = New Point(3, 0)
        ShapeIDLabel.Name = "ShapeIDLabel"
        ShapeIDLabel.Size = New Size(50, 31)
        ShapeIDLabel.TabIndex = 0
        ShapeIDLabel.Text = "ShapeID"
        ShapeIDLabel.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' SelectShapeButton
        ' 
        SelectShapeButton.AutoSize = True
        SelectShapeButton.Dock = DockStyle.Fill
        SelectShapeButton.Location = New Point(59, 3)
        SelectShapeButton.Name = "SelectShapeButton"
        SelectShapeButton.Size = New Size(83, 25)
        SelectShapeButton.TabIndex = 1
        SelectShapeButton.Text = "Select Shape"
        SelectShapeButton.UseVisualStyleBackColor = True
        ' 
        ' RectangleOption
        ' 
        RectangleOption.AutoSize = True
        RectangleOption.Dock = DockStyle.Fill
        RectangleOption.Location = New Point(148, 3)
        RectangleOption.Name = "RectangleOption"
        RectangleOption.Padding = New Padding(0, 0, 20, 0)
        RectangleOption.Size = New Size(97, 25)
        RectangleOption.TabIndex = 2
        RectangleOption.TabStop = True
        RectangleOption.Text = "Rectangle"
        RectangleOption.UseVisualStyleBackColor = True
        ' 
        ' RoundedRectangleOption
        ' 
        RoundedRectangleOption.AutoSize = True
        RoundedRectangleOption.Dock = DockStyle.Fill
        RoundedRectangleOption.Location = New Point(251, 3)
        RoundedRectangleOption.Name = "RoundedRectangleOption"
        RoundedRectangleOption.Size = New Size(128, 25)
        RoundedRectangleOption.TabIndex = 3
        RoundedRectangleOption.TabStop = True
        RoundedRectangleOption.Text = "Rounded Rectangle"
        RoundedRectangleOption.UseVisualStyleBackColor = True
        ' 
        ' FillColorBrowseControl
        ' 
        FillColorBrowseControl.ButtonWidth = 24
        FillColorBrowseControl.Location = New Point(88, 40)
        FillColorBrowseControl.Name = "FillColorBrowseControl"
        FillColorBrowseControl.SelectedColor = Color.Empty
        FillColorBrowseControl.SelectedColorName = ""
        FillColorBrowseControl.Size = New Size(218, 25)
        FillColorBrowseControl.TabIndex = 2
        ' 
        ' TabControl1
        ' 
        TabControl1.Controls.Add(TabPage1)
        TabControl1.Controls.Add(TabPage2)
        TabControl1.Dock = DockStyle.Fill
        TabControl1.Location = New Point(3, 44)
        TabControl1.Name = "TabControl1"
        TabControl1.SelectedIndex = 0
        TabControl1.Size = New Size(552, 449)
        TabControl1.TabIndex = 2
        ' 
        ' TabPage1
        ' 
        TabPage1.BackColor = SystemColors.Control
        TabPage1.Controls.Add(ShapeFormatGroupBox)
        TabPage1.Controls.Add(TextFormatGroupBox)
        TabPage1.Controls.Add(NamesTableLayoutPanel)
        TabPage1.Location = New Point(4, 24)
        TabPage1.Name = "TabPage1"
        TabPage1.Padding = New Padding(3)
        TabPage1.Size = New Size(544, 421)
        TabPage1.TabIndex = 0
        TabPage1.Text = "Basic Data"
        ' 
        ' TabPage2
        ' 
        TabPage2.BackColor = SystemColors.Control
        TabPage2.Controls.Add(RemarksTextBox)
        TabPage2.Location = New Point(4, 24)
        TabPage2.Name = "TabPage2"
        TabPage2.Padding = New Padding(3)
        TabPage2.Size = New Size(544, 421)
        TabPage2.TabIndex = 1
        TabPage2.Text = "Remarks"
        ' 
        ' RemarksTextBox
        ' 
        RemarksTextBox.AcceptsReturn = True
        RemarksTextBox.AcceptsTab = True
        RemarksTextBox.Dock = DockStyle.Fill
        RemarksTextBox.Location = New Point(3, 3)
        RemarksTextBox.Multiline = True
        RemarksTextBox.Name = "RemarksTextBox"
        RemarksTextBox.Size = New Size(538, 415)
        RemarksTextBox.TabIndex = 2
        ' 
        ' EditMapLabelOrContainerForm
        ' 
        AutoScaleMode = AutoScaleMode.None
        ClientSize = New Size(558, 545)
        Controls.Add(TabControl1)
        Controls.Add(MultipleCategorisationsGroupBox)
        Location = New Point(0, 0)
        MinimumSize = New Size(362, 463)
        Name = "EditMapLabelOrContainerForm"
        Padding = New Padding(3)
        Text = "EditMapLabelForm"
        Controls.SetChildIndex(MultipleCategorisationsGroupBox, 0)
        Controls.SetChildIndex(TabControl1, 0)
        ContextMenuStrip1.ResumeLayout(False)
        MultipleCategorisationsGroupBox.ResumeLayout(False)
        MultipleCategorisationsGroupBox.PerformLayout()
        NamesTableLayoutPanel.ResumeLayout(False)
        NamesTableLayoutPanel.PerformLayout()
        TextFormatGroupBox.ResumeLayout(False)
        TextFormatGroupBox.PerformLayout()
        TextFormatTableLayoutPanel.ResumeLayout(False)
        TextFormatTableLayoutPanel.PerformLayout()
        FlowLayoutPanel1.ResumeLayout(False)
        FlowLayoutPanel1.PerformLayout()
        ShapeFormatGroupBox.ResumeLayout(False)
        ShapeFormatGroupBox.PerformLayout()
        ShapeFormatTableLayoutPanel.ResumeLayout(False)
        ShapeFormatTableLayoutPanel.PerformLayout()
        FlowLayoutPanel3.ResumeLayout(False)
        FlowLayoutPanel3.PerformLayout()
        CType(TransparencyTrackBar, ComponentModel.ISupportInitialize).EndInit()
        CType(TransparencyNumericUpDown, ComponentModel.ISupportInitialize).EndInit()
        FlowLayoutPanel4.ResumeLayout(False)
        FlowLayoutPanel4.PerformLayout()
        TabControl1.ResumeLayout(False)
        TabPage1.ResumeLayout(False)
        TabPage1.PerformLayout()
        TabPage2.ResumeLayout(False)
        TabPage2.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents MultipleCategorisationsGroupBox As GroupBox
    Friend WithEvents AndRadioButton As RadioButton
    Friend WithEvents OrRadioButton As RadioButton
    Friend WithEvents Label2 As Label
    Friend WithEvents CheckSelectedToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents DeleteRowToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TextFormatGroupBox As GroupBox
    Friend WithEvents NameTextBox As TextBox
    Friend WithEvents GUIDLabel As Label
    Friend WithEvents TextFormatTableLayoutPanel As TableLayoutPanel
    Friend WithEvents Label9 As Label
    Friend WithEvents SetFontButton As Button
    Friend WithEvents NamesTableLayoutPanel As TableLayoutPanel
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents VerticalAlignmentComboBox As ComboBox
    Friend WithEvents HorizontalAlignmentComboBox As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents FontDetailsLabel As Label
    Friend WithEvents ShapeFormatGroupBox As GroupBox
    Friend WithEvents ShapeFormatTableLayoutPanel As TableLayoutPanel
    Friend WithEvents Label8 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents ShapeIDLabel As Label
    Friend WithEvents SelectShapeButton As Button
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
    Friend WithEvents TransparencyTrackBar As TrackBar
    Friend WithEvents TransparencyNumericUpDown As NumericUpDown
    Friend WithEvents RectangleOption As RadioButton
    Friend WithEvents RoundedRectangleOption As RadioButton
    Friend WithEvents FlowLayoutPanel4 As FlowLayoutPanel
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents RemarksTextBox As TextBox
    Friend WithEvents FontColorBrowseControl As EvvezoColorBrowseControl
    Friend WithEvents FillColorBrowseControl As EvvezoColorBrowseControl
End Class
