<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public MustInherit Class EvvezoDropDownBrowseButtonControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        components = New ComponentModel.Container()

        ButtonControl = New Button()
        Me.ComboBoxControl = New ComboBox()
        Me.ToolTip1 = New ToolTip(components)
        SuspendLayout()
        ' 
        ' ButtonControl
        ' 
        Me.ButtonControl.Dock = DockStyle.Right
        Me.ButtonControl.Location = New Point(176, 0)
        Me.ButtonControl.Name = "ButtonControl"
        Me.ButtonControl.Size = New Size(24, 23)
        Me.ButtonControl.TabIndex = 1
        Me.ButtonControl.Text = "..."
        Me.ButtonControl.UseVisualStyleBackColor = True
        ' 
        ' ComboBoxControl
        ' 
        Me.ComboBoxControl.Dock = DockStyle.Left
        Me.ComboBoxControl.FormattingEnabled = True
        Me.ComboBoxControl.Location = New Point(0, 0)
        Me.ComboBoxControl.Name = "ComboBoxControl"
        Me.ComboBoxControl.Size = New Size(170, 23)
        Me.ComboBoxControl.TabIndex = 2
        ' 
        ' EvvezoDropDownBrowseButtonControl
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(Me.ComboBoxControl)
        Controls.Add(Me.ButtonControl)
        Name = "EvvezoDropDownBrowseButtonControl"
        Size = New Size(200, 23)
        ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonControl As System.Windows.Forms.Button
    Friend WithEvents ComboBoxControl As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
