Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LockedRunsForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer

    Public ToolTip1 As ToolTip
    Public WithEvents RunListView As ListView
    Public WithEvents browse1 As Button
    Public WithEvents DBBox As TextBox
    Public WithEvents cancel As Button
    Public WithEvents ok As Button
    Public WithEvents unlockExplainLabel As Label
    Public WithEvents Label2 As Label
    Public WithEvents Label1 As Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New  System.ComponentModel.Container()
        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(LockedRunsForm))
        ToolTip1 = New ToolTip(components)
        RunListView = New ListView()
        RunNameColumn = New ColumnHeader()
        UserColumn = New ColumnHeader()
        DateColumn = New ColumnHeader()
        browse1 = New Button()
        DBBox = New TextBox()
        cancel = New Button()
        ok = New Button()
        unlockExplainLabel = New Label()
        Label2 = New Label()
        Label1 = New Label()
        Label3 = New Label()
        SuspendLayout()
        ' 
        ' RunListView
        ' 
        RunListView.Columns.AddRange(New ColumnHeader() {RunNameColumn, UserColumn, DateColumn})
        RunListView.FullRowSelect = True
        RunListView.LabelEdit = True
        RunListView.Location = New Point(8, 64)
        RunListView.Name = "RunListView"
        RunListView.Size = New Size(577, 212)
        RunListView.TabIndex = 4
        RunListView.UseCompatibleStateImageBehavior = False
        RunListView.View = View.Details
        ' 
        ' RunNameColumn
        ' 
        RunNameColumn.Text = "Model Name"
        ' 
        ' UserColumn
        ' 
        UserColumn.Text = "Locked By"
        ' 
        ' DateColumn
        ' 
        DateColumn.Text = "Date/Time Locked"
        ' 
        ' browse1
        ' 
        browse1.Location = New Point(510, 6)
        browse1.Name = "browse1"
        browse1.RightToLeft = RightToLeft.No
        browse1.Size = New Size(75, 24)
        browse1.TabIndex = 2
        browse1.TabStop = False
        browse1.Text = "Browse..."
        ' 
        ' DBBox
        ' 
        DBBox.AcceptsReturn = True
        DBBox.Location = New Point(148, 8)
        DBBox.MaxLength = 0
        DBBox.Name = "DBBox"
        DBBox.RightToLeft = RightToLeft.No
        DBBox.Size = New Size(343, 23)
        DBBox.TabIndex = 1
        ' 
        ' cancel
        ' 
        cancel.DialogResult = DialogResult.Cancel
        cancel.Location = New Point(320, 352)
        cancel.Name = "cancel"
        cancel.RightToLeft = RightToLeft.No
        cancel.Size = New Size(81, 25)
        cancel.TabIndex = 7
        cancel.Text = "Cancel"
        ' 
        ' ok
        ' 
        ok.Location = New Point(216, 352)
        ok.Name = "ok"
        ok.RightToLeft = RightToLeft.No
        ok.Size = New Size(81, 25)
        ok.TabIndex = 6
        ok.Text = "OK"
        ' 
        ' unlockExplainLabel
        ' 
        unlockExplainLabel.AutoSize = True
        unlockExplainLabel.Location = New Point(8, 288)
        unlockExplainLabel.MaximumSize = New Size(577, 0)
        unlockExplainLabel.Name = "unlockExplainLabel"
        unlockExplainLabel.RightToLeft = RightToLeft.No
        unlockExplainLabel.Size = New Size(574, 60)
        unlockExplainLabel.TabIndex = 5
        unlockExplainLabel.Text = resources.GetString("unlockExplainLabel.Text")
        ' 
        ' Label2
        ' 
        Label2.AutoSize = True
        Label2.Location = New Point(8, 44)
        Label2.Name = "Label2"
        Label2.RightToLeft = RightToLeft.No
        Label2.Size = New Size(153, 15)
        Label2.TabIndex = 3
        Label2.Text = "Names of Models to unlock"
        ' 
        ' Label1
        ' 
        Label1.Location = New Point(8, 11)
        Label1.Name = "Label1"
        Label1.RightToLeft = RightToLeft.No
        Label1.Size = New Size(169, 17)
        Label1.TabIndex = 0
        Label1.Text = "Location of Database"
        ' 
        ' Label3
        ' 
        Label3.AutoSize = True
        Label3.Location = New Point(269, 44)
        Label3.Name = "Label3"
        Label3.Size = New Size(231, 15)
        Label3.TabIndex = 8
        Label3.Text = "Use 'Ctrl' and mouse for multiple selection"
        ' 
        ' LockedRunsForm
        ' 
        AcceptButton = ok
        AutoScaleDimensions = New SizeF(96F, 96F)
        CancelButton = cancel
        ClientSize = New Size(597, 390)
        Controls.Add(Label3)
        Controls.Add(RunListView)
        Controls.Add(browse1)
        Controls.Add(DBBox)
        Controls.Add(cancel)
        Controls.Add(ok)
        Controls.Add(unlockExplainLabel)
        Controls.Add(Label2)
        Controls.Add(Label1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        Location = New Point(3, 29)
        MaximizeBox = False
        Name = "LockedRunsForm"
        RightToLeft = RightToLeft.No
        Text = "Remove User Locks from Models in a Database"
        ResumeLayout(False)
        PerformLayout()

    End Sub
    Friend WithEvents UserColumn As ColumnHeader
    Friend WithEvents DateColumn As ColumnHeader
    Friend WithEvents RunNameColumn As ColumnHeader
    Friend WithEvents Label3 As Label
End Class
