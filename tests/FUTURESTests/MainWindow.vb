' One main window (frmMainV2) for the whole test process, as the program runs it: its default instance (as My.Application
' makes it the main form, which code naming frmMainV2 itself reaches), built and shown by Application.Run on its own UI
' thread, so its Load and Shown handlers (licence check, start-up preference) run. frmMainV2 allows one
' instance per process, and Utilities.ErrorsFromGUI ends the process when there is none. Tests act on it through UI
' (as a user's click, on the window's thread); a handler that shows a modal dialog is started with Opens, which hands
' the dialog back to be driven while its own message loop runs.
Imports System.Windows.Forms
Imports FUTURES.GUI

Friend Module MainWindow

    Private ReadOnly m_Main As New Lazy(Of frmMainV2)(
        Function()
            Dim Ready As New Threading.ManualResetEventSlim
            Dim F As frmMainV2 = Nothing
            Dim T As New Threading.Thread(
                Sub()
                    F = FUTURES.GUI.My.MyProject.Forms.frmMainV2
                    AddHandler F.Shown, Sub() Ready.Set()
                    Application.Run(F)
                End Sub) With {.IsBackground = True}
            T.SetApartmentState(Threading.ApartmentState.STA)
            T.Start()
            ' With the Community licence kept in the settings, the Shown handler asks for it again (EnterPinForm).
            Do Until Ready.Wait(500)
                Dim P = If(F IsNot Nothing AndAlso F.IsHandleCreated, CType(F.Invoke(Function() Application.OpenForms.OfType(Of EnterPinForm).FirstOrDefault), EnterPinForm), Nothing)
                If P IsNot Nothing AndAlso P.Visible Then F.Invoke(Sub() AcceptCommunity(P))
            Loop
            F.Invoke(Sub() Application.DoEvents())
            Return F
        End Function)

    ReadOnly Property Main As frmMainV2
        Get
            Return m_Main.Value
        End Get
    End Property

    ''' <summary>Runs Act on the main window's thread and waits for it; fails, naming the open windows, if it blocks.</summary>
    Sub UI(Act As Action)
        Dim R = Main.BeginInvoke(Act)
        If Not R.AsyncWaitHandle.WaitOne(60000) Then Throw New TimeoutException("Blocked; open windows: " & String.Join(", ", Application.OpenForms.Cast(Of Form).Select(AddressOf Describe)))
        Main.EndInvoke(R)
    End Sub

    Function UI(Of T)(Fn As Func(Of T)) As T
        Dim Result As T
        UI(Sub() Result = Fn())
        Return Result
    End Function

    ''' <summary>Polls Fn on the main window's thread until it gives something (not Nothing or False), for up to a minute.</summary>
    Function WaitFor(Of T)(Fn As Func(Of T)) As T
        Dim Waited = Stopwatch.StartNew
        Do
            Dim Result = UI(Fn)
            If Result IsNot Nothing AndAlso Not Result.Equals(False) Then Return Result
            Threading.Thread.Sleep(100)
        Loop While Waited.Elapsed.TotalSeconds < 60
        Throw New TimeoutException("Not reached; open windows: " & String.Join(", ", OpenForms.Select(AddressOf Describe)))
    End Function

    Function OpenForms() As List(Of Form)
        Return UI(Function() Application.OpenForms.Cast(Of Form).Where(Function(F) F.Visible).ToList)
    End Function

    ''' <summary>A window's title and its text (labels, or a message box's).</summary>
    Private Function Describe(F As Form) As String
        Return F.Text & " " & String.Join(" ", Descendants(F).OfType(Of Label).Select(Function(L) L.Text).Concat(F.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Where(Function(x) x.FieldType Is GetType(String) AndAlso x.DeclaringType.Name = "MessageBoxForm").Select(Function(x) CStr(x.GetValue(F)))))
    End Function

    ''' <summary>
    ''' Starts Act (a handler that shows a modal dialog; Nothing when one is already coming) on the main window's thread
    ''' and returns the dialog of type T (with the title given) once it shows.
    ''' </summary>
    Function Opens(Of T As Form)(Act As Action, Optional Title As String = Nothing) As T
        If Act IsNot Nothing Then Main.BeginInvoke(Act)
        Dim Waited = Stopwatch.StartNew
        Do
            Dim F = OpenForms.OfType(Of T).FirstOrDefault(Function(x) x IsNot Main AndAlso (Title Is Nothing OrElse x.Text = Title))
            If F IsNot Nothing Then Return F
            Threading.Thread.Sleep(100)
        Loop While Waited.Elapsed.TotalSeconds < 60
        Throw New TimeoutException(GetType(T).Name & " " & Title & " did not open; open windows: " & String.Join(", ", OpenForms.Select(AddressOf Describe)))
    End Function

    Private Function Descendants(Parent As Control) As IEnumerable(Of Control)
        Return Parent.Controls.Cast(Of Control).SelectMany(Function(C) {C}.Concat(Descendants(C)))
    End Function

    ''' <summary>Answers the message or file dialog titled Title once it shows: types Text into its file-name box (if given) and clicks the button named.</summary>
    Sub Answer(Title As String, Button As String, Optional Text As String = Nothing)
        Dim F = Opens(Of Form)(Nothing, Title)
        UI(Sub()
               If Text IsNot Nothing Then Descendants(F).OfType(Of ComboBox).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = Text
               Descendants(F).OfType(Of Button).First(Function(B) B.Text.Replace("&", "") = Button).PerformClick()
           End Sub)
    End Sub

    ''' <summary>Chooses the free Community licence in the licence form (Update Licence Key), as a user would, unless it is held.</summary>
    Sub ChooseCommunityLicence()
        If UI(Function() FUTUREApplication.Instance.LicenceLevelHeld) = LicenceLevels.Community Then Exit Sub
        Dim P = Opens(Of EnterPinForm)(Sub() Main.UpdateLicenseKeyToolStripButton.PerformClick())
        UI(Sub() AcceptCommunity(P))
    End Sub

    Private Sub AcceptCommunity(P As EnterPinForm)
        P.LicenceTermsCheckBox.Checked = True
        P.CommunityLicenceRadioButton.Checked = True
        P.OkButton.PerformClick()
    End Sub

End Module
