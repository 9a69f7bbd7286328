' The start-up page: the program's name and the status of the main window while it is built.
Public Class SplashPage
    Inherits Form

    Friend ReadOnly StatusLabel As New Label With {.Dock = DockStyle.Bottom, .Height = 30, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 160)
        BackColor = Color.White
        Controls.Add(New Label With {.Dock = DockStyle.Fill, .Text = "FUTURES", .TextAlign = ContentAlignment.MiddleCenter,
                                     .Font = New Font(Font.FontFamily, 24, FontStyle.Bold)})
        Controls.Add(StatusLabel)
        StatusLabel.Text = "Starting ..."
    End Sub

End Class
