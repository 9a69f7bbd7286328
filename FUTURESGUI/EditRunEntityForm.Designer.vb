<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditRunEntityForm
    Inherits FormWithScenarioSelection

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
        OK_Button = New Button()
        DeleteButton = New Button()
        Cancel_Button = New Button()
        ButtonsPanel = New Panel()
        RestoreFromBackupCombo = New ComboBox()
        CancelCombo = New ComboBox()
        RestoreFromBackUpButton = New Button()
        NextEntityButton = New Button()
        NavigationContextMenu = New ContextMenuStrip(components)
        PreviousEntityButton = New Button()
        CopyToAllScenariosButton = New Button()
        ToolTip1 = New ToolTip(components)
        ButtonsPanel.SuspendLayout()
        SuspendLayout()
        ' 
        ' OK_Button
        ' 
        OK_Button.Anchor = AnchorStyles.Bottom
        OK_Button.AutoSize = True
        OK_Button.Location = New Point(228, 14)
        OK_Button.Name = "OK_Button"
        OK_Button.Size = New Size(65, 25)
        OK_Button.TabIndex = 1
        OK_Button.Text = "OK"
        OK_Button.UseVisualStyleBackColor = True
        ' 
        ' DeleteButton
        ' 
        DeleteButton.Anchor = AnchorStyles.Bottom
        DeleteButton.AutoSize = True
        DeleteButton.Location = New Point(299, 14)
        DeleteButton.Name = "DeleteButton"
        DeleteButton.Size = New Size(65, 25)
        DeleteButton.TabIndex = 2
        DeleteButton.Text = "Delete"
        DeleteButton.UseVisualStyleBackColor = True
        ' 
        ' Cancel_Button
        ' 
        Cancel_Button.Anchor = AnchorStyles.Bottom
        Cancel_Button.AutoSize = True
        Cancel_Button.Location = New Point(370, 14)
        Cancel_Button.Name = "Cancel_Button"
        Cancel_Button.Size = New Size(59, 25)
        Cancel_Button.TabIndex = 3
        Cancel_Button.Text = "Cancel"
        Cancel_Button.UseVisualStyleBackColor = True
        ' 
        ' ButtonsPanel
        ' 
        ButtonsPanel.Controls.Add(RestoreFromBackupCombo)
        ButtonsPanel.Controls.Add(CancelCombo)
        ButtonsPanel.Controls.Add(RestoreFromBackUpButton)
        ButtonsPanel.Controls.Add(NextEntityButton)
        ButtonsPanel.Controls.Add(DeleteButton)
        ButtonsPanel.Controls.Add(PreviousEntityButton)
        ButtonsPanel.Controls.Add(CopyToAllScenariosButton)
        ButtonsPanel.Controls.Add(Cancel_Button)
        ButtonsPanel.Controls.Add(OK_Button)
        ButtonsPanel.Dock = DockStyle.Bottom
        ButtonsPanel.Location = New Point(0, 234)
        ButtonsPanel.Name = "ButtonsPanel"
        ButtonsPanel.Size = New Size(595, 49)
        ButtonsPanel.TabIndex = 1
        ' 
        ' RestoreFromBackupCombo
        ' 
        RestoreFromBackupCombo.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        RestoreFromBackupCombo.DropDownStyle = ComboBoxStyle.DropDownList
        RestoreFromBackupCombo.DropDownWidth = 220
        RestoreFromBackupCombo.Font = New Font("Segoe UI", 18F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        RestoreFromBackupCombo.IntegralHeight = False
        RestoreFromBackupCombo.ItemHeight = 32
        RestoreFromBackupCombo.Items.AddRange(New Object() {"ok4", "ljk"})
        RestoreFromBackupCombo.Location = New Point(193, 6)
        RestoreFromBackupCombo.Name = "RestoreFromBackupCombo"
        RestoreFromBackupCombo.Size = New Size(20, 40)
        RestoreFromBackupCombo.TabIndex = 7
        ' 
        ' CancelCombo
        ' 
        CancelCombo.Anchor = AnchorStyles.Bottom
        CancelCombo.BackColor = SystemColors.Control
        CancelCombo.DropDownWidth = 300
        CancelCombo.FlatStyle = FlatStyle.Flat
        CancelCombo.IntegralHeight = False
        CancelCombo.ItemHeight = 15
        CancelCombo.Items.AddRange(New Object() {"Undo edits on current item and exit", "Undo edits on current item without exiting", "Undo all edits and exit", "Undo all edits, reset default layouts and exit"})
        CancelCombo.Location = New Point(435, 16)
        CancelCombo.Name = "CancelCombo"
        CancelCombo.Size = New Size(18, 23)
        CancelCombo.TabIndex = 6
        ' 
        ' RestoreFromBackUpButton
        ' 
        RestoreFromBackUpButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        RestoreFromBackUpButton.Location = New Point(98, 6)
        RestoreFromBackUpButton.Name = "RestoreFromBackUpButton"
        RestoreFromBackUpButton.Size = New Size(95, 40)
        RestoreFromBackUpButton.TabIndex = 4
        RestoreFromBackUpButton.Text = "Restore from" & vbCrLf & "back-up"
        RestoreFromBackUpButton.UseVisualStyleBackColor = True
        ' 
        ' NextEntityButton
        ' 
        NextEntityButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        NextEntityButton.ContextMenuStrip = NavigationContextMenu
        NextEntityButton.Font = New Font("Arial", 14.25F)
        NextEntityButton.Location = New Point(542, 6)
        NextEntityButton.Margin = New Padding(1)
        NextEntityButton.Name = "NextEntityButton"
        NextEntityButton.Size = New Size(40, 40)
        NextEntityButton.TabIndex = 3
        NextEntityButton.Text = "►"
        NextEntityButton.UseVisualStyleBackColor = True
        ' 
        ' NavigationContextMenu
        ' 
        NavigationContextMenu.Name = "NavigationContextMenu"
        NavigationContextMenu.Size = New Size(61, 4)
        ' 
        ' PreviousEntityButton
        ' 
        PreviousEntityButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        PreviousEntityButton.ContextMenuStrip = NavigationContextMenu
        PreviousEntityButton.Font = New Font("Arial", 14.25F)
        PreviousEntityButton.Location = New Point(500, 6)
        PreviousEntityButton.Margin = New Padding(1)
        PreviousEntityButton.Name = "PreviousEntityButton"
        PreviousEntityButton.Size = New Size(40, 40)
        PreviousEntityButton.TabIndex = 2
        PreviousEntityButton.Text = "◄"
        PreviousEntityButton.UseVisualStyleBackColor = True
        ' 
        ' CopyToAllScenariosButton
        ' 
        CopyToAllScenariosButton.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left
        CopyToAllScenariosButton.Location = New Point(3, 6)
        CopyToAllScenariosButton.Name = "CopyToAllScenariosButton"
        CopyToAllScenariosButton.Size = New Size(95, 40)
        CopyToAllScenariosButton.TabIndex = 0
        CopyToAllScenariosButton.Text = "Copy to active " & vbCrLf & "scenarios"
        CopyToAllScenariosButton.UseVisualStyleBackColor = True
        ' 
        ' EditRunEntityForm
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        ClientSize = New Size(595, 283)
        Controls.Add(ButtonsPanel)
        Location = New Point(3, 29)
        MinimumSize = New Size(574, 200)
        Name = "EditRunEntityForm"
        Text = "EditRunEntityForm"
        Controls.SetChildIndex(ButtonsPanel, 0)
        ButtonsPanel.ResumeLayout(False)
        ButtonsPanel.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents OK_Button As Button
    Friend WithEvents DeleteButton As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents ButtonsPanel As Panel
    Friend WithEvents CopyToAllScenariosButton As Button
    Friend WithEvents PreviousEntityButton As Button
    Friend WithEvents NextEntityButton As Button
    Friend WithEvents NavigationContextMenu As ContextMenuStrip
    Friend WithEvents RestoreFromBackUpButton As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents CancelCombo As ComboBox
    Friend WithEvents RestoreFromBackupCombo As ComboBox
    Friend WithEvents ToolTip1 As ToolTip
End Class
