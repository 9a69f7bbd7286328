' Shows an options dialog that loads user and application settings into its controls, lets the
' user edit them, and writes them back only when OK is pressed. The Load handler fills every
' control from the main form's user settings and the application instance, with a flag that mutes
' the date-format checkbox handler while it does so. The OK handler validates the text boxes,
' converts seconds to milliseconds, and moves the undo database when the utility folder changes.
' It also raises a restart warning when date or time formats change. Cancel writes back the
' utility directory captured at load and closes.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports FUTURES.Core

Friend Class frmOptions
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Utility directory read in Load; Cancel writes it back unchanged.
    ''' </summary>
    Private m_OldUtilityDir As String 'the original utility directory

    ''' <summary>
    ''' True only while Load is filling controls, so UseSystemDateFormatCheckBox_CheckedChanged
    ''' ignores the checkbox changes that Load itself makes.
    ''' </summary>
    Private m_IsInitializing As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Runs after InitializeComponent so the font is applied to controls that already exist.
        ApplyOSFont(Me)
    End Sub

	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Try
            
			FUTUREApplication.Instance.UtilityDirectory = m_OldUtilityDir
			Me.Close()
		Catch ex As Exception
			Call ErrorsFromGUI(True, ex, "", Nothing)
			Me.Close()
		End Try


	End Sub
	
	''' <summary>
	''' Browse button for the utility folder: a chosen path only fills the text box, and nothing is
	''' applied until OK runs its checks on it.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Try
            Using folderBrowser As New Windows.Forms.FolderBrowserDialog

                folderBrowser.Description = "Select folder for temporary utility files"
                folderBrowser.ShowNewFolderButton = True

                ' The dialog is owned by the main form; any result other than OK leaves the text
                ' box unchanged.
                If folderBrowser.ShowDialog(frmMainV2.Instance) = Windows.Forms.DialogResult.OK Then

                    Me.utilityFolderBox.Text = folderBrowser.SelectedPath

                End If

            End Using

        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub
	
	Private Sub frmOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Try
            ' Set before any control is touched so that CheckedChanged events raised below do not
            ' show warnings or replace the stored patterns; the Finally block clears it even if
            ' loading fails.
            m_IsInitializing = True

            ConstrainSizeToVisibleScreenArea(Me)

            m_OldUtilityDir = FUTUREApplication.Instance.UtilityDirectory
            Me.utilityFolderBox.Text = m_OldUtilityDir


            ' Any stored colour other than exactly "Red" selects green; OK only ever writes back
            ' "Red" or "Green".
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                OilRedOptionButton.Checked = True
            Else
                OilGreenOptionButton.Checked = True
            End If
            DisplayVoidageCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.DisplayVoidageAndReplacmentInCharts
            DisplayCapacitiesCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.DisplayCapacitiesInOpDayChart

            Select Case frmMainV2.Instance.StartUpPreference

                Case StartUpPreferences.NewRun : Me.ShowNewRunButton.Checked = True
                Case StartUpPreferences.MostRecentDatabase : Me.RecentDatabaseButton.Checked = True
                Case StartUpPreferences.MostRecentRun : Me.RecentRunButton.Checked = True
                Case StartUpPreferences.EmptyMainForm : Me.ShowBlankButton.Checked = True

            End Select

            Select Case (frmMainV2.Instance.RunStartUpItem)
                Case RunStartUpItems.NETWORKS : Me.StartupItemComboBox.SelectedItem = "Networks"
                Case RunStartUpItems.Reservoirs : Me.StartupItemComboBox.SelectedItem = "Reservoirs"
                Case RunStartUpItems.WellApprovalManager : Me.StartupItemComboBox.SelectedItem = "Approval Manager"
            End Select

            Me.OpenMaximizedCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.OpenRunMaximized

            Me.ShowNetworksCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.ShowNetworks
            Me.ShowReservoirsCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.ShowReservoirs
            Me.ShowWellApprovalManagerCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.ShowWellApprovalManager


            Me.selectFromScenariosCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.SelectScenariosWhenEditingTableOfEntities
            Me.ClickLineCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.ChangeScenarioEntityByClickingOnLine

            Me.EachOthersUrCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs
            Me.OilCutCheckBox.Checked = frmMainV2.Instance.MyFutureUserSettings.UseOilCutInsteadOfWaterCutInDeclineChart

            ' With Option Strict Off the number is implicitly converted to text for the box.
            Me.NumberOfOtherDeclinesTextBox.Text = frmMainV2.Instance.MyFutureUserSettings.NumberOfOtherDeclinesInChart
            ' Stored values are milliseconds and are shown as seconds, e.g. 120000 ms × 0.001
            ' gives "120".
            Me.timeOutTextBox.Text = 0.001 * frmMainV2.Instance.MyFutureUserSettings.CoreSettings.StandardDatabaseTimeOut
            Me.CacheRefreshTextBox.Text = 0.001 * frmMainV2.Instance.MyFutureUserSettings.CoreSettings.DatabaseFolderRefreshInterval
            Me.maxThreadsTextBox.Text = frmMainV2.Instance.MyFutureUserSettings.CoreSettings.MaxNumberOfCalculationThreads

            Me.WriteFullDebugCheckBox.Checked = FUTUREApplication.Instance.WriteFullDebugInfo
            Me.DisableBatchWritingCheckBox.Checked = FUTUREApplication.Instance.DisableBatchWritingToAllDatabases
            Me.AllowOpenDamagedModelsCheckBox.Checked = FUTUREApplication.Instance.AllowOpeningOfPossiblyDamagedModels
            Me.OmitChecksWhenDeletingCheckBox.Checked = FUTUREApplication.Instance.OmitChecksWhenDeletingDbItems


            ' Must run before SetSelectedPatternInComboBox below so stored patterns match existing
            ' list items instead of being appended.
            PopulateDateTimeComboBoxes()


            ' The checkbox set here raises CheckedChanged, which returns at once because
            ' m_IsInitializing is still True.
            If FUTUREApplication.Instance.IsSystemDateFormatUsed Then

                Me.UseSystemDateFormatCheckBox.Checked = True
                Me.DatePatternsComboBox.Enabled = False
                Me.TimePatternsComboBox.Enabled = False

            Else

                Me.UseSystemDateFormatCheckBox.Checked = False
                Me.DatePatternsComboBox.Enabled = True
                Me.TimePatternsComboBox.Enabled = True

            End If

            ' Selecting an item raises SelectedValueChanged, which fills the sample label for the
            ' stored pattern.
            SetSelectedPatternInComboBox(Me.DatePatternsComboBox, FUTUREApplication.Instance.StoredDateFormat)
            SetSelectedPatternInComboBox(Me.TimePatternsComboBox, FUTUREApplication.Instance.StoredTimeFormat)

        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)

        Finally

            m_IsInitializing = False

        End Try
	End Sub

    Private Sub PopulateDateTimeComboBoxes()

        ' BeginUpdate and EndUpdate bracket the clear and refill so the list redraws once;
        ' clearing first stops repeated loads from duplicating entries.
        With Me.DatePatternsComboBox

            .BeginUpdate()

            .Items.Clear()
            .Items.AddRange(GetDatePatternsArray)

            .EndUpdate()

        End With

        With Me.TimePatternsComboBox

            .BeginUpdate()

            .Items.Clear()
            .Items.AddRange(GetTimePatternsArray)

            .EndUpdate()

        End With

    End Sub

    ''' <summary>
    ''' Standard .NET custom date format strings offered to the user, e.g. "dd-MMM-yyyy" prints a
    ''' two-digit day, abbreviated month name and four-digit year.
    ''' </summary>
    Private Function GetDatePatternsArray() As String()

        Dim datePatterns() As String = {"M/d/yyyy", "MM/dd/yyyy", "yyyy/MM/dd", "yyyy-MM-dd", "dd-MMM-yyyy", "dd/MM/yyyy", "d/M/yyyy", "d.M.yyyy", "d MMM yyyy"}

        Return datePatterns

    End Function

    ''' <summary>
    ''' "h" and "hh" are 12-hour clocks shown with the "tt" AM/PM designator, and "H" and "HH" are
    ''' 24-hour clocks.
    ''' </summary>
    Private Function GetTimePatternsArray() As String()

        Dim timePatterns() As String = {"h:mm tt", "hh:mm tt", "H:mm", "HH:mm"}

        Return timePatterns

    End Function

    ''' <summary>
    ''' Applies every setting in turn; if anything throws, the error is reported and the form stays
    ''' open, with the settings assigned before the failure left in place.
    ''' </summary>
    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKbutton.Click
        Dim needToAlertUserToRestartFutures As Boolean

        Try
            ' A folder that does not exist is replaced by the current user's application data
            ' folder before any comparison or copy uses it.
            If Not My.Computer.FileSystem.DirectoryExists(Me.utilityFolderBox.Text) Then
                Me.utilityFolderBox.Text = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
            End If

            If OilRedOptionButton.Checked = True Then
                frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red"
            Else
                frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Green"
            End If
            frmMainV2.Instance.MyFutureUserSettings.DisplayVoidageAndReplacmentInCharts = DisplayVoidageCheckBox.Checked
            frmMainV2.Instance.MyFutureUserSettings.DisplayCapacitiesInOpDayChart = DisplayCapacitiesCheckBox.Checked

            If Not (frmMainV2.Instance Is Nothing) Then
                frmMainV2.Instance.UpdateFuturesImagesWithOilColor()
            End If

            ' Each radio button is tested in turn, so whichever is checked decides; if none is
            ' checked the preference stays as it was.
            If Me.ShowNewRunButton.Checked Then frmMainV2.Instance.StartUpPreference = StartUpPreferences.NewRun

            If Me.ShowBlankButton.Checked Then frmMainV2.Instance.StartUpPreference = StartUpPreferences.EmptyMainForm

            If Me.RecentDatabaseButton.Checked Then frmMainV2.Instance.StartUpPreference = StartUpPreferences.MostRecentDatabase

            If Me.RecentRunButton.Checked Then frmMainV2.Instance.StartUpPreference = StartUpPreferences.MostRecentRun

            ' Both paths are resolved to full form, stripped of a trailing separator and compared
            ' without case, so "C:\Temp\" and "c:\temp" count as the same folder and nothing
            ' moves.
            If Not String.Equals(My.Computer.FileSystem.GetDirectoryInfo(FUTUREApplication.Instance.UtilityDirectory).FullName.TrimEnd(Path.DirectorySeparatorChar), My.Computer.FileSystem.GetDirectoryInfo(Trim(Me.utilityFolderBox.Text)).FullName.TrimEnd(Path.DirectorySeparatorChar), StringComparison.OrdinalIgnoreCase) Then

                ' Read before UtilityDirectory changes, because DBForUndoChanges_Address is read
                ' again after the change to get the path in the new folder.
                Dim originalDB As String = FUTUREApplication.Instance.DBForUndoChanges_Address
                Dim originalDir As String = FUTUREApplication.Instance.UtilityDirectory
                Dim undoDBCopied As Boolean = False
                FUTUREApplication.Instance.UtilityDirectory = Trim(Me.utilityFolderBox.Text)

                ' Any undo database already in the new folder is deleted, so the copy below
                ' replaces it. If the delete fails, the old file stays, the copy is skipped and
                ' the utility directory is put back.
                If File.Exists(FUTUREApplication.Instance.DBForUndoChanges_Address) Then
                    Try
                        My.Computer.FileSystem.DeleteFile(FUTUREApplication.Instance.DBForUndoChanges_Address)

                    Catch ex As Exception
                        Call ErrorsFromGUI(False, ex, "", Nothing)
                        FUTUREApplication.Instance.UtilityDirectory = originalDir

                    End Try

                End If

                ' If the delete above failed and the directory was put back, the address equals
                ' originalDB, which exists, so the copy is skipped.
                If File.Exists(originalDB) And (File.Exists(FUTUREApplication.Instance.DBForUndoChanges_Address) = False) Then

                    'Copy to the new directory
                    My.Computer.FileSystem.CopyFile(originalDB, FUTUREApplication.Instance.DBForUndoChanges_Address)
                    undoDBCopied = True

                End If

                ' Called after the directory change and any copy, so the pointers are reset
                ' against whichever folder is now in effect.
                FUTUREApplication.Instance.ReSetPointerForUtilityDatabases()

                ' The old file is removed only after a copy succeeded, so the undo database is
                ' never left with no copy; a failed delete is reported with the first argument
                ' False and the move still stands.
                Try
                    If undoDBCopied AndAlso File.Exists(originalDB) Then
                        My.Computer.FileSystem.DeleteFile(originalDB)
                    End If
                Catch ex As Exception
                    Call ErrorsFromGUI(False, ex, "", Nothing)
                End Try

            End If

            ' Any item other than "Networks" or "Reservoirs" maps to the approval manager.
            Dim SelectedStartupItem As String = Me.StartupItemComboBox.SelectedItem.ToString

            Select Case SelectedStartupItem

                Case "Networks" : frmMainV2.Instance.RunStartUpItem = RunStartUpItems.NETWORKS
                Case "Reservoirs" : frmMainV2.Instance.RunStartUpItem = RunStartUpItems.Reservoirs
                Case Else : frmMainV2.Instance.RunStartUpItem = RunStartUpItems.WellApprovalManager
            End Select


            With frmMainV2.Instance.MyFutureUserSettings

                .OpenRunMaximized = Me.OpenMaximizedCheckBox.Checked

                .ShowNetworks = Me.ShowNetworksCheckBox.Checked
                .ShowReservoirs = Me.ShowReservoirsCheckBox.Checked
                .ShowWellApprovalManager = Me.ShowWellApprovalManagerCheckBox.Checked

                .ChangeScenarioEntityByClickingOnLine = Me.ClickLineCheckBox.Checked

                .CoreSettings.AllowRateAndCutDeclinesToChangeEachOthersURs = Me.EachOthersUrCheckBox.Checked
                .UseOilCutInsteadOfWaterCutInDeclineChart = Me.OilCutCheckBox.Checked

                .SelectScenariosWhenEditingTableOfEntities = Me.selectFromScenariosCheckBox.Checked

                ' IsNumeric accepts decimals, which CInt rounds, e.g. "2.6" gives 3; negatives are
                ' clamped, so "-3" is stored as 0.
                If IsNumeric(Me.NumberOfOtherDeclinesTextBox.Text) Then

                    Dim nOtherDeclines As Integer = CInt(Me.NumberOfOtherDeclinesTextBox.Text)
                    If nOtherDeclines < 0 Then nOtherDeclines = 0

                    .NumberOfOtherDeclinesInChart = nOtherDeclines

                Else
                    EvvezoTaskDialog.EvvezoMsgBox("Non-numeric value entered for the maximum number of declines of other wells to be displayed, so this will be set to the default of 10", MsgBoxStyle.Exclamation, "Evvezo FUTURES")

                    .NumberOfOtherDeclinesInChart = 10

                End If

                If IsNumeric(Me.timeOutTextBox.Text) Then

                    ' Entered seconds are stored as milliseconds, e.g. "90" gives 90000.
                    .CoreSettings.StandardDatabaseTimeOut = 1000 * CInt(Me.timeOutTextBox.Text)

                Else
                    EvvezoTaskDialog.EvvezoMsgBox("Non-numeric value entered for database time-out, so it will be set to the default of 120 secs", MsgBoxStyle.Exclamation, "Evvezo FUTURES")

                    .CoreSettings.StandardDatabaseTimeOut = 120000

                End If

                If IsNumeric(Me.CacheRefreshTextBox.Text) Then

                    ' Same seconds-to-milliseconds conversion as the time-out, with 60000 ms as
                    ' the fallback.
                    .CoreSettings.DatabaseFolderRefreshInterval = 1000 * CInt(Me.CacheRefreshTextBox.Text)

                Else
                    EvvezoTaskDialog.EvvezoMsgBox("Non-numeric value entered for database cache refresh, so it will be set to the default of 60 secs", MsgBoxStyle.Exclamation, "Evvezo FUTURES")

                    .CoreSettings.DatabaseFolderRefreshInterval = 60000

                End If


                If IsNumeric(Me.maxThreadsTextBox.Text) Then

                    .CoreSettings.MaxNumberOfCalculationThreads = CInt(Me.maxThreadsTextBox.Text)

                Else
                    ' Non-numeric input is stored as 0 without a message, unlike the other numeric
                    ' boxes.
                    .CoreSettings.MaxNumberOfCalculationThreads = 0

                End If

                ' Empty strings stand for the system formats; the new formats are only stored here
                ' and take effect after a restart, which is why any switch or pattern change sets
                ' the flag.
                If Me.UseSystemDateFormatCheckBox.Checked Then

                    .CoreSettings.MyDateFormat = String.Empty
                    .CoreSettings.MyTimeFormat = String.Empty

                    If FUTUREApplication.Instance.IsSystemDateFormatUsed = False Then
                        needToAlertUserToRestartFutures = True
                    End If

                Else

                    .CoreSettings.MyDateFormat = Me.DatePatternsComboBox.SelectedItem.ToString()
                    .CoreSettings.MyTimeFormat = Me.TimePatternsComboBox.SelectedItem.ToString()

                    If FUTUREApplication.Instance.IsSystemDateFormatUsed = True Then
                        needToAlertUserToRestartFutures = True
                    End If

                    ' Ordinal comparison, so a change of letter case alone, such as "MM" to "mm",
                    ' still counts as a change.
                    If Not .CoreSettings.MyDateFormat.Equals(FUTUREApplication.Instance.StoredDateFormat, StringComparison.Ordinal) Then
                        needToAlertUserToRestartFutures = True
                    End If

                    If Not .CoreSettings.MyTimeFormat.Equals(FUTUREApplication.Instance.StoredTimeFormat, StringComparison.Ordinal) Then
                        needToAlertUserToRestartFutures = True
                    End If

                End If

                If needToAlertUserToRestartFutures Then
                    EvvezoTaskDialog.EvvezoMessageBox.Show("Updates to the Date and Time formats will require restarting FUTURES for the changes to take effect.",
                                            "FUTURE", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                End If

            End With

            ' Application-wide flags are written last, after all user settings, and the form
            ' closes only if every step succeeded.
            FUTUREApplication.Instance.WriteFullDebugInfo = Me.WriteFullDebugCheckBox.Checked
            FUTUREApplication.Instance.DisableBatchWritingToAllDatabases = Me.DisableBatchWritingCheckBox.Checked
            FUTUREApplication.Instance.AllowOpeningOfPossiblyDamagedModels = Me.AllowOpenDamagedModelsCheckBox.Checked
            FUTUREApplication.Instance.OmitChecksWhenDeletingDbItems = Me.OmitChecksWhenDeletingCheckBox.Checked

            Me.Close()

        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

	
	''' <summary>
	''' Keeps the panel chosen as the startup item from being hidden: all three Show checkboxes are
	''' re-enabled, then the one matching the selection is forced on and locked.
	''' </summary>
	Private Sub StartupItemComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartupItemComboBox.SelectedIndexChanged
        Dim newlyOpened As CheckBox

        Try
            Me.ShowNetworksCheckBox.Enabled = True
            Me.ShowReservoirsCheckBox.Enabled = True
            Me.ShowWellApprovalManagerCheckBox.Enabled = True

            Select Case Me.StartupItemComboBox.SelectedItem.ToString
                Case "Networks" : newlyOpened = Me.ShowNetworksCheckBox
                Case "Reservoirs" : newlyOpened = Me.ShowReservoirsCheckBox
                Case "Approval Manager" : newlyOpened = Me.ShowWellApprovalManagerCheckBox
            End Select

            newlyOpened.Checked = True

            newlyOpened.Enabled = False

        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)

        End Try


	End Sub

    ''' <summary>
    ''' Previews the chosen date pattern against the current time; any exception, such as when
    ''' nothing is selected, shows "N/A" instead.
    ''' </summary>
    Private Sub DatePatternsComboBox_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles DatePatternsComboBox.SelectedValueChanged

        Try

            Dim sampleDateText As String = "example: " & Date.Now.ToString(Me.DatePatternsComboBox.SelectedItem.ToString)

            Me.dateSampleLabel.Text = sampleDateText

        Catch ex As Exception
            Me.dateSampleLabel.Text = "example: N/A"
        End Try

    End Sub

    ''' <summary>
    ''' Same preview as the date handler, for the time pattern.
    ''' </summary>
    Private Sub TimePatternsComboBox_SelectedValueChanged(sender As Object, e As System.EventArgs) Handles TimePatternsComboBox.SelectedValueChanged

        Try

            Dim sampleText As String = "example: " & Date.Now.ToString(Me.TimePatternsComboBox.SelectedItem.ToString)

            Me.timeSampleLabel.Text = sampleText

        Catch ex As Exception
            Me.timeSampleLabel.Text = "example: N/A"
        End Try

    End Sub

    Private Sub UseSystemDateFormatCheckBox_CheckedChanged(sender As Object, e As System.EventArgs) Handles UseSystemDateFormatCheckBox.CheckedChanged

        Try

            ' Load sets this checkbox to the stored state, and without this exit that would
            ' trigger the warning or replace the stored patterns with system ones.
            If m_IsInitializing Then Exit Sub

            If UseSystemDateFormatCheckBox.Checked = True Then

                ' When checked, the lists show the current culture's short date and time patterns,
                ' appended if not already offered, and are locked so OK stores empty strings
                ' rather than these patterns.
                Dim systemDateTimeFormatInfo As DateTimeFormatInfo = CultureInfo.CurrentCulture.DateTimeFormat

                SetSelectedPatternInComboBox(Me.DatePatternsComboBox, systemDateTimeFormatInfo.ShortDatePattern)
                SetSelectedPatternInComboBox(Me.TimePatternsComboBox, systemDateTimeFormatInfo.ShortTimePattern)

                Me.DatePatternsComboBox.Enabled = False
                Me.TimePatternsComboBox.Enabled = False

            Else

                ' Unchecking warns before unlocking the lists; the selections left in them are
                ' what OK will store.
                EvvezoTaskDialog.EvvezoMessageBox.Show("Overriding the system date and time formats may cause problems with copy-pasting data between applications. " _
                                       & "Please only use this option if FUTURES is not getting the correct system date and time formats.",
                                            "FUTURE", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.DatePatternsComboBox.Enabled = True
                Me.TimePatternsComboBox.Enabled = True

            End If

        Catch ex As Exception
            Call ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Selects a pattern, first appending it to the list if absent, so a stored or system pattern
    ''' not offered (for example "dd.MM.yyyy") can still be shown and selected.
    ''' </summary>
    Private Sub SetSelectedPatternInComboBox(xComboBox As ComboBox, patternToSelect As String)


        ' Contains compares by string equality, so a pattern differing only in case is added as a
        ' separate item.
        If Not xComboBox.Items.Contains(patternToSelect) Then

            With xComboBox
                .BeginUpdate()
                .Items.Add(patternToSelect)
                .EndUpdate()
            End With

        End If

        xComboBox.SelectedItem = patternToSelect

    End Sub

End Class
