<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ImportItemToDatabaseForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents SourceFileLabel As System.Windows.Forms.Label
    Public WithEvents TargetDatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents FileBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DatabaseBrowseControl As EvvezoDropdownBrowseMRU
    Friend WithEvents DBItemBrowseControl As EvvezoDropdownBrowseMRU
    Public WithEvents TargetItemNameLabel As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.SourceFileLabel = New System.Windows.Forms.Label()
        Me.TargetDatabaseLabel = New System.Windows.Forms.Label()
        Me.TargetItemNameLabel = New System.Windows.Forms.Label()
        Me.FileBrowseControl = New EvvezoDropdownBrowseMRU()
        Me.DatabaseBrowseControl = New EvvezoDropdownBrowseMRU()
        Me.DBItemBrowseControl = New EvvezoDropdownBrowseMRU()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.CancelButton_Renamed.AutoSize = True
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(410, 22)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(75, 25)
        Me.CancelButton_Renamed.TabIndex = 5
        Me.CancelButton_Renamed.Text = "Close"
        '
        'OKButton
        '
        Me.OKButton.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.OKButton.AutoSize = True
        Me.OKButton.Location = New System.Drawing.Point(329, 22)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(75, 25)
        Me.OKButton.TabIndex = 4
        Me.OKButton.Text = "Import"
        '
        'SourceFileLabel
        '
        Me.SourceFileLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SourceFileLabel.Location = New System.Drawing.Point(3, 0)
        Me.SourceFileLabel.Name = "SourceFileLabel"
        Me.SourceFileLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SourceFileLabel.Size = New System.Drawing.Size(158, 61)
        Me.SourceFileLabel.TabIndex = 7
        Me.SourceFileLabel.Text = "File location of item to import"
        Me.SourceFileLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TargetDatabaseLabel
        '
        Me.TargetDatabaseLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TargetDatabaseLabel.Location = New System.Drawing.Point(3, 61)
        Me.TargetDatabaseLabel.Name = "TargetDatabaseLabel"
        Me.TargetDatabaseLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TargetDatabaseLabel.Size = New System.Drawing.Size(158, 61)
        Me.TargetDatabaseLabel.TabIndex = 6
        Me.TargetDatabaseLabel.Text = "FUTURES database in which the item will be stored"
        Me.TargetDatabaseLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TargetItemNameLabel
        '
        Me.TargetItemNameLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TargetItemNameLabel.Location = New System.Drawing.Point(3, 122)
        Me.TargetItemNameLabel.Name = "TargetItemNameLabel"
        Me.TargetItemNameLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TargetItemNameLabel.Size = New System.Drawing.Size(158, 61)
        Me.TargetItemNameLabel.TabIndex = 0
        Me.TargetItemNameLabel.Text = "Name/location of item in database"
        Me.TargetItemNameLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FileBrowseControl
        '
        Me.FileBrowseControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FileBrowseControl.FileDialogTitle = "Open"
        Me.FileBrowseControl.Location = New System.Drawing.Point(167, 3)
        Me.FileBrowseControl.Name = "FileBrowseControl"
        Me.FileBrowseControl.Size = New System.Drawing.Size(650, 24)
        Me.FileBrowseControl.TabIndex = 11
        '
        'DatabaseBrowseControl
        '
        Me.DatabaseBrowseControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DatabaseBrowseControl.FileDialogTitle = "Open"
        Me.DatabaseBrowseControl.Location = New System.Drawing.Point(167, 64)
        Me.DatabaseBrowseControl.Name = "DatabaseBrowseControl"
        Me.DatabaseBrowseControl.Size = New System.Drawing.Size(650, 24)
        Me.DatabaseBrowseControl.TabIndex = 12
        '
        'DBItemBrowseControl
        '
        Me.DBItemBrowseControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DBItemBrowseControl.FileDialogTitle = "Open"
        Me.DBItemBrowseControl.Location = New System.Drawing.Point(167, 125)
        Me.DBItemBrowseControl.Name = "DBItemBrowseControl"
        Me.DBItemBrowseControl.Size = New System.Drawing.Size(650, 24)
        Me.DBItemBrowseControl.TabIndex = 13
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.DBItemBrowseControl, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FileBrowseControl, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TargetItemNameLabel, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TargetDatabaseLabel, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.SourceFileLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DatabaseBrowseControl, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(820, 245)
        Me.TableLayoutPanel1.TabIndex = 14
        '
        'Panel1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel1, 2)
        Me.Panel1.Controls.Add(Me.OKButton)
        Me.Panel1.Controls.Add(Me.CancelButton_Renamed)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 186)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(814, 56)
        Me.Panel1.TabIndex = 0
        '
        'ImportItemToDatabaseForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.CancelButton = Me.CancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(820, 245)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.Name = "ImportItemToDatabaseForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Import Item to Database"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Panel1 As Panel
#End Region
End Class
