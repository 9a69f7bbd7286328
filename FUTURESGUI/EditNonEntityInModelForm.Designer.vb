<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class EditNonEntityInModelForm
    Inherits FutureBaseModalForm

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()>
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
    <DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditNonEntityInModelForm))
        SuspendLayout()
        ClientSize = New Drawing.Size(933, 519)
        Margin = New Padding(4, 3, 4, 3)
        Name = "EditNonEntityInModelForm"
        Text = "EditNonEntityInModelForm"
        ResumeLayout(False)
    End Sub

End Class
