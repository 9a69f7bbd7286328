<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportSpreadsheetForCalculationsForm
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
        components = New System.ComponentModel.Container()
        Cancel_Button = New Button()
        ToolTip1 = New ToolTip(components)
        OkButton = New Button()
        ExcelFileLabel = New Label()
        GroupBox2 = New GroupBox()
        DBItemBrowseControl = New EvvezoDropdownBrowseMRU()
        DescriptionTextBox = New TextBox()
        DatabaseBrowseControl = New EvvezoDropdownBrowseMRU()
        DescriptionLabel = New Label()
        DatabaseLabel = New Label()
        DbSpreadsheetNameLabel = New Label()
        ExcelFileBrowseControl = New EvvezoDropdownBrowseMRU()
        GroupBox2.SuspendLayout()
        SuspendLayout()
        ' 
        ' Cancel_Button
        ' 
        Cancel_Button.Anchor = AnchorStyles.Bottom
        Cancel_Button.AutoSize = True
        Cancel_Button.Location = New Point(373, 302)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New Size(75, 25)
        Cancel_Button.TabIndex = 4
        Cancel_Button.Text = "Cancel"
        Cancel_Button.UseVisualStyleBackColor = True
        ' 
        ' OkButton
        ' 
        OkButton.Anchor = AnchorStyles.Bottom
        OkButton.AutoSize = True
        OkButton.Location = New Point(292, 302)
        OkButton.Name = "OkButton"
        OkButton.Size = New Size(75, 25)
        OkButton.TabIndex = 3
        OkButton.Text = "OK"
        OkButton.UseVisualStyleBackColor = True
        ' 
        ' ExcelFileLabel
        ' 
        ExcelFileLabel.AutoSize = True
        ExcelFileLabel.Location = New Point(13, 9)
        ExcelFileLabel.Name = "ExcelFileLabel"
        ExcelFileLabel.Size = New Size(54, 15)
        ExcelFileLabel.TabIndex = 0
        ExcelFileLabel.Text = "Excel File"
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        GroupBox2.AutoSizeMode = AutoSizeMode.GrowAndShrink
        GroupBox2.Controls.Add(DBItemBrowseControl)
        GroupBox2.Controls.Add(DescriptionTextBox)
        GroupBox2.Controls.Add(DatabaseBrowseControl)
        GroupBox2.Controls.Add(DescriptionLabel)
        GroupBox2.Controls.Add(DatabaseLabel)
        GroupBox2.Controls.Add(DbSpreadsheetNameLabel)
        GroupBox2.Location = New Point(12, 48)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(724, 250)
        GroupBox2.TabIndex = 2
        GroupBox2.TabStop = False
        GroupBox2.Text = "Store Spreadsheet In"
        ' 
        ' DBItemBrowseControl
        ' 
        DBItemBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DBItemBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        DBItemBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        DBItemBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        DBItemBrowseControl.FileDialogTitle = "Open"
        DBItemBrowseControl.Location = New Point(125, 62)
        DBItemBrowseControl.Name = "DBItemBrowseControl"
        DBItemBrowseControl.Size = New Size(585, 24)
        DBItemBrowseControl.TabIndex = 3
        ' 
        ' DescriptionTextBox
        ' 
        DescriptionTextBox.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        DescriptionTextBox.Location = New Point(125, 111)
        DescriptionTextBox.Multiline = True
        DescriptionTextBox.Name = "DescriptionTextBox"
        DescriptionTextBox.ScrollBars = ScrollBars.Vertical
        DescriptionTextBox.Size = New Size(504, 121)
        DescriptionTextBox.TabIndex = 5
        ' 
        ' DatabaseBrowseControl
        ' 
        DatabaseBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        DatabaseBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        DatabaseBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        DatabaseBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        DatabaseBrowseControl.FileDialogTitle = "Open"
        DatabaseBrowseControl.Location = New Point(125, 21)
        DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        DatabaseBrowseControl.Size = New Size(585, 24)
        DatabaseBrowseControl.TabIndex = 1
        ' 
        ' DescriptionLabel
        ' 
        DescriptionLabel.AutoSize = True
        DescriptionLabel.Location = New Point(6, 111)
        DescriptionLabel.Name = "DescriptionLabel"
        DescriptionLabel.Size = New Size(122, 15)
        DescriptionLabel.TabIndex = 4
        DescriptionLabel.Text = "Description (optional)"
        ' 
        ' DatabaseLabel
        ' 
        DatabaseLabel.AutoSize = True
        DatabaseLabel.Location = New Point(6, 24)
        DatabaseLabel.Name = "DatabaseLabel"
        DatabaseLabel.Size = New Size(55, 15)
        DatabaseLabel.TabIndex = 0
        DatabaseLabel.Text = "Database"
        ' 
        ' DbSpreadsheetNameLabel
        ' 
        DbSpreadsheetNameLabel.AutoSize = True
        DbSpreadsheetNameLabel.Location = New Point(6, 53)
        DbSpreadsheetNameLabel.MaximumSize = New Size(107, 0)
        DbSpreadsheetNameLabel.Name = "DbSpreadsheetNameLabel"
        DbSpreadsheetNameLabel.Size = New Size(87, 45)
        DbSpreadsheetNameLabel.TabIndex = 2
        DbSpreadsheetNameLabel.Text = "Name of Spreadsheet in Database"
        ' 
        ' ExcelFileBrowseControl
        ' 
        ExcelFileBrowseControl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ExcelFileBrowseControl.DBItemFilter = EvvezoBrowser.TypesToOpen.All
        ExcelFileBrowseControl.DBRecentFolderType = FUTURES.Core.FUTUREDatabase.RecentFolderTypes.OpenRun
        ExcelFileBrowseControl.FileBrowserMode = FUTURES.Core.ftrBrowserMode.Open
        ExcelFileBrowseControl.FileDialogTitle = "Open"
        ExcelFileBrowseControl.Location = New Point(137, 9)
        ExcelFileBrowseControl.Name = "ExcelFileBrowseControl"
        ExcelFileBrowseControl.Size = New Size(585, 24)
        ExcelFileBrowseControl.TabIndex = 1
        ' 
        ' ImportSpreadsheetForCalculationsForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoSize = True
        ClientSize = New Size(740, 343)
        Controls.Add(ExcelFileBrowseControl)
        Controls.Add(GroupBox2)
        Controls.Add(ExcelFileLabel)
        Controls.Add(Cancel_Button)
        Controls.Add(OkButton)
        Name = "ImportSpreadsheetForCalculationsForm"
        SizeGripStyle = SizeGripStyle.Show
        Text = "Import Spreadsheet For User-defined Calculations"
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents Cancel_Button As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents OkButton As Button
    Friend WithEvents ExcelFileLabel As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents DescriptionTextBox As TextBox
    Friend WithEvents DescriptionLabel As Label
    Friend WithEvents DatabaseLabel As Label
    Friend WithEvents DbSpreadsheetNameLabel As Label
    Friend WithEvents DBItemBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents ExcelFileBrowseControl As EvvezoDropdownBrowseMRU
End Class
