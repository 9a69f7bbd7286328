<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EvvezoPictogramUserEditControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ShapeFormatGroupBox = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel6 = New System.Windows.Forms.FlowLayoutPanel()
        Me.PictogramSizeTextBox = New System.Windows.Forms.TextBox()
        Me.defaultSizeLabel = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel4 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ShapeIDTextBox = New System.Windows.Forms.TextBox()
        Me.SelectShapeButton = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel5 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FillColorBrowseControl = New FUTURES.GUI.EvvezoColorBrowseControl()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.TextFormatGroupBox = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TextColorBrowseControl = New FUTURES.GUI.EvvezoColorBrowseControl()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FontDescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.EditFontButton = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel()
        Me.TextPlacementComboBox = New System.Windows.Forms.ComboBox()
        Me.SpacerPanel1 = New System.Windows.Forms.Panel()
        Me.SpacerPanel2 = New System.Windows.Forms.Panel()
        Me.ParentLineGroupBox = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel7 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ParentLineColorBrowseControl = New FUTURES.GUI.EvvezoColorBrowseControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel9 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ParentLineWidthTextBox = New System.Windows.Forms.TextBox()
        Me.defaultParentLineLabel = New System.Windows.Forms.Label()
        Me.StepParentLineGroupBox = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.FlowLayoutPanel10 = New System.Windows.Forms.FlowLayoutPanel()
        Me.StepParentLineColorBrowseControl = New FUTURES.GUI.EvvezoColorBrowseControl()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel12 = New System.Windows.Forms.FlowLayoutPanel()
        Me.StepParentLineWidthTextBox = New System.Windows.Forms.TextBox()
        Me.defaultStepParentLineLabel = New System.Windows.Forms.Label()
        Me.SpacerPanel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ShapeFormatGroupBox.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel6.SuspendLayout()
        Me.FlowLayoutPanel4.SuspendLayout()
        Me.FlowLayoutPanel5.SuspendLayout()
        Me.TextFormatGroupBox.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.FlowLayoutPanel2.SuspendLayout()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.ParentLineGroupBox.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.FlowLayoutPanel7.SuspendLayout()
        Me.FlowLayoutPanel9.SuspendLayout()
        Me.StepParentLineGroupBox.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.FlowLayoutPanel10.SuspendLayout()
        Me.FlowLayoutPanel12.SuspendLayout()
        Me.SuspendLayout()
        '
        'ShapeFormatGroupBox
        '
        Me.ShapeFormatGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ShapeFormatGroupBox.Controls.Add(Me.TableLayoutPanel2)
        Me.ShapeFormatGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.ShapeFormatGroupBox.Location = New System.Drawing.Point(0, 196)
        Me.ShapeFormatGroupBox.Margin = New System.Windows.Forms.Padding(4, 23, 4, 23)
        Me.ShapeFormatGroupBox.Name = "ShapeFormatGroupBox"
        Me.ShapeFormatGroupBox.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ShapeFormatGroupBox.Size = New System.Drawing.Size(437, 137)
        Me.ShapeFormatGroupBox.TabIndex = 3
        Me.ShapeFormatGroupBox.TabStop = False
        Me.ShapeFormatGroupBox.Text = "Shape Format"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.FlowLayoutPanel6, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.FlowLayoutPanel4, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label55, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.FlowLayoutPanel5, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label57, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label56, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 19)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(429, 115)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'FlowLayoutPanel6
        '
        Me.FlowLayoutPanel6.AutoSize = True
        Me.FlowLayoutPanel6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel6.Controls.Add(Me.PictogramSizeTextBox)
        Me.FlowLayoutPanel6.Controls.Add(Me.defaultSizeLabel)
        Me.FlowLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel6.Location = New System.Drawing.Point(121, 79)
        Me.FlowLayoutPanel6.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel6.Name = "FlowLayoutPanel6"
        Me.FlowLayoutPanel6.Size = New System.Drawing.Size(304, 33)
        Me.FlowLayoutPanel6.TabIndex = 3
        '
        'PictogramSizeTextBox
        '
        Me.PictogramSizeTextBox.Location = New System.Drawing.Point(3, 3)
        Me.PictogramSizeTextBox.Name = "PictogramSizeTextBox"
        Me.PictogramSizeTextBox.Size = New System.Drawing.Size(161, 23)
        Me.PictogramSizeTextBox.TabIndex = 0
        '
        'defaultSizeLabel
        '
        Me.defaultSizeLabel.AutoSize = True
        Me.defaultSizeLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.defaultSizeLabel.Location = New System.Drawing.Point(170, 0)
        Me.defaultSizeLabel.Name = "defaultSizeLabel"
        Me.defaultSizeLabel.Size = New System.Drawing.Size(108, 29)
        Me.defaultSizeLabel.TabIndex = 1
        Me.defaultSizeLabel.Text = "Default value = xxx"
        Me.defaultSizeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FlowLayoutPanel4
        '
        Me.FlowLayoutPanel4.AutoSize = True
        Me.FlowLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel4.Controls.Add(Me.ShapeIDTextBox)
        Me.FlowLayoutPanel4.Controls.Add(Me.SelectShapeButton)
        Me.FlowLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel4.Location = New System.Drawing.Point(121, 3)
        Me.FlowLayoutPanel4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel4.Name = "FlowLayoutPanel4"
        Me.FlowLayoutPanel4.Size = New System.Drawing.Size(304, 33)
        Me.FlowLayoutPanel4.TabIndex = 2
        '
        'ShapeIDTextBox
        '
        Me.ShapeIDTextBox.Location = New System.Drawing.Point(3, 3)
        Me.ShapeIDTextBox.Name = "ShapeIDTextBox"
        Me.ShapeIDTextBox.Size = New System.Drawing.Size(161, 23)
        Me.ShapeIDTextBox.TabIndex = 0
        '
        'SelectShapeButton
        '
        Me.SelectShapeButton.Location = New System.Drawing.Point(170, 3)
        Me.SelectShapeButton.Name = "SelectShapeButton"
        Me.SelectShapeButton.Size = New System.Drawing.Size(100, 27)
        Me.SelectShapeButton.TabIndex = 1
        Me.SelectShapeButton.Text = "Select Shape"
        Me.SelectShapeButton.UseVisualStyleBackColor = True
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label55.Location = New System.Drawing.Point(4, 0)
        Me.Label55.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(109, 39)
        Me.Label55.TabIndex = 0
        Me.Label55.Text = "Shape:"
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FlowLayoutPanel5
        '
        Me.FlowLayoutPanel5.AutoSize = True
        Me.FlowLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel5.Controls.Add(Me.FillColorBrowseControl)
        Me.FlowLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel5.Location = New System.Drawing.Point(121, 42)
        Me.FlowLayoutPanel5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel5.Name = "FlowLayoutPanel5"
        Me.FlowLayoutPanel5.Size = New System.Drawing.Size(304, 31)
        Me.FlowLayoutPanel5.TabIndex = 2
        '
        'FillColorBrowseControl
        '
        Me.FillColorBrowseControl.ButtonWidth = 24
        Me.FillColorBrowseControl.Location = New System.Drawing.Point(3, 3)
        Me.FillColorBrowseControl.Name = "FillColorBrowseControl"
        Me.FillColorBrowseControl.SelectedColor = System.Drawing.Color.Empty
        Me.FillColorBrowseControl.SelectedColorName = ""
        Me.FillColorBrowseControl.Size = New System.Drawing.Size(185, 25)
        Me.FillColorBrowseControl.TabIndex = 2
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label57.Location = New System.Drawing.Point(4, 76)
        Me.Label57.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(109, 39)
        Me.Label57.TabIndex = 2
        Me.Label57.Text = "Width:"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label56.Location = New System.Drawing.Point(4, 39)
        Me.Label56.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(109, 37)
        Me.Label56.TabIndex = 1
        Me.Label56.Text = "Fill Color:"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextFormatGroupBox
        '
        Me.TextFormatGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TextFormatGroupBox.Controls.Add(Me.TableLayoutPanel1)
        Me.TextFormatGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.TextFormatGroupBox.Location = New System.Drawing.Point(0, 35)
        Me.TextFormatGroupBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TextFormatGroupBox.Name = "TextFormatGroupBox"
        Me.TextFormatGroupBox.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TextFormatGroupBox.Size = New System.Drawing.Size(437, 138)
        Me.TextFormatGroupBox.TabIndex = 1
        Me.TextFormatGroupBox.TabStop = False
        Me.TextFormatGroupBox.Text = "Text Format"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label45, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label54, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label52, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel3, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(4, 19)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(429, 116)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.TextColorBrowseControl)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(121, 42)
        Me.FlowLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(304, 31)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'TextColorBrowseControl
        '
        Me.TextColorBrowseControl.ButtonWidth = 24
        Me.TextColorBrowseControl.Location = New System.Drawing.Point(3, 3)
        Me.TextColorBrowseControl.Name = "TextColorBrowseControl"
        Me.TextColorBrowseControl.SelectedColor = System.Drawing.Color.Empty
        Me.TextColorBrowseControl.SelectedColorName = ""
        Me.TextColorBrowseControl.Size = New System.Drawing.Size(185, 25)
        Me.TextColorBrowseControl.TabIndex = 0
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label45.Location = New System.Drawing.Point(4, 0)
        Me.Label45.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(109, 39)
        Me.Label45.TabIndex = 0
        Me.Label45.Text = "Font:"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label54.Location = New System.Drawing.Point(4, 76)
        Me.Label54.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(109, 40)
        Me.Label54.TabIndex = 2
        Me.Label54.Text = "Text Placement:"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label52.Location = New System.Drawing.Point(4, 39)
        Me.Label52.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(109, 37)
        Me.Label52.TabIndex = 1
        Me.Label52.Text = "Text Color:"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FlowLayoutPanel2
        '
        Me.FlowLayoutPanel2.AutoSize = True
        Me.FlowLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel2.Controls.Add(Me.FontDescriptionTextBox)
        Me.FlowLayoutPanel2.Controls.Add(Me.EditFontButton)
        Me.FlowLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel2.Location = New System.Drawing.Point(121, 3)
        Me.FlowLayoutPanel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel2.Name = "FlowLayoutPanel2"
        Me.FlowLayoutPanel2.Size = New System.Drawing.Size(304, 33)
        Me.FlowLayoutPanel2.TabIndex = 3
        '
        'FontDescriptionTextBox
        '
        Me.FontDescriptionTextBox.Location = New System.Drawing.Point(3, 3)
        Me.FontDescriptionTextBox.Name = "FontDescriptionTextBox"
        Me.FontDescriptionTextBox.Size = New System.Drawing.Size(161, 23)
        Me.FontDescriptionTextBox.TabIndex = 0
        '
        'EditFontButton
        '
        Me.EditFontButton.Location = New System.Drawing.Point(170, 3)
        Me.EditFontButton.Name = "EditFontButton"
        Me.EditFontButton.Size = New System.Drawing.Size(100, 27)
        Me.EditFontButton.TabIndex = 1
        Me.EditFontButton.Text = "Edit Font"
        Me.EditFontButton.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoSize = True
        Me.FlowLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel3.Controls.Add(Me.TextPlacementComboBox)
        Me.FlowLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(121, 79)
        Me.FlowLayoutPanel3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(304, 34)
        Me.FlowLayoutPanel3.TabIndex = 4
        '
        'TextPlacementComboBox
        '
        Me.TextPlacementComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TextPlacementComboBox.FormattingEnabled = True
        Me.TextPlacementComboBox.Items.AddRange(New Object() {"", "Inside", "Bottom", "Top", "Left", "Right"})
        Me.TextPlacementComboBox.Location = New System.Drawing.Point(4, 3)
        Me.TextPlacementComboBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TextPlacementComboBox.Name = "TextPlacementComboBox"
        Me.TextPlacementComboBox.Size = New System.Drawing.Size(160, 23)
        Me.TextPlacementComboBox.TabIndex = 0
        '
        'SpacerPanel1
        '
        Me.SpacerPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SpacerPanel1.Location = New System.Drawing.Point(0, 173)
        Me.SpacerPanel1.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SpacerPanel1.Name = "SpacerPanel1"
        Me.SpacerPanel1.Size = New System.Drawing.Size(437, 23)
        Me.SpacerPanel1.TabIndex = 2
        '
        'SpacerPanel2
        '
        Me.SpacerPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SpacerPanel2.Location = New System.Drawing.Point(0, 333)
        Me.SpacerPanel2.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SpacerPanel2.Name = "SpacerPanel2"
        Me.SpacerPanel2.Size = New System.Drawing.Size(437, 23)
        Me.SpacerPanel2.TabIndex = 4
        '
        'ParentLineGroupBox
        '
        Me.ParentLineGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ParentLineGroupBox.Controls.Add(Me.TableLayoutPanel4)
        Me.ParentLineGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.ParentLineGroupBox.Location = New System.Drawing.Point(0, 356)
        Me.ParentLineGroupBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ParentLineGroupBox.Name = "ParentLineGroupBox"
        Me.ParentLineGroupBox.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ParentLineGroupBox.Size = New System.Drawing.Size(437, 97)
        Me.ParentLineGroupBox.TabIndex = 5
        Me.ParentLineGroupBox.TabStop = False
        Me.ParentLineGroupBox.Text = "Line to Parent"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Controls.Add(Me.FlowLayoutPanel7, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.FlowLayoutPanel9, 1, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(4, 19)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(429, 75)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'FlowLayoutPanel7
        '
        Me.FlowLayoutPanel7.AutoSize = True
        Me.FlowLayoutPanel7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel7.Controls.Add(Me.ParentLineColorBrowseControl)
        Me.FlowLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel7.Location = New System.Drawing.Point(121, 3)
        Me.FlowLayoutPanel7.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel7.Name = "FlowLayoutPanel7"
        Me.FlowLayoutPanel7.Size = New System.Drawing.Size(304, 31)
        Me.FlowLayoutPanel7.TabIndex = 2
        '
        'ParentLineColorBrowseControl
        '
        Me.ParentLineColorBrowseControl.ButtonWidth = 24
        Me.ParentLineColorBrowseControl.Location = New System.Drawing.Point(3, 3)
        Me.ParentLineColorBrowseControl.Name = "ParentLineColorBrowseControl"
        Me.ParentLineColorBrowseControl.SelectedColor = System.Drawing.Color.Empty
        Me.ParentLineColorBrowseControl.SelectedColorName = ""
        Me.ParentLineColorBrowseControl.Size = New System.Drawing.Size(185, 25)
        Me.ParentLineColorBrowseControl.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(4, 37)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 38)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Line Width:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(4, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 37)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Line Color:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FlowLayoutPanel9
        '
        Me.FlowLayoutPanel9.AutoSize = True
        Me.FlowLayoutPanel9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel9.Controls.Add(Me.ParentLineWidthTextBox)
        Me.FlowLayoutPanel9.Controls.Add(Me.defaultParentLineLabel)
        Me.FlowLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel9.Location = New System.Drawing.Point(121, 40)
        Me.FlowLayoutPanel9.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel9.Name = "FlowLayoutPanel9"
        Me.FlowLayoutPanel9.Size = New System.Drawing.Size(304, 32)
        Me.FlowLayoutPanel9.TabIndex = 4
        '
        'ParentLineWidthTextBox
        '
        Me.ParentLineWidthTextBox.Location = New System.Drawing.Point(3, 3)
        Me.ParentLineWidthTextBox.Name = "ParentLineWidthTextBox"
        Me.ParentLineWidthTextBox.Size = New System.Drawing.Size(161, 23)
        Me.ParentLineWidthTextBox.TabIndex = 0
        '
        'defaultParentLineLabel
        '
        Me.defaultParentLineLabel.AutoSize = True
        Me.defaultParentLineLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.defaultParentLineLabel.Location = New System.Drawing.Point(170, 0)
        Me.defaultParentLineLabel.Name = "defaultParentLineLabel"
        Me.defaultParentLineLabel.Size = New System.Drawing.Size(108, 29)
        Me.defaultParentLineLabel.TabIndex = 1
        Me.defaultParentLineLabel.Text = "Default value = xxx"
        Me.defaultParentLineLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StepParentLineGroupBox
        '
        Me.StepParentLineGroupBox.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.StepParentLineGroupBox.Controls.Add(Me.TableLayoutPanel5)
        Me.StepParentLineGroupBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.StepParentLineGroupBox.Location = New System.Drawing.Point(0, 476)
        Me.StepParentLineGroupBox.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.StepParentLineGroupBox.Name = "StepParentLineGroupBox"
        Me.StepParentLineGroupBox.Padding = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.StepParentLineGroupBox.Size = New System.Drawing.Size(437, 98)
        Me.StepParentLineGroupBox.TabIndex = 7
        Me.StepParentLineGroupBox.TabStop = False
        Me.StepParentLineGroupBox.Text = "Line to Step-parent"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 117.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Controls.Add(Me.FlowLayoutPanel10, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label6, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.FlowLayoutPanel12, 1, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(4, 19)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(429, 76)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'FlowLayoutPanel10
        '
        Me.FlowLayoutPanel10.AutoSize = True
        Me.FlowLayoutPanel10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel10.Controls.Add(Me.StepParentLineColorBrowseControl)
        Me.FlowLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel10.Location = New System.Drawing.Point(121, 3)
        Me.FlowLayoutPanel10.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel10.Name = "FlowLayoutPanel10"
        Me.FlowLayoutPanel10.Size = New System.Drawing.Size(304, 31)
        Me.FlowLayoutPanel10.TabIndex = 2
        '
        'StepParentLineColorBrowseControl
        '
        Me.StepParentLineColorBrowseControl.ButtonWidth = 24
        Me.StepParentLineColorBrowseControl.Location = New System.Drawing.Point(3, 3)
        Me.StepParentLineColorBrowseControl.Name = "StepParentLineColorBrowseControl"
        Me.StepParentLineColorBrowseControl.SelectedColor = System.Drawing.Color.Empty
        Me.StepParentLineColorBrowseControl.SelectedColorName = ""
        Me.StepParentLineColorBrowseControl.Size = New System.Drawing.Size(185, 25)
        Me.StepParentLineColorBrowseControl.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(4, 37)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(109, 39)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Line Width:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(4, 0)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 37)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Line Color:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FlowLayoutPanel12
        '
        Me.FlowLayoutPanel12.AutoSize = True
        Me.FlowLayoutPanel12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel12.Controls.Add(Me.StepParentLineWidthTextBox)
        Me.FlowLayoutPanel12.Controls.Add(Me.defaultStepParentLineLabel)
        Me.FlowLayoutPanel12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel12.Location = New System.Drawing.Point(121, 40)
        Me.FlowLayoutPanel12.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.FlowLayoutPanel12.Name = "FlowLayoutPanel12"
        Me.FlowLayoutPanel12.Size = New System.Drawing.Size(304, 33)
        Me.FlowLayoutPanel12.TabIndex = 4
        '
        'StepParentLineWidthTextBox
        '
        Me.StepParentLineWidthTextBox.Location = New System.Drawing.Point(3, 3)
        Me.StepParentLineWidthTextBox.Name = "StepParentLineWidthTextBox"
        Me.StepParentLineWidthTextBox.Size = New System.Drawing.Size(161, 23)
        Me.StepParentLineWidthTextBox.TabIndex = 0
        '
        'defaultStepParentLineLabel
        '
        Me.defaultStepParentLineLabel.AutoSize = True
        Me.defaultStepParentLineLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.defaultStepParentLineLabel.Location = New System.Drawing.Point(170, 0)
        Me.defaultStepParentLineLabel.Name = "defaultStepParentLineLabel"
        Me.defaultStepParentLineLabel.Size = New System.Drawing.Size(108, 29)
        Me.defaultStepParentLineLabel.TabIndex = 1
        Me.defaultStepParentLineLabel.Text = "Default value = xxx"
        Me.defaultStepParentLineLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SpacerPanel3
        '
        Me.SpacerPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.SpacerPanel3.Location = New System.Drawing.Point(0, 453)
        Me.SpacerPanel3.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.SpacerPanel3.Name = "SpacerPanel3"
        Me.SpacerPanel3.Size = New System.Drawing.Size(437, 23)
        Me.SpacerPanel3.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 10, 0, 10)
        Me.Label1.Size = New System.Drawing.Size(183, 35)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Leave blank to use default values."
        '
        'EvvezoPictogramUserEditControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.Controls.Add(Me.StepParentLineGroupBox)
        Me.Controls.Add(Me.SpacerPanel3)
        Me.Controls.Add(Me.ParentLineGroupBox)
        Me.Controls.Add(Me.SpacerPanel2)
        Me.Controls.Add(Me.ShapeFormatGroupBox)
        Me.Controls.Add(Me.SpacerPanel1)
        Me.Controls.Add(Me.TextFormatGroupBox)
        Me.Controls.Add(Me.Label1)
        Me.Margin = New System.Windows.Forms.Padding(4, 58, 4, 3)
        Me.Name = "EvvezoPictogramUserEditControl"
        Me.Size = New System.Drawing.Size(437, 640)
        Me.ShapeFormatGroupBox.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel6.ResumeLayout(False)
        Me.FlowLayoutPanel6.PerformLayout()
        Me.FlowLayoutPanel4.ResumeLayout(False)
        Me.FlowLayoutPanel4.PerformLayout()
        Me.FlowLayoutPanel5.ResumeLayout(False)
        Me.TextFormatGroupBox.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel2.ResumeLayout(False)
        Me.FlowLayoutPanel2.PerformLayout()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.ParentLineGroupBox.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.FlowLayoutPanel7.ResumeLayout(False)
        Me.FlowLayoutPanel9.ResumeLayout(False)
        Me.FlowLayoutPanel9.PerformLayout()
        Me.StepParentLineGroupBox.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.FlowLayoutPanel10.ResumeLayout(False)
        Me.FlowLayoutPanel12.ResumeLayout(False)
        Me.FlowLayoutPanel12.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ShapeFormatGroupBox As GroupBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel6 As FlowLayoutPanel
    Friend WithEvents FlowLayoutPanel4 As FlowLayoutPanel
    Friend WithEvents SelectShapeButton As Button
    Friend WithEvents Label55 As Label
    Friend WithEvents FlowLayoutPanel5 As FlowLayoutPanel
    Friend WithEvents Label57 As Label
    Friend WithEvents Label56 As Label
    Friend WithEvents TextFormatGroupBox As GroupBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel3 As FlowLayoutPanel
    Friend WithEvents TextPlacementComboBox As ComboBox
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents Label45 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents Label52 As Label
    Friend WithEvents FlowLayoutPanel2 As FlowLayoutPanel
    Friend WithEvents EditFontButton As Button
    Friend WithEvents SpacerPanel1 As Panel
    Friend WithEvents SpacerPanel2 As Panel
    Friend WithEvents ParentLineGroupBox As GroupBox
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel7 As FlowLayoutPanel
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents FlowLayoutPanel9 As FlowLayoutPanel
    Friend WithEvents StepParentLineGroupBox As GroupBox
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents FlowLayoutPanel10 As FlowLayoutPanel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents FlowLayoutPanel12 As FlowLayoutPanel
    Friend WithEvents SpacerPanel3 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents FontDescriptionTextBox As TextBox
    Friend WithEvents PictogramSizeTextBox As TextBox
    Friend WithEvents ShapeIDTextBox As TextBox
    Friend WithEvents ParentLineWidthTextBox As TextBox
    Friend WithEvents StepParentLineWidthTextBox As TextBox
    Friend WithEvents defaultSizeLabel As Label
    Friend WithEvents defaultParentLineLabel As Label
    Friend WithEvents defaultStepParentLineLabel As Label
    Friend WithEvents TextColorBrowseControl As EvvezoColorBrowseControl
    Friend WithEvents FillColorBrowseControl As EvvezoColorBrowseControl
    Friend WithEvents ParentLineColorBrowseControl As EvvezoColorBrowseControl
    Friend WithEvents StepParentLineColorBrowseControl As EvvezoColorBrowseControl
End Class
