<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TableEditFormDataBound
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
        components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As DataGridViewCellStyle = New DataGridViewCellStyle()
        ContextMenuStrip1 = New ContextMenuStrip(components)
        CopyToolStripMenuItem = New ToolStripMenuItem()
        PasteToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        FillDownToolStripMenuItem = New ToolStripMenuItem()
        EnterValueToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        AddItemToolStripMenuItem = New ToolStripMenuItem()
        DeleteItemsToolStripMenuItem = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        ViewChartToolStripMenuItem = New ToolStripMenuItem()
        BtnOK = New Button()
        BtnCancel = New Button()
        MenuStrip1 = New MenuStrip()
        mnuSelectColumns = New ToolStripMenuItem()
        m_DGVEditTable = New EvvezoDataGridView()
        ToolStrip1 = New ToolStrip()
        TableLayoutPanel1 = New TableLayoutPanel()
        Panel1 = New Panel()
        ContextMenuStrip1.SuspendLayout()
        MenuStrip1.SuspendLayout()
        CType(m_DGVEditTable, ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel1.SuspendLayout()
        Panel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' ContextMenuStrip1
        ' 
        ContextMenuStrip1.Items.AddRange(New ToolStripItem() {CopyToolStripMenuItem, PasteToolStripMenuItem, ToolStripSeparator1, FillDownToolStripMenuItem, EnterValueToolStripMenuItem, ToolStripSeparator2, AddItemToolStripMenuItem, DeleteItemsToolStripMenuItem, ToolStripSeparator3, ViewChartToolStripMenuItem})
        ContextMenuStrip1.Name = "ContextMenuStrip1"
        ContextMenuStrip1.Size = New Size(185, 176)
        ' 
        ' CopyToolStripMenuItem
        ' 
        CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        CopyToolStripMenuItem.Size = New Size(184, 22)
        CopyToolStripMenuItem.Text = "&Copy"
        ' 
        ' PasteToolStripMenuItem
        ' 
        PasteToolStripMenuItem.Image = My.Resources.Resources.PasteHS
        PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        PasteToolStripMenuItem.Size = New Size(184, 22)
        PasteToolStripMenuItem.Text = "&Paste"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(181, 6)
        ' 
        ' FillDownToolStripMenuItem
        ' 
        FillDownToolStripMenuItem.Image = My.Resources.Resources.FillDownHS
        FillDownToolStripMenuItem.Name = "FillDownToolStripMenuItem"
        FillDownToolStripMenuItem.Size = New Size(184, 22)
        FillDownToolStripMenuItem.Text = "&Fill Down"
        ' 
        ' EnterValueToolStripMenuItem
        ' 
        EnterValueToolStripMenuItem.Name = "EnterValueToolStripMenuItem"
        EnterValueToolStripMenuItem.Size = New Size(184, 22)
        EnterValueToolStripMenuItem.Text = "Fill Cells with Value..."
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(181, 6)
        ' 
        ' AddItemToolStripMenuItem
        ' 
        AddItemToolStripMenuItem.Name = "AddItemToolStripMenuItem"
        AddItemToolStripMenuItem.Size = New Size(184, 22)
        AddItemToolStripMenuItem.Text = "Add New Item"
        ' 
        ' DeleteItemsToolStripMenuItem
        ' 
        DeleteItemsToolStripMenuItem.Name = "DeleteItemsToolStripMenuItem"
        DeleteItemsToolStripMenuItem.Size = New Size(184, 22)
        DeleteItemsToolStripMenuItem.Text = "Delete Item(s)"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(181, 6)
        ' 
        ' ViewChartToolStripMenuItem
        ' 
        ViewChartToolStripMenuItem.Name = "ViewChartToolStripMenuItem"
        ViewChartToolStripMenuItem.Size = New Size(184, 22)
        ViewChartToolStripMenuItem.Text = "View Chart of Table..."
        ' 
        ' BtnOK
        ' 
        BtnOK.AutoSize = True
        BtnOK.DialogResult = DialogResult.OK
        BtnOK.Dock = DockStyle.Right
        BtnOK.FlatStyle = FlatStyle.System
        BtnOK.Location = New Point(196, 3)
        BtnOK.Name = "BtnOK"
        BtnOK.Size = New Size(81, 25)
        BtnOK.TabIndex = 3
        BtnOK.Text = "OK"
        BtnOK.UseVisualStyleBackColor = True
        ' 
        ' BtnCancel
        ' 
        BtnCancel.AutoSize = True
        BtnCancel.Dock = DockStyle.Left
        BtnCancel.FlatStyle = FlatStyle.System
        BtnCancel.Location = New Point(283, 3)
        BtnCancel.Name = "BtnCancel"
        BtnCancel.Size = New Size(81, 25)
        BtnCancel.TabIndex = 4
        BtnCancel.Text = "Cancel"
        BtnCancel.UseVisualStyleBackColor = True
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.Items.AddRange(New ToolStripItem() {mnuSelectColumns})
        MenuStrip1.Location = New Point(0, 0)
        MenuStrip1.Name = "MenuStrip1"
        MenuStrip1.Size = New Size(560, 24)
        MenuStrip1.TabIndex = 0
        MenuStrip1.Text = "MenuStrip1"
        ' 
        ' mnuSelectColumns
        ' 
        mnuSelectColumns.Name = "mnuSelectColumns"
        mnuSelectColumns.Size = New Size(91, 20)
        mnuSelectColumns.Text = "Select Columns"
        ' 
        ' m_DGVEditTable
        ' 
        m_DGVEditTable.AllowUserToAddRows = False
        m_DGVEditTable.AllowUserToDeleteRows = False
        m_DGVEditTable.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        m_DGVEditTable.ContextMenuStrip = ContextMenuStrip1
        DataGridViewCellStyle1.Alignment = DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = SystemColors.Window
        DataGridViewCellStyle1.ForeColor = SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = DataGridViewTriState.[False]
        m_DGVEditTable.DefaultCellStyle = DataGridViewCellStyle1
        m_DGVEditTable.Dock = DockStyle.Fill
        m_DGVEditTable.Location = New Point(5, 5)
        m_DGVEditTable.Name = "m_DGVEditTable"
        m_DGVEditTable.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        m_DGVEditTable.Size = New Size(550, 215)
        m_DGVEditTable.TabIndex = 1
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
        ToolStrip1.Location = New Point(0, 24)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Padding = New Padding(0, 0, 3, 0)
        ToolStrip1.Size = New Size(560, 25)
        ToolStrip1.TabIndex = 5
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.AutoSize = True
        TableLayoutPanel1.BackColor = Color.Transparent
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(BtnOK, 0, 0)
        TableLayoutPanel1.Controls.Add(BtnCancel, 1, 0)
        TableLayoutPanel1.Dock = DockStyle.Bottom
        TableLayoutPanel1.Location = New Point(0, 274)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 1
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Size = New Size(560, 31)
        TableLayoutPanel1.TabIndex = 6
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(m_DGVEditTable)
        Panel1.Dock = DockStyle.Fill
        Panel1.Location = New Point(0, 49)
        Panel1.Name = "Panel1"
        Panel1.Padding = New Padding(5)
        Panel1.Size = New Size(560, 225)
        Panel1.TabIndex = 7
        ' 
        ' TableEditFormDataBound
        ' 
        AutoScaleMode = AutoScaleMode.None
        ClientSize = New Size(560, 305)
        Controls.Add(Panel1)
        Controls.Add(TableLayoutPanel1)
        Controls.Add(ToolStrip1)
        Controls.Add(MenuStrip1)
        MainMenuStrip = MenuStrip1
        MinimizeBox = False
        MinimumSize = New Size(560, 200)
        Name = "TableEditFormDataBound"
        ShowIcon = False
        ShowInTaskbar = False
        SizeGripStyle = SizeGripStyle.Show
        Text = "frmEditTable"
        ContextMenuStrip1.ResumeLayout(False)
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        CType(m_DGVEditTable, ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        Panel1.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents m_DGVEditTable As EvvezoDataGridView
    Friend WithEvents BtnOK As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuSelectColumns As ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents FillDownToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents EnterValueToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ViewChartToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AddItemToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents DeleteItemsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
End Class
