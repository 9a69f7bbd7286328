' Collects database connection settings for a .ftrl file, checks them, and writes the file only
' after a test connection succeeds. The constructor that takes a file address records the target
' path and gathers the credential controls into a list. SetControlEnabling then shows, hides or
' enables controls for the chosen database type and login method, and it runs again whenever the
' type, port option, login radio buttons or server name change. On OK, the inputs are validated
' and copied into a FtrlContent. That object tests the connection and then saves itself to the
' recorded address.
Imports FUTURES.Core

Friend Class DbLoginSpecificationForm
    ''' <summary>
    ''' Target path of the .ftrl file; it is used both as the save location and as the source of the
    ''' UNC name when copies are to be blocked.
    ''' </summary>
    Private m_FileAddress As String

    ''' <summary>
    ''' Credential boxes and their labels, which SetControlEnabling enables or disables together;
    ''' only the constructor with a file address fills this list.
    ''' </summary>
    Private m_PasswordControls As New List(Of Control)
    Const ValueRepresentingSqlServerPort1521 As Integer = 1521000

    ''' <summary>
    ''' Sets Interactive as the default Azure mode and fills the control list before the first
    ''' SetControlEnabling call, so the initial enabling reflects the designer's starting values.
    ''' </summary>
    Public Sub New(ByVal File_Address As String)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        m_FileAddress = File_Address
        Me.AzureAuthenticationModeComboBox.SelectedItem = "Interactive"

        With m_PasswordControls
            .Add(UserNameTextBox)
            .Add(DbPasswordTextBox)
            .Add(ftrlPasswordTextBox)
            .Add(reenterFtrlPassTextBox)
            .Add(userNameLabel)
            .Add(dbPassLabel)
            .Add(ftrlPasswordLabel)
            .Add(reenterPassLabel)
        End With

        SetControlEnabling()
    End Sub

    ''' <summary>
    ''' Leaves the file address unset and the credential list empty, so later enabling passes do not
    ''' toggle any credential controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object,
                                ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows its own warning naming the field and returns True when the text holds a semicolon,
    ''' single quote or double quote; for example "ab;c" gives True and "abc" gives False.
    ''' </summary>
    Private Function IsTextContainingForbiddenCharacters(ByVal TextToCheck As String, ByVal DescriptionForWarning As String) As Boolean

        IsTextContainingForbiddenCharacters = False

        If TextToCheck.Contains(";") Or TextToCheck.Contains("'") Or TextToCheck.IndexOf(""""c) >= 0 Then
            EvvezoTaskDialog.EvvezoMsgBox("The " & DescriptionForWarning & " cannot contain semi-colons, single quotes or double quotes. ",
                                        vbApplicationModal, "Evvezo FUTURES")
            IsTextContainingForbiddenCharacters = True
        End If

    End Function

    Private Sub cmdOK_Click(ByVal eventSender As System.Object,
                            ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Try

            ' Each failed check overwrites this, so only the last failing check's message appears
            ' in the combined box; for example, a mismatched re-entry plus a quote in the user
            ' name reports only the user-name message.
            Dim ErrorMessage As String = ""

            If IsTextContainingForbiddenCharacters(ServerNameTextBox.Text, "server name") Then
                ErrorMessage = "The server name cannot contain semi-colons, single quotes or double quotes."
            End If

            ' SQL Server with Windows authentication uses no typed credentials, so the password
            ' match and credential character checks apply only to other combinations.
            If Not (DatabaseTypeComboBox.Text = "Microsoft SQL Server" _
                    And WindowsAuthenticationRadioButton.Checked) Then

                If ftrlPasswordTextBox.Text <> reenterFtrlPassTextBox.Text Then
                    ' Clearing the re-entry box makes the user type the confirmation again rather
                    ' than edit a wrong value.
                    reenterFtrlPassTextBox.Text = ""
                    ErrorMessage = "The re-entered .ftrl file password does not match. Please re-enter again."
                End If

                If IsTextContainingForbiddenCharacters(UserNameTextBox.Text, "user name") Then
                    ErrorMessage = "The user name cannot contain semi-colons, single quotes or double quotes."
                End If

                If IsTextContainingForbiddenCharacters(DbPasswordTextBox.Text, "database password") Then
                    ErrorMessage = "The database password cannot contain semi-colons, single quotes or double quotes."
                End If

            End If

            If ErrorMessage <> "" Then
                EvvezoTaskDialog.EvvezoMsgBox(ErrorMessage,
                                            vbApplicationModal, "Evvezo FUTURES")
                Exit Sub
            End If

            Dim theFtrlContent As New FtrlContent()

            theFtrlContent.ServerName = ServerNameTextBox.Text
            theFtrlContent.DatabaseName = DatabaseNameTextBox.Text

            Select Case DatabaseTypeComboBox.Text
                Case "Oracle"
                    theFtrlContent.DatabaseType = DatabaseType.ftOracle
                Case "Microsoft SQL Server"
                    theFtrlContent.DatabaseType = DatabaseType.ftMicrosoftSQLServer
            End Select

            ' The same check box means Oracle direct mode or a custom SQL Server port, so its
            ' state is stored as the direct-mode flag for either database type.
            theFtrlContent.UseDevartOracleDirectMode = PortOrDirectModeCheckBox.Checked

            ' A port is saved only when the box is checked and the text is numeric; an unchecked
            ' box, or text such as "abc", stores 0.
            If PortOrDirectModeCheckBox.Checked And IsNumeric(PortTextBox.Text) Then
                theFtrlContent.Port = CInt(PortTextBox.Text)
            Else
                theFtrlContent.Port = 0
            End If

            ' The Windows-login branch saves no user name or database password and an empty file
            ' password; the other branch saves all three typed values.
            If theFtrlContent.DatabaseType = DatabaseType.ftMicrosoftSQLServer And WindowsAuthenticationRadioButton.Checked Then
                theFtrlContent.UseWindowsLogin = True
                ' "Interactive", or no selection, falls to Case Else and is stored as NotAzure.
                ' The selection is ignored when the combo box is hidden.
                Select Case If(AzureAuthenticationModeComboBox.Visible, CStr(AzureAuthenticationModeComboBox.SelectedItem), "")
                    Case "Integrated"
                        theFtrlContent.AzureAuthenticationMode = FtrlContent.SqlServerAzureAuthenticationMode.Integrated
                    Case "Default"
                        theFtrlContent.AzureAuthenticationMode = FtrlContent.SqlServerAzureAuthenticationMode.Default
                    Case Else
                        theFtrlContent.AzureAuthenticationMode = FtrlContent.SqlServerAzureAuthenticationMode.Interactive
                End Select
                theFtrlContent.FilePassword = ""
            Else
                theFtrlContent.UseWindowsLogin = False
                theFtrlContent.AzureAuthenticationMode = FtrlContent.SqlServerAzureAuthenticationMode.Interactive
                theFtrlContent.UserName = UserNameTextBox.Text
                theFtrlContent.DatabasePassword = DbPasswordTextBox.Text
                theFtrlContent.FilePassword = ftrlPasswordTextBox.Text
            End If

            theFtrlContent.FileAddress = m_FileAddress
            ' When copies are to be blocked, the file's UNC form is stored so the file can be tied
            ' to its network location; otherwise an empty name is stored.
            If PreventUseofCopiesCheckBox.Checked Then
                theFtrlContent.RequiredFileUncName = FUTURES.Core.Utilities.UNCPath(m_FileAddress)
            Else
                theFtrlContent.RequiredFileUncName = ""
            End If

            If PreventUnlistedUsersCheckBox.Checked Then
                theFtrlContent.PreventUnlistedUsers = True
            Else
                theFtrlContent.PreventUnlistedUsers = False
            End If

            ' The wait cursor covers the connection test, which can take time.
            SetMicePointers(Cursors.WaitCursor)

            Dim TestResult As Boolean = theFtrlContent.TestConnection
            SetMicePointers(Cursors.Default)

            ' The file is written and the form closes with OK only after a successful test; on
            ' failure the form stays open so the input can be corrected.
            If TestResult Then
                theFtrlContent.WriteToFile()
                Me.DialogResult = DialogResult.OK
                Me.Close()
            Else
                EvvezoTaskDialog.EvvezoMsgBox("Connection to database was unsuccessful. Please check your input",
                                            vbApplicationModal, "Evvezo FUTURES")
            End If

            theFtrlContent = Nothing

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try

    End Sub

    ''' <summary>
    ''' A null PasswordChar shows the text in plain form, and "*" masks it again; this applies to
    ''' all three password boxes, while the user name stays visible.
    ''' </summary>
    Private Sub DisplayPasswordsCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisplayPasswordCheckBox.CheckedChanged
        Try
            If DisplayPasswordCheckBox.Checked Then
                DbPasswordTextBox.PasswordChar = vbNullChar
                ftrlPasswordTextBox.PasswordChar = vbNullChar
                reenterFtrlPassTextBox.PasswordChar = vbNullChar
            Else
                DbPasswordTextBox.PasswordChar = "*"c
                ftrlPasswordTextBox.PasswordChar = "*"c
                reenterFtrlPassTextBox.PasswordChar = "*"c
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub DatabaseTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DatabaseTypeComboBox.SelectedIndexChanged
        Try
            SetControlEnabling()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Derives control states from the database type, the port check box, the login method and the
    ''' server name, so it must run after any of these change.
    ''' </summary>
    Private Sub SetControlEnabling()
        Dim EnableAll As Boolean = True

        Select Case DatabaseTypeComboBox.Text
            Case "Oracle"

                ' Oracle hides the Azure selector and disables the Microsoft authentication group;
                ' the database name and port apply only in direct mode.
                PortOrDirectModeCheckBox.Text = "Oracle Direct Mode (need to specify SID and Port)"
                AzureAuthenticationModeLabel.Visible = False
                AzureAuthenticationModeComboBox.Visible = False

                If PortOrDirectModeCheckBox.Checked Then
                    DatabaseNameTextBox.Enabled = True
                    databaseNameLabel.Enabled = True
                    PortTextBox.Enabled = True
                    PortLabel.Enabled = True
                    ' Empty fields get Oracle defaults the first time direct mode is on, for
                    ' example "orcl" and port 1521; values already typed are kept.
                    If DatabaseNameTextBox.Text = "" Then
                        DatabaseNameTextBox.Text = "orcl"
                    End If
                    If PortTextBox.Text = "" Then
                        PortTextBox.Text = "1521"
                    End If
                Else
                    DatabaseNameTextBox.Enabled = False
                    databaseNameLabel.Enabled = False
                    PortTextBox.Enabled = False
                    PortLabel.Enabled = False
                End If

                MicrosoftAuthenticationGroupBox.Enabled = False
                EnableAll = True

            Case Else

                DatabaseNameTextBox.Enabled = True
                databaseNameLabel.Enabled = True

                MicrosoftAuthenticationGroupBox.Enabled = True

                ' Windows authentication turns off every credential control in the list; SQL
                ' Server authentication turns them on.
                If WindowsAuthenticationRadioButton.Checked Then
                    EnableAll = False
                Else
                    EnableAll = True
                End If

                ' The Azure selector shows only with Windows authentication and a server name
                ' containing "database.windows.net" in any letter case; for example
                ' "myhost.DATABASE.windows.net" shows it, and "myhost" or SQL Server
                ' authentication hides it.
                Dim AzureAuthenticationModeEnabled As Boolean = WindowsAuthenticationRadioButton.Checked AndAlso ServerNameTextBox.Text.IndexOf("database.windows.net",
                                                                                                                   StringComparison.InvariantCultureIgnoreCase) >= 0
                AzureAuthenticationModeLabel.Visible = AzureAuthenticationModeEnabled
                AzureAuthenticationModeComboBox.Visible = AzureAuthenticationModeEnabled
                AzureAuthenticationModeComboBox.Enabled = AzureAuthenticationModeEnabled

                PortOrDirectModeCheckBox.Text = "Specify Port (if required, e.g. for remote access)"

                If PortOrDirectModeCheckBox.Checked Then
                    PortTextBox.Enabled = True
                    PortLabel.Enabled = True
                    ' An empty port box receives the SQL Server default 1433 when the port option
                    ' is checked.
                    If PortTextBox.Text = "" Then
                        PortTextBox.Text = "1433"
                    End If
                Else
                    PortTextBox.Enabled = False
                    PortLabel.Enabled = False
                End If
        End Select

        For Each ctrl As Control In m_PasswordControls
            ctrl.Enabled = EnableAll
        Next

        ' Restores Interactive when nothing is selected, so cmdOK always finds a selection while
        ' the box is visible.
        If AzureAuthenticationModeComboBox.SelectedItem Is Nothing Then
            AzureAuthenticationModeComboBox.SelectedItem = "Interactive"
        End If

    End Sub

    ''' <summary>
    ''' Also fires on every server-name keystroke, so the Azure selector appears or disappears as
    ''' the name is typed.
    ''' </summary>
    Private Sub OracleDirectModeCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles PortOrDirectModeCheckBox.CheckedChanged,
                                                                                                  SqlServerAuthRadioButton.CheckedChanged,
                                                                                                  WindowsAuthenticationRadioButton.CheckedChanged,
                                                                                                  ServerNameTextBox.TextChanged

        Try
            SetControlEnabling()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

End Class
