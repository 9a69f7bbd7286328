Public Class TableEditWellDeclineOptionsForm

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' OK_Button sets no DialogResult in the designer, so setting it here is what makes
        ' ShowDialog return OK.
        Try
            ' DialogResult was OK
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            ' Exit the form normally - this is the usual exit
            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        ' Esc also clicks this button, since it is the form's CancelButton.
        Try
            ' DialogResult was Cancel
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            ' Exit the form normally - this is the usual exit
            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try

    End Sub


End Class
