''' <summary>
''' Test form whose button shows in a message box how many forecasts ForecastProfilesSelection1
''' returns as selected, passing any error to ErrorsFromGUI.
''' </summary>
Public Class DebugTestForm

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            MessageBox.Show(Me.ForecastProfilesSelection1.GetSelectedForecasts.Count.ToString)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
