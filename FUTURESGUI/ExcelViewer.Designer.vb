<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ExcelViewer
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
        Me.components = New System.ComponentModel.Container()
        Dim SpreadsheetCopyPaste1 As Syncfusion.Windows.Forms.Spreadsheet.SpreadsheetCopyPaste = New Syncfusion.Windows.Forms.Spreadsheet.SpreadsheetCopyPaste()
        Dim FormulaRangeSelectionController1 As Syncfusion.Windows.Forms.Spreadsheet.FormulaRangeSelectionController = New Syncfusion.Windows.Forms.Spreadsheet.FormulaRangeSelectionController()
        Me.SelectRangeButton = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Spreadsheet1 = New Syncfusion.Windows.Forms.Spreadsheet.Spreadsheet()
        Me.SelectRangePanel = New System.Windows.Forms.Panel()
        Me.ViewExcelPanel = New System.Windows.Forms.Panel()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SaveAsButton = New System.Windows.Forms.Button()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SelectRangePanel.SuspendLayout()
        Me.ViewExcelPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectRangeButton
        '
        Me.SelectRangeButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SelectRangeButton.AutoSize = True
        Me.SelectRangeButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SelectRangeButton.Location = New System.Drawing.Point(278, 5)
        Me.SelectRangeButton.Name = "SelectRangeButton"
        Me.SelectRangeButton.Size = New System.Drawing.Size(75, 24)
        Me.SelectRangeButton.TabIndex = 0
        Me.SelectRangeButton.Text = "Select"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Cancel_Button.AutoSize = True
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Cancel_Button.Location = New System.Drawing.Point(359, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 24)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(103, 26)
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(102, 22)
        Me.CopyToolStripMenuItem.Text = "Copy"
        '
        'Spreadsheet1
        '
        Me.Spreadsheet1.AllowCellContextMenu = True
        Me.Spreadsheet1.AllowExtendRowColumnCount = True
        Me.Spreadsheet1.AllowFiltering = False
        Me.Spreadsheet1.AllowFormulaRangeSelection = True
        Me.Spreadsheet1.AllowTabItemContextMenu = True
        Me.Spreadsheet1.AllowZooming = True
        Me.Spreadsheet1.BaseThemeName = ""
        SpreadsheetCopyPaste1.AllowPasteOptionPopup = True
        SpreadsheetCopyPaste1.DefaultPasteOption = Syncfusion.Windows.Forms.Spreadsheet.PasteOptions.All
        Me.Spreadsheet1.CopyPaste = SpreadsheetCopyPaste1
        Me.Spreadsheet1.DefaultColumnCount = 101
        Me.Spreadsheet1.DefaultRowCount = 101
        Me.Spreadsheet1.DisplayAlerts = True
        Me.Spreadsheet1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Spreadsheet1.FileName = "Book2"
        Me.Spreadsheet1.FormulaBarVisibility = False
        FormulaRangeSelectionController1.AllowMouseSelection = True
        FormulaRangeSelectionController1.AllowSelectionOnEditing = True
        Me.Spreadsheet1.FormulaRangeSelectionController = FormulaRangeSelectionController1
        Me.Spreadsheet1.IsCustomTabItemContextMenuEnabled = False
        Me.Spreadsheet1.Location = New System.Drawing.Point(0, 0)
        Me.Spreadsheet1.Name = "Spreadsheet1"
        Me.Spreadsheet1.SelectedTabIndex = 0
        Me.Spreadsheet1.SelectedTabItem = Nothing
        Me.Spreadsheet1.ShowBusyIndicator = True
        Me.Spreadsheet1.Size = New System.Drawing.Size(713, 292)
        Me.Spreadsheet1.TabIndex = 2
        Me.Spreadsheet1.TabItemContextMenu = Nothing
        Me.Spreadsheet1.Text = "Spreadsheet1"
        Me.Spreadsheet1.ThemeName = "Default"
        '
        'SelectRangePanel
        '
        Me.SelectRangePanel.Controls.Add(Me.Cancel_Button)
        Me.SelectRangePanel.Controls.Add(Me.SelectRangeButton)
        Me.SelectRangePanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SelectRangePanel.Location = New System.Drawing.Point(0, 327)
        Me.SelectRangePanel.Name = "SelectRangePanel"
        Me.SelectRangePanel.Size = New System.Drawing.Size(713, 35)
        Me.SelectRangePanel.TabIndex = 4
        '
        'ViewExcelPanel
        '
        Me.ViewExcelPanel.Controls.Add(Me.CloseButton)
        Me.ViewExcelPanel.Controls.Add(Me.SaveAsButton)
        Me.ViewExcelPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ViewExcelPanel.Location = New System.Drawing.Point(0, 292)
        Me.ViewExcelPanel.Name = "ViewExcelPanel"
        Me.ViewExcelPanel.Size = New System.Drawing.Size(713, 35)
        Me.ViewExcelPanel.TabIndex = 5
        '
        'CloseButton
        '
        Me.CloseButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CloseButton.AutoSize = True
        Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CloseButton.Location = New System.Drawing.Point(359, 5)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 24)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "Close"
        '
        'SaveAsButton
        '
        Me.SaveAsButton.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.SaveAsButton.AutoSize = True
        Me.SaveAsButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.SaveAsButton.Location = New System.Drawing.Point(278, 5)
        Me.SaveAsButton.Name = "SaveAsButton"
        Me.SaveAsButton.Size = New System.Drawing.Size(75, 24)
        Me.SaveAsButton.TabIndex = 0
        Me.SaveAsButton.Text = "Save As..."
        '
        'ExcelViewer
        '
        Me.AcceptButton = Me.SelectRangeButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(713, 362)
        Me.Controls.Add(Me.Spreadsheet1)
        Me.Controls.Add(Me.ViewExcelPanel)
        Me.Controls.Add(Me.SelectRangePanel)
        Me.Name = "ExcelViewer"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Excel Range"
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.SelectRangePanel.ResumeLayout(False)
        Me.SelectRangePanel.PerformLayout()
        Me.ViewExcelPanel.ResumeLayout(False)
        Me.ViewExcelPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectRangeButton As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Spreadsheet1 As Syncfusion.Windows.Forms.Spreadsheet.Spreadsheet
    Friend WithEvents SelectRangePanel As System.Windows.Forms.Panel
    Friend WithEvents ViewExcelPanel As System.Windows.Forms.Panel
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents SaveAsButton As System.Windows.Forms.Button
End Class
