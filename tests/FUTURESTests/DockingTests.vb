' The main window's docked windows (job 100), worked on its own thread (MainWindow.vb) as a user works them.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class DockingTests

    ''' <summary>Whether a top-level window titled Title is on the screen (xdotool reads the X server's windows).</summary>
    Private Shared Function OnScreen(Title As String) As Boolean
        Using X = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --maxdepth 1 --name ""^" & Title & "$""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return X.StandardOutput.ReadToEnd.Trim <> ""
        End Using
    End Function

    ''' <summary>
    ''' Job 100: a double-click on the models dock's tab shows the model's window as a dialog over the main
    ''' window, and closing the dialog docks the window again.
    ''' </summary>
    <Fact>
    Public Sub CaptionDoubleClickShowsTheModelWindowAsADialogUntilItCloses()
        Dim App = UI(Function() API.GetFUTURESApp(""))
        Dim M = UI(Function() Main.CreateNewModel("Dock", CreateFtrsDatabase(App, Path.Combine(Path.GetTempPath, "FUTURES_Dock_" & Guid.NewGuid.ToString("N") & ".ftrs"))))
        Dim Dock = Main.ModelsDockPage, Window = UI(Function() Main.GetModelGUI(M))
        Dim Tabs = UI(Function() Dock.Controls.OfType(Of Syncfusion.Windows.Forms.Tools.DockTabControl).Single)
        Dim P = UI(Function() Tabs.GetTabRect(Tabs.SelectedIndex).Location + New Drawing.Size(5, 5))
        Main.BeginInvoke(Sub() ' the dialog's message loop runs in this double-click
                             FormsTests.Send(Tabs, &H203, 1, P.Y << 16 Or P.X) ' WM_LBUTTONDBLCLK at P
                             FormsTests.Send(Tabs, &H202, 1, P.Y << 16 Or P.X) ' WM_LBUTTONUP
                         End Sub)
        WaitFor(Function() Window.Modal OrElse Application.OpenForms.Cast(Of Form).Any(Function(F) F.Visible AndAlso F.GetType.Name = "MessageBoxForm"))
        Assert.True(UI(Function() Window.Modal AndAlso Window.Visible), String.Join(", ", OpenForms.Select(Function(F) F.Text)))
        Assert.True(WaitFor(Function() OnScreen(Window.Text)))
        UI(Sub() Window.Close())
        Assert.True(WaitFor(Function() Not Window.Modal AndAlso Not Window.TopLevel AndAlso Window.Visible AndAlso Dock.GetDockedControls.Contains(Window)))
        UI(Sub()
               M.ChangesMadeButNotSaved = False
               Main.CloseModel(M, False)
               DisposeOfDatabasesOnceWritten(App)
           End Sub)
    End Sub

End Class
