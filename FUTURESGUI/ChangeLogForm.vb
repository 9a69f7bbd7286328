Public Class ChangeLogForm

    Dim HTMLviewer As New WebBrowser()

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Resize HTMLviewer to fit the form
        HTMLviewer.SetBounds(12, 12, ClientSize.Width - 24, CloseButton.Top - 24)
        ' All four anchors keep these margins as the form resizes; at 800x450 the viewer is
        ' 776x391, ending 12 pixels above the Close button.
        HTMLviewer.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        Controls.Add(HTMLviewer)

    End Sub

    Private Sub ChangeLogForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The program's folder: its application base, also where another process hosts it (as the tests do). TrimEnd
            ' prevents a doubled separator when the folder already ends with one.
            Dim path As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("\"c, "/"c) & "\HelpFiles\ChangeLog.html"
            If My.Computer.FileSystem.FileExists(path) Then
                HTMLviewer.Url = New Uri(path)
            Else
                EvvezoTaskDialog.ShowInformationMessage(Me, "There was a problem accessing the change log files.", "", "", "")
                Me.Close()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
