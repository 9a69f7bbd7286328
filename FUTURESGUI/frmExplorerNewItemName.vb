''' <summary>
''' Modal prompt for a new item name. Each button sets DialogResult and closes the form, so a caller
''' using ShowDialog gets OK or Cancel back and then reads the typed name from NewItemNameTextBox.
''' </summary>
Public Class frmExplorerNewItemName

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Try
            ' An OK result does not check the text; an empty name reaches the caller unchanged.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub frmExplorerNewItemName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Focusing the text box on load lets the user type the name at once.
            Me.ActiveControl = NewItemNameTextBox
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent so that the controls exist before the font is applied.
        FormTools.ApplyOSFont(Me)
    End Sub
End Class
