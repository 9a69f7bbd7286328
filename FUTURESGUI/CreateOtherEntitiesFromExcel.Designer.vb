<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateOtherEntitiesFromExcel
    Inherits CreateEntitiesFromExcel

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
        Me.EntityTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'EntityTypeComboBox
        '
        Me.EntityTypeComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EntityTypeComboBox.FormattingEnabled = True
        Me.EntityTypeComboBox.Items.AddRange(New Object() {"Project", "Field", "Reservoir", "Node"})
        Me.EntityTypeComboBox.Location = New System.Drawing.Point(225, 55)
        Me.EntityTypeComboBox.Name = "EntityTypeComboBox"
        Me.EntityTypeComboBox.Size = New System.Drawing.Size(192, 23)
        Me.EntityTypeComboBox.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-8, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 15)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Type of Entity to create"
        '
        'CreateOtherEntitiesFromExcel
        '
        Me.Name = "CreateOtherEntitiesFromExcel"
        Me.Text = "Create Model Entities from Excel list"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EntityTypeComboBox As ComboBox
    Friend WithEvents Label1 As Label
End Class
