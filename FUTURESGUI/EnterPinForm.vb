' Collects and checks a licence, letting the user pick a Community licence or enter a numeric code
' tied either to this machine's installation ID or to a server database's ID. Load restores the
' previous choice from the main form's user settings. SetControlEnablingAndDisplayRelevantID keeps
' the enabled controls, the shown ID and the cached database in step whenever the source changes.
' OK resolves the licence level through the application's PIN check, stores the result in the user
' settings (and, for database authorisation, in the database too), refreshes the main form and
' hides.
#Region "Imports statements"

Imports FUTURES.Core.FUTUREShared
Imports FUTURES.Core

#End Region ' Imports statements

Friend Class EnterPinForm
	Inherits FutureBaseModalForm

    ''' <summary>
    ''' Stays True until the constructor finishes, so CheckedChanged events raised while the
    ''' designer sets up the radio buttons do not run the enabling logic.
    ''' </summary>
    Private m_Initialising As Boolean = True

	Public Sub New()
		InitializeComponent()
		' we don't want login form changing other forms' font because it screws with the layout
		FormTools.ApplyOSFont(Me)
		m_Initialising = False
	End Sub

	''' <summary>
	''' Set only by OK: True when the code resolved to a licence level, False when it did not.
	''' Callers can read it after the form hides.
	''' </summary>
	Public SecurityOK As Boolean

    Private Sub CancelButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel_Button.Click
        Try
            ' Hides rather than closes, so the caller can still read SecurityOK from this
            ' instance.
            Me.Hide()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DatabaseBrowseButton_Click(sender As Object, e As EventArgs) Handles DatabaseBrowseButton.Click
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            Dim OpenFileDialog1 As System.Windows.Forms.OpenFileDialog = New FutureOpenFileDialog().OFD

            OpenFileDialog1.Title = "Specify database"

            ' The chosen file must still exist after the dialog returns; otherwise the text box is
            ' left unchanged.
            If OpenFileDialog1.ShowDialog(frmMainV2.Instance) = DialogResult.OK AndAlso My.Computer.FileSystem.FileExists(OpenFileDialog1.FileName) Then
                DatabaseTextBox.Text = OpenFileDialog1.FileName
                SetControlEnablingAndDisplayRelevantID()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Database resolved from the text box. It is cleared when machine authorisation is selected or
    ''' when the chosen database is not a server database.
    ''' </summary>
    Private m_DatabaseForId As FUTUREDatabase
    ''' <summary>
    ''' Returns Nothing under machine authorisation, so PIN checks never receive a database left
    ''' cached from database mode.
    ''' </summary>
    Private ReadOnly Property DatabaseForId As FUTUREDatabase
        Get
            If DatabaseRadioButton.Checked Then
                Return m_DatabaseForId
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Re-resolves only when nothing is cached or the trimmed address differs. For example,
    ''' validating the same path again keeps the cached object and leaves CodeTextBox untouched.
    ''' </summary>
    Private Sub SetDatabaseFromDatabaseTextBox()
        If m_DatabaseForId Is Nothing OrElse Not m_DatabaseForId.Address = Trim(DatabaseTextBox.Text) Then
            m_DatabaseForId = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseTextBox.Text)
            If m_DatabaseForId IsNot Nothing Then
                With m_DatabaseForId
                    ' Only SQL Server and Oracle databases are accepted. Any other type shows a
                    ' warning, drops the cache and leaves CodeTextBox as it was.
                    If Not (.DatabaseType = DatabaseType.ftMicrosoftSQLServer Or .DatabaseType = DatabaseType.ftOracle) Then
                        EvvezoTaskDialog.ShowWarningMessage(Me, "Cannot use a file-based (.ftrs or .ftrx) database for licence authorisation", "", "", "")
                        m_DatabaseForId = Nothing
                        Exit Sub
                    End If

                    ' The database's stored code is copied into CodeTextBox only when it resolves
                    ' to a real licence level; otherwise the box is cleared.
                    If FUTUREApplication.Instance.GetLicenceLevelFromPIN(CDbl(m_DatabaseForId.LicenseCode), m_DatabaseForId) <> LicenceLevels.None Then
                        CodeTextBox.Text = CStr(m_DatabaseForId.LicenseCode)
                    Else
                        CodeTextBox.Text = ""
                    End If
                End With
            End If
        End If
    End Sub

    Private Sub EnterPinForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' A failing step here is skipped, and loading carries on with the next statement.
        On Error Resume Next

        If frmMainV2.Instance.MyFutureUserSettings.AuthorisationFromDatabase Then
            DatabaseRadioButton.Checked = True
            DatabaseTextBox.Text = frmMainV2.Instance.MyFutureUserSettings.DatabaseForLicenseAuthorisation
        Else
            MachineRadioButton.Checked = True
        End If

        ' Must run before the level check below, because it fills CodeTextBox from the database or
        ' from the saved settings.
        SetControlEnablingAndDisplayRelevantID()

        If frmMainV2.Instance.MyFutureUserSettings.IsUsingCommunityLicence Then
            CommunityLicenceRadioButton.Checked = True
        Else
            ' An empty or non-numeric code preselects Enterprise. A numeric code that resolves to
            ' no level preselects Community.
            If IsNumeric(CodeTextBox.Text) Then
                Select Case FUTUREApplication.Instance.GetLicenceLevelFromPIN(CInt(CodeTextBox.Text), Me.DatabaseForId)
                    Case LicenceLevels.Professional
                        ProfessionalLicenseRadioButton.Checked = True
                    Case LicenceLevels.Enterprise
                        EnterpriseLicenceRadioButton.Checked = True
                    Case Else
                        CommunityLicenceRadioButton.Checked = True

                End Select
            Else
                EnterpriseLicenceRadioButton.Checked = True
            End If
        End If

        With My.Application.Info
            versionLabel.Text = $"{ .ProductName} - Version {.Version.ToString}"
        End With


    End Sub


    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OkButton.Click
        Try
            ' Terms must be accepted before any level, Community included, is evaluated.
            If Not LicenceTermsCheckBox.Checked Then
                EvvezoTaskDialog.ShowWarningMessage(Me, "In order to use FUTURE, even under a free 'Community' licence, you need to accept the licence terms, such as the prohibition on reverse engineering. ",
                         "Please accept license terms", "", "")
                Exit Sub
            End If

            ' now work out whether the licence number is legit
            Dim Licence As LicenceLevels = LicenceLevels.None

            If CommunityLicenceRadioButton.Checked Then
                Licence = LicenceLevels.Community
            Else
                If IsNumeric(CodeTextBox.Text) Then
                    ' Database mode with no resolved database yields None, so the warning branch
                    ' below runs.
                    If DatabaseRadioButton.Checked AndAlso Me.DatabaseForId Is Nothing Then
                        Licence = LicenceLevels.None
                    Else
                        Licence = FUTUREApplication.Instance.GetLicenceLevelFromPIN(CInt(CodeTextBox.Text), Me.DatabaseForId)
                    End If
                End If
            End If

            ' The radio selection only pre-chooses; the level resolved from the code wins. For
            ' example, a code resolving to Enterprise while Professional is ticked still activates
            ' Enterprise and shows an information message.
            If Licence <> LicenceLevels.None Then
                SecurityOK = True

                If Licence = LicenceLevels.Enterprise AndAlso Not EnterpriseLicenceRadioButton.Checked Then
                    EvvezoTaskDialog.ShowInformationMessage(Me, "The license code entered is an Enterprise license. FUTURES will be activated with Enterprise features.", "", "", "")
                ElseIf Licence = LicenceLevels.Professional AndAlso Not ProfessionalLicenseRadioButton.Checked Then
                    EvvezoTaskDialog.ShowInformationMessage(Me, "The license code entered is a Professional license. FUTURES will be activated with Professional features.", "", "", "")
                End If

                If Licence = LicenceLevels.Community Then
                    frmMainV2.Instance.MyFutureUserSettings.IsUsingCommunityLicence = True
                Else
                    frmMainV2.Instance.MyFutureUserSettings.IsUsingCommunityLicence = False

                    If DatabaseRadioButton.Checked Then
                        frmMainV2.Instance.MyFutureUserSettings.AuthorisationFromDatabase = True
                        frmMainV2.Instance.MyFutureUserSettings.DatabaseForLicenseAuthorisation = Me.DatabaseForId.Address
                        ' The code is also written into the database, which is where
                        ' SetDatabaseFromDatabaseTextBox reads LicenseCode back on later loads.
                        Me.DatabaseForId.WriteLicenceCodeToDb(CInt(CodeTextBox.Text))
                    Else
                        frmMainV2.Instance.MyFutureUserSettings.AuthorisationFromDatabase = False
                        frmMainV2.Instance.MyFutureUserSettings.AuthorisationCode = CInt(CodeTextBox.Text)
                    End If
                End If
                ' Settings are saved before the main form rereads its licence level from them, so
                ' it picks up the new level.
                frmMainV2.Instance.MyFutureUserSettings.Save()
                frmMainV2.Instance.ReadLicenceLevelFromSettings()
                frmMainV2.Instance.RefreshFormHeader(True)
                Me.Hide()

            Else
                SecurityOK = False 'keep form open if authorisation not successful
                EvvezoTaskDialog.ShowWarningMessage(Me, "Incorrect new licence key. Please enter it again. ", "", "", "")

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "FUTURES will shut down. Please contact Evvezo - tel +44 20 7946 0123 or email licensing@vendor.example. ", Nothing)
        End Try

    End Sub

    Private Sub MachineRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles MachineRadioButton.CheckedChanged, DatabaseRadioButton.CheckedChanged
        Try
            If m_Initialising Then Exit Sub
            ' Switching source raises CheckedChanged on both buttons. Acting only on the one
            ' becoming checked runs the update once.
            If Not (CType(sender, RadioButton)).Checked Then Exit Sub
            SetControlEnablingAndDisplayRelevantID()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub SetControlEnablingAndDisplayRelevantID()
        If DatabaseRadioButton.Checked Then
            DatabaseBrowseButton.Enabled = True
            DatabaseTextBox.Enabled = True
            DatabaseLabel.Enabled = True
            SetDatabaseFromDatabaseTextBox()
            If m_DatabaseForId IsNot Nothing Then
                IDlabel.Text = "Database ID: " & m_DatabaseForId.DbOrServerId
            Else
                IDlabel.Text = "Database not found"
            End If
        Else
            ' Dropping the cache means a later return to database mode always re-resolves the
            ' address.
            m_DatabaseForId = Nothing
            DatabaseBrowseButton.Enabled = False
            DatabaseTextBox.Enabled = False
            DatabaseLabel.Enabled = False
            ' The installation ID is derived from the machine name, so it is the same each time on
            ' a given machine.
            IDlabel.Text = "Installation ID: " & FUTUREApplication.Instance.NameToID(My.Computer.Name)

            ' A saved code of 0 counts as no code, and CodeTextBox keeps its current text.
            If frmMainV2.Instance.MyFutureUserSettings.AuthorisationCode <> 0 Then CodeTextBox.Text = CStr(frmMainV2.Instance.MyFutureUserSettings.AuthorisationCode)
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the text box, so typed paths are resolved just like browsed ones.
    ''' </summary>
    Private Sub DatabaseTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles DatabaseTextBox.Validating
        Try
            SetControlEnablingAndDisplayRelevantID()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub LicenceRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles EnterpriseLicenceRadioButton.CheckedChanged, CommunityLicenceRadioButton.CheckedChanged,
        ProfessionalLicenseRadioButton.CheckedChanged
        Try
            Dim RadioButton As RadioButton = CType(sender, RadioButton)
            If Not RadioButton.Checked Then Exit Sub
            ' Community needs no key, so the key group is disabled; any other level enables it.
            If RadioButton Is CommunityLicenceRadioButton Then
                LicenceKeyGroupBox.Enabled = False
            Else
                LicenceKeyGroupBox.Enabled = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same choice as the ID label but returns the bare ID, or "NOT FOUND" in database
    ''' mode with no resolved database.
    ''' </summary>
    Private Function GetCurrentIdOnForm() As String
        If DatabaseRadioButton.Checked Then
            If m_DatabaseForId IsNot Nothing Then
                Return CStr(m_DatabaseForId.DbOrServerId)
            Else
                Return "NOT FOUND"
            End If
        Else
            Return CStr(FUTUREApplication.Instance.NameToID(My.Computer.Name))
        End If
    End Function

    Private Sub CopyIdButton_Click(sender As Object, e As EventArgs) Handles CopyIdButton.Click
        Try
            ' Copies whichever ID is currently relevant, ready to pass on when requesting a code.
            Clipboard.SetText(Me.GetCurrentIdOnForm())
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
End Class
