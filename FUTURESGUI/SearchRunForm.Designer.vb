<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SearchRunForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchRunForm))
        Me.BrowsePathButton = New System.Windows.Forms.Button()
        Me.searchPathTextBox = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.SimpleTabPage = New System.Windows.Forms.TabPage()
        Me.simpleSearchTextBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FilterTabPage = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FilterTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SearchButton = New System.Windows.Forms.Button()
        Me.closeButton = New System.Windows.Forms.Button()
        Me.FilterButton = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.searchDBOption = New System.Windows.Forms.RadioButton()
        Me.searchPathOption = New System.Windows.Forms.RadioButton()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.dgvSearchResults = New FUTURES.GUI.EvvezoDataGridView()
        Me.DatabaseBrowseControl = New FUTURES.GUI.EvvezoDropdownBrowseMRU()
        Me.TabControl1.SuspendLayout()
        Me.SimpleTabPage.SuspendLayout()
        Me.FilterTabPage.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.dgvSearchResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BrowsePathButton
        '
        Me.BrowsePathButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowsePathButton.Location = New System.Drawing.Point(398, 4)
        Me.BrowsePathButton.Name = "BrowsePathButton"
        Me.BrowsePathButton.Size = New System.Drawing.Size(75, 23)
        Me.BrowsePathButton.TabIndex = 2
        Me.BrowsePathButton.Text = "Browse..."
        Me.BrowsePathButton.UseVisualStyleBackColor = True
        '
        'searchPathTextBox
        '
        Me.searchPathTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.searchPathTextBox.Location = New System.Drawing.Point(164, 6)
        Me.searchPathTextBox.Name = "searchPathTextBox"
        Me.searchPathTextBox.Size = New System.Drawing.Size(224, 23)
        Me.searchPathTextBox.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.SimpleTabPage)
        Me.TabControl1.Controls.Add(Me.FilterTabPage)
        Me.TabControl1.Location = New System.Drawing.Point(12, 73)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(380, 100)
        Me.TabControl1.TabIndex = 6
        '
        'SimpleTabPage
        '
        Me.SimpleTabPage.Controls.Add(Me.simpleSearchTextBox)
        Me.SimpleTabPage.Controls.Add(Me.Label2)
        Me.SimpleTabPage.Location = New System.Drawing.Point(4, 24)
        Me.SimpleTabPage.Name = "SimpleTabPage"
        Me.SimpleTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SimpleTabPage.Size = New System.Drawing.Size(372, 72)
        Me.SimpleTabPage.TabIndex = 0
        Me.SimpleTabPage.Text = "Search"
        Me.SimpleTabPage.UseVisualStyleBackColor = True
        '
        'simpleSearchTextBox
        '
        Me.simpleSearchTextBox.Location = New System.Drawing.Point(97, 20)
        Me.simpleSearchTextBox.Name = "simpleSearchTextBox"
        Me.simpleSearchTextBox.Size = New System.Drawing.Size(188, 23)
        Me.simpleSearchTextBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Search Criteria"
        '
        'FilterTabPage
        '
        Me.FilterTabPage.Controls.Add(Me.Label4)
        Me.FilterTabPage.Controls.Add(Me.FilterTextBox)
        Me.FilterTabPage.Controls.Add(Me.Label3)
        Me.FilterTabPage.Location = New System.Drawing.Point(4, 24)
        Me.FilterTabPage.Name = "FilterTabPage"
        Me.FilterTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.FilterTabPage.Size = New System.Drawing.Size(372, 72)
        Me.FilterTabPage.TabIndex = 1
        Me.FilterTabPage.Text = "Filter"
        Me.FilterTabPage.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.Label4.Location = New System.Drawing.Point(57, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 15)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Example: [RunType]='Model'"
        '
        'FilterTextBox
        '
        Me.FilterTextBox.Location = New System.Drawing.Point(60, 24)
        Me.FilterTextBox.Name = "FilterTextBox"
        Me.FilterTextBox.Size = New System.Drawing.Size(269, 23)
        Me.FilterTextBox.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Filter"
        '
        'SearchButton
        '
        Me.SearchButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchButton.Location = New System.Drawing.Point(398, 95)
        Me.SearchButton.Name = "SearchButton"
        Me.SearchButton.Size = New System.Drawing.Size(75, 23)
        Me.SearchButton.TabIndex = 7
        Me.SearchButton.Text = "Search"
        Me.SearchButton.UseVisualStyleBackColor = True
        '
        'closeButton
        '
        Me.closeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.closeButton.Location = New System.Drawing.Point(401, 341)
        Me.closeButton.Name = "closeButton"
        Me.closeButton.Size = New System.Drawing.Size(75, 23)
        Me.closeButton.TabIndex = 10
        Me.closeButton.Text = "Close"
        Me.closeButton.UseVisualStyleBackColor = True
        '
        'FilterButton
        '
        Me.FilterButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterButton.Location = New System.Drawing.Point(398, 124)
        Me.FilterButton.Name = "FilterButton"
        Me.FilterButton.Size = New System.Drawing.Size(75, 23)
        Me.FilterButton.TabIndex = 8
        Me.FilterButton.Text = "Filter"
        Me.FilterButton.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 369)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(488, 20)
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(39, 15)
        Me.ToolStripStatusLabel1.Text = "Ready"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'searchDBOption
        '
        Me.searchDBOption.AutoSize = True
        Me.searchDBOption.Checked = True
        Me.searchDBOption.Location = New System.Drawing.Point(12, 36)
        Me.searchDBOption.Name = "searchDBOption"
        Me.searchDBOption.Size = New System.Drawing.Size(111, 19)
        Me.searchDBOption.TabIndex = 3
        Me.searchDBOption.TabStop = True
        Me.searchDBOption.Text = "Search Database"
        Me.searchDBOption.UseVisualStyleBackColor = True
        '
        'searchPathOption
        '
        Me.searchPathOption.AutoSize = True
        Me.searchPathOption.Location = New System.Drawing.Point(12, 7)
        Me.searchPathOption.Name = "searchPathOption"
        Me.searchPathOption.Size = New System.Drawing.Size(146, 19)
        Me.searchPathOption.TabIndex = 0
        Me.searchPathOption.Text = "Search All Databases in"
        Me.searchPathOption.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(103, 26)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = My.Resources.Resources.CopyHS
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'dgvSearchResults
        '
        Me.dgvSearchResults.AllowUserToAddRows = False
        Me.dgvSearchResults.AllowUserToDeleteRows = False
        Me.dgvSearchResults.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvSearchResults.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgvSearchResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSearchResults.ContextMenuStrip = Me.ContextMenuStrip1
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSearchResults.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSearchResults.IsBuiltInContextMenuEnabled = False
        Me.dgvSearchResults.Location = New System.Drawing.Point(12, 179)
        Me.dgvSearchResults.Name = "dgvSearchResults"
        Me.dgvSearchResults.ReadOnly = True
        Me.dgvSearchResults.Size = New System.Drawing.Size(464, 159)
        Me.dgvSearchResults.TabIndex = 9
        '
        'DatabaseBrowseControl
        '
        Me.DatabaseBrowseControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DatabaseBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        Me.DatabaseBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        Me.DatabaseBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        Me.DatabaseBrowseControl.FileDialogTitle = "Open"
        Me.DatabaseBrowseControl.Location = New System.Drawing.Point(164, 35)
        Me.DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        Me.DatabaseBrowseControl.Size = New System.Drawing.Size(309, 24)
        Me.DatabaseBrowseControl.TabIndex = 12
        '
        'SearchRunForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.ClientSize = New System.Drawing.Size(488, 389)
        Me.Controls.Add(Me.DatabaseBrowseControl)
        Me.Controls.Add(Me.searchPathOption)
        Me.Controls.Add(Me.searchDBOption)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.FilterButton)
        Me.Controls.Add(Me.closeButton)
        Me.Controls.Add(Me.SearchButton)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.searchPathTextBox)
        Me.Controls.Add(Me.dgvSearchResults)
        Me.Controls.Add(Me.BrowsePathButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchRunForm"
        Me.Text = "Search FUTURES Databases"
        Me.TabControl1.ResumeLayout(False)
        Me.SimpleTabPage.ResumeLayout(False)
        Me.SimpleTabPage.PerformLayout()
        Me.FilterTabPage.ResumeLayout(False)
        Me.FilterTabPage.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.dgvSearchResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BrowsePathButton As System.Windows.Forms.Button
    Friend WithEvents dgvSearchResults As EvvezoDataGridView
    Friend WithEvents searchPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents SimpleTabPage As System.Windows.Forms.TabPage
    Friend WithEvents FilterTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SearchButton As System.Windows.Forms.Button
    Friend WithEvents closeButton As System.Windows.Forms.Button
    Friend WithEvents simpleSearchTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FilterButton As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents FilterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents searchDBOption As System.Windows.Forms.RadioButton
    Friend WithEvents searchPathOption As System.Windows.Forms.RadioButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatabaseBrowseControl As GUI.EvvezoDropdownBrowseMRU
End Class
