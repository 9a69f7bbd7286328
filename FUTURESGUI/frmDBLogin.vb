''' <summary>
''' Modal login dialog that fills in the user name from the application instance and records in
''' LoginCancelled which button dismissed it. Both buttons hide the form instead of closing it, so
''' the caller can still read the flag and the text boxes afterwards.
''' </summary>
Friend Class frmDBLogin
	Inherits FutureBaseModalForm
	Public LoginCancelled As Boolean
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)
    End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

		Try
            ' Set before hiding so the caller sees the choice as soon as the modal show returns.
            LoginCancelled = True
			Me.Hide()

		Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
		End Try
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

		Try

            LoginCancelled = False
			Me.Hide()

		Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
		End Try
	End Sub

	Private Sub frmDBLogin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Try
            txtUserName.Text = Core.FUTUREApplication.Instance.UserName
            ' The password gets focus because the user name has just been filled in.
            txtPassword.Select()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
End Class
