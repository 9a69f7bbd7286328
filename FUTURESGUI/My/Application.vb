' The tests (tests/FUTURESTests) reach the GUI's Friend forms (the build makes no AssemblyInfo, so InternalsVisibleTo items are not applied).
<Assembly: System.Runtime.CompilerServices.InternalsVisibleTo("FUTURESTests")>

Namespace My

    ' Starts the program: frmMainV2 is the main window, and SplashPage shows the start-up status while it is built.
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.FUTURES.GUI.frmMainV2
        End Sub

        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = New SplashPage()
        End Sub

        ' The splash page runs on its own thread, so the text is handed to it there.
        Friend Sub UpdateSplashPageStatus(Status As String)
            Dim Page = TryCast(Me.SplashScreen, SplashPage)
            If Page IsNot Nothing AndAlso Page.IsHandleCreated Then Page.BeginInvoke(Sub() Page.StatusLabel.Text = Status)
        End Sub

        Friend Sub CloseSplashPage()
            Me.HideSplashScreen()
        End Sub

    End Class

End Namespace
