<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportViewer
    Inherits FUTURES.GUI.FutureGUIDockableControl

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
        components = New System.ComponentModel.Container()
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(ReportViewer))
        ReservesViewerContextMenuStrip = New ContextMenuStrip(components)
        CopyToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        OilReservesToolStripMenuItem = New ToolStripMenuItem()
        GasReservesToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        ByWellToolStripMenuItem = New ToolStripMenuItem()
        ByReservoirToolStripMenuItem = New ToolStripMenuItem()
        ByFieldToolStripMenuItem = New ToolStripMenuItem()
        SplitContainer1 = New SplitContainer()
        SubRunComboBox = New ComboBox()
        ReportDataGridView = New EvvezoDataGridView()
        EndDateTimePicker = New DateTimePicker()
        StartDateTimePicker = New DateTimePicker()
        EndDateLabel = New Label()
        DescriptionTextBox = New TextBox()
        DescriptionLabel = New Label()
        StartDateTitleLabel = New Label()
        CloseButton = New Button()
        ExportButton = New Button()
        ReservesViewerContextMenuStrip.SuspendLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).BeginInit()
        SplitContainer1.Panel1.SuspendLayout()
        SplitContainer1.Panel2.SuspendLayout()
        SplitContainer1.SuspendLayout()
        CType(ReportDataGridView, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' ReservesViewerContextMenuStrip
        ' 
        ReservesViewerContextMenuStrip.Items.AddRange(New ToolStripItem() {CopyToolStripMenuItem, ToolStripSeparator1, OilReservesToolStripMenuItem, GasReservesToolStripMenuItem, ToolStripSeparator2, ByWellToolStripMenuItem, ByReservoirToolStripMenuItem, ByFieldToolStripMenuItem})
        ReservesViewerContextMenuStrip.Name = "ReservesViewerContextMenuStrip"
        ReservesViewerContextMenuStrip.Size = New Size(142, 148)
        ' 
        ' CopyToolStripMenuItem
        ' 
        CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        CopyToolStripMenuItem.Size = New Size(141, 22)
        CopyToolStripMenuItem.Text = "Copy"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(138, 6)
        ' 
        ' OilReservesToolStripMenuItem
        ' 
        OilReservesToolStripMenuItem.Name = "OilReservesToolStripMenuItem"
        OilReservesToolStripMenuItem.Size = New Size(141, 22)
        OilReservesToolStripMenuItem.Text = "Oil Reserves"
        ' 
        ' GasReservesToolStripMenuItem
        ' 
        GasReservesToolStripMenuItem.Name = "GasReservesToolStripMenuItem"
        GasReservesToolStripMenuItem.Size = New Size(141, 22)
        GasReservesToolStripMenuItem.Text = "Gas Reserves"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(138, 6)
        ' 
        ' ByWellToolStripMenuItem
        ' 
        ByWellToolStripMenuItem.Name = "ByWellToolStripMenuItem"
        ByWellToolStripMenuItem.Size = New Size(141, 22)
        ByWellToolStripMenuItem.Text = "By Well"
        ' 
        ' ByReservoirToolStripMenuItem
        ' 
        ByReservoirToolStripMenuItem.Name = "ByReservoirToolStripMenuItem"
        ByReservoirToolStripMenuItem.Size = New Size(141, 22)
        ByReservoirToolStripMenuItem.Text = "By Reservoir"
        ' 
        ' ByFieldToolStripMenuItem
        ' 
        ByFieldToolStripMenuItem.Name = "ByFieldToolStripMenuItem"
        ByFieldToolStripMenuItem.Size = New Size(141, 22)
        ByFieldToolStripMenuItem.Text = "By Field"
        ' 
        ' SplitContainer1
        ' 
        SplitContainer1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        SplitContainer1.FixedPanel = FixedPanel.Panel2
        SplitContainer1.Location = New Point(0, 0)
        SplitContainer1.Name = "SplitContainer1"
        ' 
        ' SplitContainer1.Panel1
        ' 
        SplitContainer1.Panel1.Controls.Add(SubRunComboBox)
        SplitContainer1.Panel1.Controls.Add(ReportDataGridView)
        ' 
        ' SplitContainer1.Panel2
        ' 
        SplitContainer1.Panel2.Controls.Add(CloseButton)
        SplitContainer1.Panel2.Controls.Add(ExportButton)
        SplitContainer1.Panel2.Controls.Add(EndDateTimePicker)
        SplitContainer1.Panel2.Controls.Add(StartDateTimePicker)
        SplitContainer1.Panel2.Controls.Add(EndDateLabel)
        SplitContainer1.Panel2.Controls.Add(DescriptionTextBox)
        SplitContainer1.Panel2.Controls.Add(DescriptionLabel)
        SplitContainer1.Panel2.Controls.Add(StartDateTitleLabel)
        SplitContainer1.Size = New Size(766, 540)
        SplitContainer1.SplitterDistance = 572
        SplitContainer1.TabIndex = 2
        ' 
        ' SubRunComboBox
        ' 
        SubRunComboBox.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        SubRunComboBox.DisplayMember = "name"
        SubRunComboBox.DropDownStyle = ComboBoxStyle.DropDownList
        SubRunComboBox.FormattingEnabled = True
        SubRunComboBox.Location = New Point(12, 12)
        SubRunComboBox.Name = "SubRunComboBox"
        SubRunComboBox.Size = New Size(545, 21)
        SubRunComboBox.TabIndex = 1
        ' 
        ' ReservesDataGridView
        ' 
        ReportDataGridView.AllowUserToAddRows = False
        ReportDataGridView.AllowUserToDeleteRows = False
        ReportDataGridView.AllowUserToOrderColumns = True
        ReportDataGridView.AllowUserToResizeRows = False
        ReportDataGridView.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ReportDataGridView.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        ReportDataGridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        ReportDataGridView.ContextMenuStrip = ReservesViewerContextMenuStrip
        ReportDataGridView.EditMode = DataGridViewEditMode.EditProgrammatically
        ReportDataGridView.Location = New Point(0, 45)
        ReportDataGridView.Name = "ReservesDataGridView"
        ReportDataGridView.ReadOnly = True
        ReportDataGridView.RightToLeft = RightToLeft.No
        ReportDataGridView.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ReportDataGridView.Size = New Size(572, 492)
        ReportDataGridView.TabIndex = 0
        ' 
        ' EndDateTimePicker
        ' 
        EndDateTimePicker.Location = New Point(13, 80)
        EndDateTimePicker.Name = "EndDateTimePicker"
        EndDateTimePicker.Size = New Size(165, 20)
        EndDateTimePicker.TabIndex = 9
        ' 
        ' StartDateTimePicker
        ' 
        StartDateTimePicker.Location = New Point(13, 28)
        StartDateTimePicker.Name = "StartDateTimePicker"
        StartDateTimePicker.Size = New Size(165, 20)
        StartDateTimePicker.TabIndex = 8
        ' 
        ' EndDateLabel
        ' 
        EndDateLabel.Location = New Point(10, 64)
        EndDateLabel.Name = "EndDateLabel"
        EndDateLabel.Size = New Size(104, 13)
        EndDateLabel.TabIndex = 6
        EndDateLabel.Text = "Period End Date:"
        ' 
        ' DescriptionTextBox
        ' 
        DescriptionTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DescriptionTextBox.Location = New Point(13, 127)
        DescriptionTextBox.Multiline = True
        DescriptionTextBox.Name = "DescriptionTextBox"
        DescriptionTextBox.ReadOnly = True
        DescriptionTextBox.ScrollBars = ScrollBars.Both
        DescriptionTextBox.Size = New Size(167, 344)
        DescriptionTextBox.TabIndex = 4
        ' 
        ' DescriptionLabel
        ' 
        DescriptionLabel.Location = New Point(10, 111)
        DescriptionLabel.Name = "DescriptionLabel"
        DescriptionLabel.Size = New Size(75, 13)
        DescriptionLabel.TabIndex = 3
        DescriptionLabel.Text = "Description:"
        ' 
        ' StartDateTitleLabel
        ' 
        StartDateTitleLabel.Location = New Point(10, 12)
        StartDateTitleLabel.Name = "StartDateTitleLabel"
        StartDateTitleLabel.Size = New Size(109, 13)
        StartDateTitleLabel.TabIndex = 1
        StartDateTitleLabel.Text = "Period Start Date:"
        ' 
        ' CloseButton
        ' 
        CloseButton.Anchor = AnchorStyles.Bottom
        CloseButton.AutoSize = True
        CloseButton.DialogResult = DialogResult.Cancel
        CloseButton.Location = New Point(103, 477)
        CloseButton.Name = "CloseButton"
        CloseButton.Size = New Size(75, 51)
        CloseButton.TabIndex = 11
        CloseButton.Text = "Close"
        CloseButton.UseVisualStyleBackColor = True
        ' 
        ' ExportButton
        ' 
        ExportButton.Anchor = AnchorStyles.Bottom
        ExportButton.Location = New Point(13, 477)
        ExportButton.Name = "ExportButton"
        ExportButton.Size = New Size(84, 51)
        ExportButton.TabIndex = 10
        ExportButton.Text = "Save To Excel..."
        ExportButton.UseVisualStyleBackColor = True
        ' 
        ' ReservesViewer
        ' 
        ClientSize = New Size(766, 540)
        Controls.Add(SplitContainer1)
        MinimumSize = New Size(350, 200)
        Name = "ReservesViewer"
        Text = "ReservesViewer"
        ReservesViewerContextMenuStrip.ResumeLayout(False)
        SplitContainer1.Panel1.ResumeLayout(False)
        SplitContainer1.Panel2.ResumeLayout(False)
        SplitContainer1.Panel2.PerformLayout()
        CType(SplitContainer1, ComponentModel.ISupportInitialize).EndInit()
        SplitContainer1.ResumeLayout(False)
        CType(ReportDataGridView, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
    Friend WithEvents ReservesViewerContextMenuStrip As ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents StartDateTitleLabel As Label
    Friend WithEvents ReportDataGridView As EvvezoDataGridView
    Friend WithEvents DescriptionLabel As Label
    Friend WithEvents DescriptionTextBox As TextBox
    Friend WithEvents SubRunComboBox As ComboBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents OilReservesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GasReservesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ByWellToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ByReservoirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ByFieldToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EndDateLabel As Label
    Friend WithEvents EndDateTimePicker As DateTimePicker
    Friend WithEvents StartDateTimePicker As DateTimePicker
    Friend WithEvents CloseButton As Button
    Friend WithEvents ExportButton As Button
End Class
