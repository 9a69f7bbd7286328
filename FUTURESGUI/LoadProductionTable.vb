' Imports production profiles from an external source into a run of a chosen database, acting as a
' base form that derived forms specialise. The user picks a database file and a run name, and the
' validating and validated handlers check both. DetermineIfSpectreExistsAndSetEnablingAccordingly
' then locks the historical flag and profile format to match an existing run. ImportButton_Click
' validates the entries and fills the shared m_DBProfiles list, either directly for simulation
' sources or through a DataTable. It then clears clashing profiles, writes each profile with
' time-step merging, stores the date range and properties, and refreshes open models on that
' database. Derived forms supply the source through the overridable read methods, sourceFileName,
' ValidateEntries and the label hook; the base read methods only throw.
Imports System.ComponentModel
Imports FUTURES.Core

Partial Friend Class LoadProductionTable
    Inherits Form
    'Variables used in multiple GUIs  
    Protected m_DBProfiles As List(Of DatabaseProductionProfile)
    ''' <summary>
    ''' Set through SetDataSourceType by derived forms. ImportButton_Click uses it to choose between
    ''' the direct profile read and the DataTable read, and stores its text in the run properties.
    ''' </summary>
    Private m_dataSourceType As DataSourceTypes
    ''' <summary>
    ''' Starts as None from the constructor and is changed in this class only when the time-period
    ''' option is chosen, which sets it to All.
    ''' </summary>
    Private m_dbCumulativesToAdd As DBCumulativeTypes
    ''' <summary>
    ''' Cleared just before the read step of each import; if it is still False after reading, the
    ''' import returns before any profile is deleted or written.
    ''' </summary>
    Protected dataLoadSuccessful As Boolean
    ''' <summary>
    ''' Stays True until the constructor finishes, so the CheckedChanged handlers ignore the events
    ''' raised while the designer code sets up the radio buttons.
    ''' </summary>
    Private m_Initialising As Boolean = True
    Protected WithEvents ErrorProvider1 As ErrorProvider
    ''' <summary>
    ''' UseDefault means the user has not been asked yet; NegativeRatesAllowed asks once and caches
    ''' the answer here until it is reset.
    ''' </summary>
    Private m_NegativeRatesAllowed As TriState = TriState.UseDefault

    ''' <summary>
    ''' Asks the user only on the first read after a reset and caches the answer, so a whole import
    ''' gets a single prompt. Yes gives True, No gives False, and Cancel throws, which ends an
    ''' import inside ImportButton_Click's handler before anything is written.
    ''' </summary>
    Protected ReadOnly Property NegativeRatesAllowed As Boolean
        Get
            If (m_NegativeRatesAllowed = TriState.UseDefault) Then
                Dim result As MsgBoxResult
                result = EvvezoTaskDialog.EvvezoMsgBox("Are you loading incremental profiles with periods of negative rates? If you click 'No', negative rates will be set to zero.", MsgBoxStyle.YesNoCancel, "Negative production rates encountered")

                If (result = MsgBoxResult.Yes) Then
                    m_NegativeRatesAllowed = TriState.True
                ElseIf (result = MsgBoxResult.No) Then
                    m_NegativeRatesAllowed = TriState.False
                Else
                    Throw New ApplicationException("Loading of Production Table cancelled by user")
                End If
            End If

            If (m_NegativeRatesAllowed = TriState.True) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' ImportButton_Click resets this to UseDefault before reading, so a value set beforehand is
    ''' overwritten; to skip the prompt it has to be set during the read step.
    ''' </summary>
    Public Sub SetNegativeRatesAllowed(TriStateValue As TriState)
        m_NegativeRatesAllowed = TriStateValue
    End Sub

    ''' <summary>
    ''' Name of the data source, passed to the table reader and written into the run's properties
    ''' text as "Loaded from ..."; derived forms override it to name their source.
    ''' </summary>
    Protected Overridable ReadOnly Property sourceFileName As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Same list object as m_DBProfiles: cleared at the start of each import, filled by the read
    ''' step and consumed by the write loop.
    ''' </summary>
    Protected ReadOnly Property DBProfiles As List(Of DatabaseProductionProfile)
        Get
            Return m_DBProfiles
        End Get
    End Property

    ''' <summary>
    ''' Escape restores the text held in Tag; for the database box, Tag holds the address last
    ''' accepted by UpdateRunControls or the Load handler.
    ''' </summary>
    Protected Sub RevertToPreviousEntry(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DatabaseTextBox.KeyDown, RunNameTextBox.KeyDown
        Try

            Dim tb As TextBox
            tb = sender
            If e.KeyCode = Keys.Escape Then
                tb.Text = tb.Tag
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only an existing file is accepted. Choosing one resets the run controls, because a run name
    ''' belongs to the previously chosen database.
    ''' </summary>
    Private Sub DatabaseBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseBrowseButton.Click
        Dim TextBoxToEnable As TextBox
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            If sender Is DatabaseBrowseButton Then TextBoxToEnable = DatabaseTextBox
            With New FutureOpenFileDialog().OFD
                .Title = "Specify database"
                If .ShowDialog(frmMainV2.Instance) = DialogResult.OK AndAlso
                    My.Computer.FileSystem.FileExists(.FileName) Then
                    TextBoxToEnable.Text = .FileName
                    UpdateRunControls()
                End If
            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' An empty box is accepted with no error. A non-empty address must resolve through
    ''' FutureDatabaseFromAddress; otherwise Cancel keeps focus in the box and the text is selected
    ''' for retyping.
    ''' </summary>
    Private Sub DatabaseTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DatabaseTextBox.Validating
        Try
            With CType(sender, TextBox)
                If .Text = "" Then
                    ErrorProvider1.SetError(sender, "")
                ElseIf FUTUREApplication.Instance.FutureDatabaseFromAddress(.Text) Is Nothing Then
                    e.Cancel = True
                    .SelectAll()
                    ErrorProvider1.SetError(sender, "Invalid database file")
                Else
                    ErrorProvider1.SetError(sender, "")
                End If
            End With
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compares against Tag so the run controls, and with them the run name, are reset only when
    ''' the address has really changed; tabbing through an unchanged box keeps the run name.
    ''' </summary>
    Private Sub DatabaseTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseTextBox.Validated
        Dim TextboxFound As TextBox
        Try
            If (sender Is DatabaseTextBox) Then
                TextboxFound = DatabaseTextBox
            End If

            If Not TextboxFound.Text.Equals(CStr(TextboxFound.Tag)) Then _
                UpdateRunControls()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the run-name controls only when a database address is present and clears the run
    ''' name every time. It also stores the address in Tag as the accepted value used by Escape and
    ''' by the Validated comparison.
    ''' </summary>
    Private Sub UpdateRunControls()
        Dim b As Boolean
        If Len(DatabaseTextBox.Text) > 0 Then
            b = True
        Else
            b = False
        End If
        RunNameTextBox.Text = ""
        RunNameTextBox.Enabled = b
        RunBrowseButton.Enabled = b
        RunNameLabel.Enabled = b
        DatabaseTextBox.Tag = DatabaseTextBox.Text
    End Sub

    ''' <summary>
    ''' Opens the save-as explorer on the chosen database with the item type fixed. The result is
    ''' the folder label, a backslash and the new name; for example, folder "A\B" and name "Run1"
    ''' give "A\B\Run1".
    ''' </summary>
    Private Sub RunBrowseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunBrowseButton.Click
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            With New frmSaveAsExplorer(DatabaseTextBox.Text, FUTUREDatabase.RecentFolderTypes.SaveSpectre)
                .TypeComboBox.Enabled = False
                .NameTextBox.Text = DatabaseItem.ShortNameFromLongNameString(RunNameTextBox.Text)
                If .ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    RunNameTextBox.Text = .FullPathLabel.Text & "\" & .NewItemName
                    ' Setting Text in code does not raise the validation events, so both handlers
                    ' are called directly; Validated runs only when Validating left no error on
                    ' the box.
                    RunNameTextBox_Validating(RunNameTextBox, New System.ComponentModel.CancelEventArgs())
                    If Len(ErrorProvider1.GetError(RunNameTextBox)) = 0 Then
                        RunTextBox_Validated(RunNameTextBox, New System.EventArgs())
                    End If
                End If
            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a name with no matching run, since the import will create it, and existing runs of
    ''' the historical, ordinary or forecast type. Any other type cancels the focus change. If the
    ''' database no longer resolves, the error goes on the database box and the run name is cleared
    ''' without cancelling.
    ''' </summary>
    Private Sub RunNameTextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles RunNameTextBox.Validating
        Dim TextboxFound As TextBox, DBaddressTextbox As TextBox
        Try
            If (sender Is RunNameTextBox) Then
                TextboxFound = RunNameTextBox
                DBaddressTextbox = DatabaseTextBox
            End If

            Dim DB As FUTUREDatabase
            DB = FUTUREApplication.Instance.FutureDatabaseFromAddress(DBaddressTextbox.Text)

            If DB Is Nothing Then
                ErrorProvider1.SetError(DBaddressTextbox, "Invalid database file")
                TextboxFound.ResetText()
                Exit Sub
            Else
                ErrorProvider1.SetError(DBaddressTextbox, "")
            End If

            Dim DBspectre As DatabaseRun
            DBspectre = DB.DatabaseRunFromLongName(TextboxFound.Text)

            If DBspectre IsNot Nothing Then
                If (DBspectre.RunType = DatabaseRun.RunTypes.HistoricalSpectre) _
                    Or (DBspectre.RunType = DatabaseRun.RunTypes.Spectre) _
                    Or (DBspectre.RunType = DatabaseRun.RunTypes.Forecast) Then
                    ErrorProvider1.SetError(TextboxFound, "")
                Else
                    e.Cancel = True
                    TextboxFound.SelectAll()
                    ErrorProvider1.SetError(TextboxFound, "Specified item Is Not a valid Spectre")
                    Exit Sub
                End If
            Else
                ErrorProvider1.SetError(TextboxFound, "")
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' For an existing run, the historical checkbox mirrors the run type and is locked, the
    ''' treatment options are enabled and an empty description is filled from the run. Any type
    ''' other than historical or ordinary throws. With no existing run there is nothing to replace,
    ''' so the treatment options are disabled and the format and historical choices stay free.
    ''' </summary>
    Protected Sub DetermineIfSpectreExistsAndSetEnablingAccordingly()
        Dim DB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseTextBox.Text)
        Dim DBspectre As DatabaseRun
        If DB IsNot Nothing Then DBspectre = DB.DatabaseRunFromLongName(RunNameTextBox.Text)

        If DBspectre IsNot Nothing Then
            If DBspectre.RunType = DatabaseRun.RunTypes.HistoricalSpectre Then
                HistoricalCheckBox.Checked = True
            ElseIf DBspectre.RunType = DatabaseRun.RunTypes.Spectre Then
                HistoricalCheckBox.Checked = False
            Else
                Throw New ApplicationException("Cannot load data to '" & RunNameTextBox.Text & "' since this is not a Spectre.")
            End If

            'Ensure history/forecast is fixed
            HistoricalCheckBox.Enabled = False

            treatmentFrame.Enabled = True

            If Len(DescriptionTextBox.Text) = 0 Then DescriptionTextBox.Text = DBspectre.Description

            'Set compression option according to existing Spectre if Existing Spectre data will not be deleted
            If OptionDeleteAll.Checked Then
                ' Deleting all existing profiles lets the format change. Otherwise the new
                ' profiles join the old ones, so the format is forced to the run's compression
                ' setting and locked.
                ProfilesFormatGroupBox.Enabled = True
            Else
                If DBspectre.UseCompressedProfiles Then
                    CompressedOption.Checked = True
                Else
                    UncompressedOption.Checked = True
                End If
                ProfilesFormatGroupBox.Enabled = False
            End If
        Else
            treatmentFrame.Enabled = False
            ProfilesFormatGroupBox.Enabled = True
            HistoricalCheckBox.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only after Validating let focus leave, and refreshes the enabling for the chosen run;
    ''' the wait cursor covers the database lookup.
    ''' </summary>
    Private Sub RunTextBox_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunNameTextBox.Validated
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            DetermineIfSpectreExistsAndSetEnablingAccordingly()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    Protected Overridable Sub LoadProductionTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Skips database and main-window access while the form is hosted in the designer.
            If Me.DesignMode Then Exit Sub

            ' Pre-fills the database from the model the active window was opened from, if any,
            ' unless the caller (the Explorer) has named one with the spectre: that database is
            ' kept as accepted (Tag), so that leaving its box does not clear the spectre name.
            If DatabaseTextBox.Text <> "" Then
                DatabaseTextBox.Tag = DatabaseTextBox.Text
            ElseIf frmMainV2.Instance.GetActiveModel() IsNot Nothing AndAlso
                 frmMainV2.Instance.GetActiveModel().DatabaseRunOpenedFrom IsNot Nothing Then
                DatabaseTextBox.Text = frmMainV2.Instance.GetActiveModel().DatabaseRunOpenedFrom.Database.Address
                UpdateRunControls()
            End If

            ' The label hook is called once here because the option CheckedChanged handlers
            ' ignored the events raised during initialisation.
            SetFormLabelsForTypeOfData()

            ' Shrinks the form if needed so it fits on the visible screen.
            FormTools.ConstrainSizeToVisibleScreenArea(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the import in order: validate, find or create the run, read the source, clear
    ''' conflicts, write profiles, record properties and size, then refresh open models. An
    ''' exception at any step is reported by the Catch, and the Finally restores the status bar.
    ''' </summary>
    Private Sub ImportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportButton.Click
        Dim dr As DialogResult
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)

            Dim StopwatchOnForImport As New Stopwatch
            StopwatchOnForImport.Start()

            ToolStripStatusLabel1.Text = "Validating entries..."
            Me.Refresh()
            ' Throws on bad entries before any run is created or any profile list is cleared.
            ValidateEntries()

            ToolStripStatusLabel1.Text = "Preparing spectre database..."
            Me.Refresh()

            Dim dbDatabase As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseTextBox.Text)
            Dim DBspectre As DatabaseRun = dbDatabase.DatabaseRunFromLongName(RunNameTextBox.Text)
            Dim IsNewSpectre As Boolean
            ' A new name gives an ordinary run that the historical checkbox can upgrade. For an
            ' existing run the checkbox was locked to its type, so this only repeats that type.
            If DBspectre Is Nothing Then
                DBspectre = New DatabaseRun(dbDatabase, RunNameTextBox.Text)
                DBspectre.SetRunTypetoSpectre()
                IsNewSpectre = True
            End If
            If HistoricalCheckBox.Checked Then
                DBspectre.SetRunTypetoHistoricalSpectre()
            End If

            DBProfiles.Clear()
            dataLoadSuccessful = False

            ToolStripStatusLabel1.Text = "Reading data source..."
            Me.Refresh()

            'Reset to force user to be asked whether negative rates are to be included
            SetNegativeRatesAllowed(TriState.UseDefault)

            'Read profiles into m_DBProfiles
            If DataSourceType = DataSourceTypes.Simulation Then
                ReadDataIntoDBProfiles()
            Else
                Dim dtFromSource As DataTable = ReadDataIntoDataTable()
                GetFormParametersAndReadDataTableIntoProfiles(dtFromSource)
                dtFromSource = Nothing
            End If
            ' Returning here still runs the Finally block; dr is still at its default, not No, so
            ' the form stays open and the status returns to Ready.
            If dataLoadSuccessful = False Then Exit Sub

            'Deal with profiles that already exist in Database Spectre
            If Not IsNewSpectre Then ResolveConflicts(DBspectre)

            'Set Spectre using compressed profiles 
            DBspectre.UseCompressedProfiles = CompressedOption.Checked

            'Write profiles to DB
            ToolStripStatusLabel1.Text = "Writing To database..."
            Me.Refresh()
            ToolStripProgressBar1.Value = 0
            Me.Refresh()
            ' One progress step per profile written.
            ToolStripProgressBar1.Maximum = m_DBProfiles.Count
            Dim minFieldSize As Double
            ' Non-numeric or empty text gives 0 as the merge threshold passed to each profile's
            ' write.
            If IsNumeric(MergeTimestepsTextBox.Text) Then
                minFieldSize = FUTURES.Core.Utilities.CDbl_Bounded(MergeTimestepsTextBox.Text)
            Else
                minFieldSize = 0
            End If
            Dim ProfileLength As Integer
            ' The range starts inverted so the first profile sets both ends. For example, profiles
            ' spanning Jan–Mar and Feb–Jun give a run range of Jan–Jun. With no profiles the start
            ' stays at Date.MaxValue and the end at Date.MinValue.
            Dim dbMinDateOfLoadedData As Date = Date.MaxValue
            Dim dbMaxDateOfLoadedData As Date = Date.MinValue
            For Each p In m_DBProfiles
                p.UpdateDatesOfFirstAndLastData()
                Dim profileStartDate = p.DateOfFirstProductionOrInjectionData
                Dim profileLastDate = p.DateOfLastProductionOrInjectionData
                If profileStartDate < dbMinDateOfLoadedData Then dbMinDateOfLoadedData = profileStartDate
                If profileLastDate > dbMaxDateOfLoadedData Then dbMaxDateOfLoadedData = profileLastDate
                p.EnsureNonZeroOperatingDaysWhenOperating()
                p.ParentRun = DBspectre 'Ensures that the parent run is set before writing to database thus ensuring that cumulatives are calculated from the start date
                ' Sums the lengths returned by each write; the total is stored as the run's size.
                ProfileLength += p.WriteToDatabaseRunWithTimeStepMerging(DBspectre, minFieldSize)
                ToolStripProgressBar1.Value += 1
                Me.Refresh()
            Next

            DBspectre.SetStartDate(dbMinDateOfLoadedData)
            DBspectre.SetEndDate(dbMaxDateOfLoadedData)

            'Update database with additional info and set size
            Dim properties As String
            ' Three lines: the source name, the load date formatted like "5 Mar 2021", then the
            ' user's description.
            properties = "Loaded from " & sourceFileName & Environment.NewLine &
                "on " & Format(Now(), "d MMM yyyy") & Environment.NewLine &
                DescriptionTextBox.Text
            DBspectre.WriteSpectrePropertiesToDB(properties, DataSourceType.ToString)
            DBspectre.UpdateSizeOfSpectreOrForecastToDB(ProfileLength)
            ' The profile write is submitted here. Models on the same database wait for it to
            ' complete before reloading, and that wait happens once however many models match.
            DBspectre.SubmitProfilesWriteCompleteCommand()

            'Update any open models based on the newly loaded data
            Dim DatabaseItemSaveCompletedCommand = False
            ' Models compare by database object, so only models opened on this same database
            ' instance are refreshed.
            For Each m In FUTUREApplication.Instance.Models
                If m.Database Is DBspectre.Database Then
                    If Not DatabaseItemSaveCompletedCommand Then
                        DBspectre.PauseUntilProfilesWriteExecuted()
                        DatabaseItemSaveCompletedCommand = True
                    End If
                    m.RefreshDataFromUpdatedSpectre(DBspectre.ID)
                    m.RaiseUserActionCompletedEvent(Me)
                End If
            Next

            Utilities.SetMicePointers(Cursors.Default)

            StopwatchOnForImport.Stop()
            ' Milliseconds times 0.001 gives seconds; for example, 2500 ms shows as "2.5 s".
            ToolStripStatusLabel1.Text = "Total elapsed time " & CStr(StopwatchOnForImport.ElapsedMilliseconds * 0.001) & " s"

            ' Yes keeps the form open for another load; No closes it in the Finally block.
            dr = EvvezoTaskDialog.EvvezoMessageBox.Show("Data successfully imported. Would you like to load more data?",
                               Me.Text,
                               MessageBoxButtons.YesNo)

            dbDatabase.RaiseGuiNeedsUpdatingEvent(Me)

            'Update available options in the form
            If IsNewSpectre Then DetermineIfSpectreExistsAndSetEnablingAccordingly()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)

            ' When an exception occurs before the question is asked, dr keeps its default, so the
            ' form stays open for the user to correct entries.
            If dr = DialogResult.No Then
                Me.Close()
            Else
                ToolStripStatusLabel1.Text = "Ready"
                ToolStripProgressBar1.Value = 0
            End If
        End Try
    End Sub

    Private Sub CloseButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CloseButton.Click
        Try
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the chosen option to a data type. The cumulative-versus-rate options are read as
    ''' cumulative data, and only the time-period option changes dbCumulativesToAdd. Reading
    ''' NegativeRatesAllowed in the call may prompt the user, and Cancel throws out of the import.
    ''' </summary>
    Protected Sub GetFormParametersAndReadDataTableIntoProfiles(dtFromSource As DataTable)
        Dim pdt As ProductionDataTypes
        If optionTimePeriod.Checked Then
            pdt = ProductionDataTypes.ProductionInTimePeriod
            Me.dbCumulativesToAdd = DBCumulativeTypes.All
        ElseIf (optionCumulatives.Checked Or GasCumVsRateRadioButton.Checked Or OilCumVsRateRadioButton.Checked) Then
            pdt = ProductionDataTypes.Cumulative
        ElseIf optionRate.Checked Then
            pdt = ProductionDataTypes.RatePerCalendarDay
        Else
            Throw New FUTUREException("Unexpected option for type of production data. Please contact Evvezo - tel 555-0100 or email future@vendor.example. ")
        End If

        LoadProductionDataUtilities.ReadDataTableIntoProfiles(dtFromSource, Me.m_DBProfiles, pdt, Me.OptionMetric.Checked, Me.NegativeRatesAllowed, sourceFileName)
    End Sub

    ''' <summary>
    ''' Delete-all clears the whole run. Delete-selected removes only the entity names present in
    ''' the loaded data, so reloaded entities are replaced and others are kept; an entity name
    ''' appearing in several profiles is deleted once per profile.
    ''' </summary>
    Protected Sub ResolveConflicts(DBspectre As DatabaseRun)
        If OptionDeleteAll.Checked Then
            DBspectre.DeleteProfiles()
        Else
            If optionDeleteSelected.Checked Then
                For Each p As DatabaseProductionProfile In m_DBProfiles
                    DBspectre.DeleteProfiles(p.EntityName)
                Next
            Else
                Throw New ApplicationException("Option should have been removed. Please contact Evvezo - tel 555-0100 or email future@vendor.example. ")
            End If
        End If
    End Sub

    Protected Property dbCumulativesToAdd As DBCumulativeTypes
        Get
            Return m_dbCumulativesToAdd
        End Get
        Set(value As DBCumulativeTypes)
            m_dbCumulativesToAdd = value
        End Set
    End Property

    ''' <summary>
    ''' Public to read; only derived forms can set it, through SetDataSourceType.
    ''' </summary>
    ReadOnly Property DataSourceType As DataSourceTypes
        Get
            Return m_dataSourceType
        End Get
    End Property
    Protected Sub SetDataSourceType(value As DataSourceTypes)
        m_dataSourceType = value
    End Sub

    ''' <summary>
    ''' Throws with a message for the user, which ImportButton_Click's handler shows. Unlike the
    ''' run-name Validating handler, this check rejects forecast runs.
    ''' </summary>
    Protected Overridable Sub ValidateEntries()
        If Len(DatabaseTextBox.Text) = 0 Then _
            Throw New ApplicationException("Please specify the database where the imported data will be stored.")

        If Len(RunNameTextBox.Text) = 0 Then _
            Throw New ApplicationException("Please specify a Spectre name For the imported data.")

        Dim dbDatabase As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseTextBox.Text)
        If dbDatabase Is Nothing Then _
            Throw New ApplicationException("Error Encountered While opening database file '" & DatabaseTextBox.Text & "'.")

        Dim DBspectre As DatabaseRun = dbDatabase.DatabaseRunFromLongName(RunNameTextBox.Text)

        'Ensure spectre name specified is new or an existing Spectre
        If (DBspectre IsNot Nothing) AndAlso
                (Not (DBspectre.RunType = DatabaseRun.RunTypes.Spectre Or
                     (DBspectre.RunType = DatabaseRun.RunTypes.HistoricalSpectre))) Then
            Throw New ApplicationException("'" & RunNameTextBox.Text & "' exists in the database but is not a Spectre file.")
        End If
    End Sub

    ''' <summary>
    ''' Table-based sources override this to return the DataTable that
    ''' GetFormParametersAndReadDataTableIntoProfiles converts into profiles.
    ''' </summary>
    Protected Overridable Function ReadDataIntoDataTable() As DataTable
        Throw New ApplicationException("Unknown production table source. Please contact Evvezo Ltd")
    End Function

    ''' <summary>
    ''' Simulation sources override this to fill m_DBProfiles directly, bypassing the DataTable
    ''' conversion.
    ''' </summary>
    Protected Overridable Sub ReadDataIntoDBProfiles()
        Throw New ApplicationException("Unknown production table source. Please contact Evvezo Ltd")
    End Sub

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        FormTools.ApplyOSFont(Me)

        ' Created after InitializeComponent, so the validating handlers must not run before
        ' construction completes.
        ErrorProvider1 = New ErrorProvider(Me)

        ' Add any initialization after the InitializeComponent() call.
        m_DBProfiles = New List(Of DatabaseProductionProfile)
        m_dbCumulativesToAdd = DBCumulativeTypes.None
        ' Cleared last, so option events raised during the steps above are ignored.
        m_Initialising = False
    End Sub

    ''' <summary>
    ''' Each change raises the event for both the unchecked and the newly checked button; reacting
    ''' only to the checked one recomputes the enabling once.
    ''' </summary>
    Private Sub OptionsDelete_CheckedChanged(sender As Object, e As EventArgs) Handles OptionDeleteAll.CheckedChanged, optionDeleteSelected.CheckedChanged
        Try
            If m_Initialising Then Exit Sub
            If Not CType(sender, RadioButton).Checked Then Exit Sub
            DetermineIfSpectreExistsAndSetEnablingAccordingly()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' As with the delete options, only the newly checked button triggers a label update.
    ''' </summary>
    Private Sub optionCumulatives_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optionCumulatives.CheckedChanged, optionTimePeriod.CheckedChanged, optionRate.CheckedChanged, GasCumVsRateRadioButton.CheckedChanged, OilCumVsRateRadioButton.CheckedChanged
        Try
            If m_Initialising Then Exit Sub
            If CType(sender, RadioButton).Checked Then
                SetFormLabelsForTypeOfData()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Forwards to the overridable hook; the base version does nothing, so label changes come from
    ''' derived forms.
    ''' </summary>
    Private Sub SetFormLabelsForTypeOfData()
        SetFormLabelsForTypeOfData_FormSpecific()
    End Sub
    Protected Overridable Sub SetFormLabelsForTypeOfData_FormSpecific()

    End Sub
End Class
