<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LoadProductionTableFromDatabase
    Inherits FUTURES.GUI.LoadProductionTable

    Friend WithEvents SourceDBGroupBox As GroupBox
    Public WithEvents LabelSourceDB As Label
    Public WithEvents SourceDBTextBox As TextBox
    Public WithEvents SourceDBBrowseButton As Button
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
    Public WithEvents LabelDBTable As Label
    Public WithEvents SourceDBQueryTextBox As TextBox
    Public WithEvents Label1 As Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoadProductionTableFromDatabase))
        SourceDBGroupBox = New GroupBox()
        TableLayoutPanel2 = New TableLayoutPanel()
        LabelSourceDB = New Label()
        SourceDBBrowseButton = New Button()
        SourceDBTextBox = New TextBox()
        SourceDBQueryTextBox = New TextBox()
        LabelDBTable = New Label()
        Label1 = New Label()
        ToolTip1 = New ToolTip(components)
        sourceUnitsFrame.SuspendLayout()
        TypeOfDataFrame.SuspendLayout()
        ProfilesFormatGroupBox.SuspendLayout()
        CType(ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        SourceDBGroupBox.SuspendLayout()
        TableLayoutPanel2.SuspendLayout()
        SuspendLayout()
        ' 
        ' sourceUnitsFrame
        ' 
        sourceUnitsFrame.Size = New Size(266, 100)
        ' 
        ' SourceDBGroupBox
        ' 
        SourceDBGroupBox.Controls.Add(TableLayoutPanel2)
        SourceDBGroupBox.Dock = DockStyle.Top
        SourceDBGroupBox.Location = New Point(0, 105)
        SourceDBGroupBox.Name = "SourceDBGroupBox"
        SourceDBGroupBox.Size = New Size(614, 112)
        SourceDBGroupBox.TabIndex = 0
        SourceDBGroupBox.TabStop = False
        SourceDBGroupBox.Text = "Production Database"
        ' 
        ' TableLayoutPanel2
        ' 
        TableLayoutPanel2.ColumnCount = 3
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle())
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel2.ColumnStyles.Add(New ColumnStyle())
        TableLayoutPanel2.Controls.Add(LabelSourceDB, 0, 0)
        TableLayoutPanel2.Controls.Add(SourceDBBrowseButton, 2, 0)
        TableLayoutPanel2.Controls.Add(SourceDBTextBox, 1, 0)
        TableLayoutPanel2.Controls.Add(SourceDBQueryTextBox, 1, 1)
        TableLayoutPanel2.Controls.Add(LabelDBTable, 0, 1)
        TableLayoutPanel2.Dock = DockStyle.Fill
        TableLayoutPanel2.Location = New Point(3, 19)
        TableLayoutPanel2.Name = "TableLayoutPanel2"
        TableLayoutPanel2.RowCount = 2
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.RowStyles.Add(New RowStyle(SizeType.Percent, 50F))
        TableLayoutPanel2.Size = New Size(608, 90)
        TableLayoutPanel2.TabIndex = 7
        ' 
        ' LabelSourceDB
        ' 
        LabelSourceDB.AutoSize = True
        LabelSourceDB.Dock = DockStyle.Top
        LabelSourceDB.ForeColor = SystemColors.ControlText
        LabelSourceDB.Location = New Point(3, 0)
        LabelSourceDB.Name = "LabelSourceDB"
        LabelSourceDB.RightToLeft = RightToLeft.No
        LabelSourceDB.Size = New Size(218, 30)
        LabelSourceDB.TabIndex = 2
        LabelSourceDB.Text = "Address of database " & vbCrLf & "from which the data will be taken"
        ' 
        ' SourceDBBrowseButton
        ' 
        SourceDBBrowseButton.AutoSize = True
        SourceDBBrowseButton.Dock = DockStyle.Top
        SourceDBBrowseButton.Location = New Point(541, 3)
        SourceDBBrowseButton.Name = "SourceDBBrowseButton"
        SourceDBBrowseButton.Size = New Size(64, 25)
        SourceDBBrowseButton.TabIndex = 4
        SourceDBBrowseButton.Text = "Browse..."
        SourceDBBrowseButton.UseVisualStyleBackColor = True
        ' 
        ' SourceDBTextBox
        ' 
        SourceDBTextBox.AcceptsReturn = True
        SourceDBTextBox.BackColor = SystemColors.Window
        SourceDBTextBox.Cursor = Cursors.IBeam
        SourceDBTextBox.Dock = DockStyle.Fill
        SourceDBTextBox.ForeColor = SystemColors.WindowText
        SourceDBTextBox.Location = New Point(227, 3)
        SourceDBTextBox.MaxLength = 0
        SourceDBTextBox.Name = "SourceDBTextBox"
        SourceDBTextBox.RightToLeft = RightToLeft.No
        SourceDBTextBox.Size = New Size(308, 23)
        SourceDBTextBox.TabIndex = 3
        ' 
        ' SourceDBQueryTextBox
        ' 
        SourceDBQueryTextBox.AcceptsReturn = True
        SourceDBQueryTextBox.BackColor = SystemColors.Window
        SourceDBQueryTextBox.Cursor = Cursors.IBeam
        SourceDBQueryTextBox.Dock = DockStyle.Fill
        SourceDBQueryTextBox.ForeColor = SystemColors.WindowText
        SourceDBQueryTextBox.Location = New Point(227, 48)
        SourceDBQueryTextBox.MaxLength = 0
        SourceDBQueryTextBox.Name = "SourceDBQueryTextBox"
        SourceDBQueryTextBox.RightToLeft = RightToLeft.No
        SourceDBQueryTextBox.Size = New Size(308, 23)
        SourceDBQueryTextBox.TabIndex = 6
        ToolTip1.SetToolTip(SourceDBQueryTextBox, "Do NOT include headers. Named ranges and sheet names ")
        ' 
        ' LabelDBTable
        ' 
        LabelDBTable.AutoSize = True
        LabelDBTable.Dock = DockStyle.Top
        LabelDBTable.Location = New Point(3, 45)
        LabelDBTable.Name = "LabelDBTable"
        LabelDBTable.Size = New Size(218, 30)
        LabelDBTable.TabIndex = 5
        LabelDBTable.Text = "Name of query/view or table containing" & vbCrLf & "the production and injection data"
        ' 
        ' Label1
        ' 
        Label1.Dock = DockStyle.Top
        Label1.Location = New Point(0, 0)
        Label1.Name = "Label1"
        Label1.Size = New Size(614, 105)
        Label1.TabIndex = 3
        Label1.Text = resources.GetString("Label1.Text")
        ' 
        ' LoadProductionTableFromDatabase
        ' 
        AutoScroll = True
        ClientSize = New Size(614, 661)
        Controls.Add(SourceDBGroupBox)
        Controls.Add(Label1)
        MinimumSize = New Size(630, 700)
        Name = "LoadProductionTableFromDatabase"
        ShowInTaskbar = False
        Text = "Load Production Table From Database"
        Controls.SetChildIndex(Label1, 0)
        Controls.SetChildIndex(SourceDBGroupBox, 0)
        sourceUnitsFrame.ResumeLayout(False)
        sourceUnitsFrame.PerformLayout()
        TypeOfDataFrame.ResumeLayout(False)
        TypeOfDataFrame.PerformLayout()
        ProfilesFormatGroupBox.ResumeLayout(False)
        ProfilesFormatGroupBox.PerformLayout()
        CType(ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        SourceDBGroupBox.ResumeLayout(False)
        TableLayoutPanel2.ResumeLayout(False)
        TableLayoutPanel2.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
End Class
