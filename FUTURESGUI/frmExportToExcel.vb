Imports System.Collections.Specialized
Imports System.Drawing.Image
Imports FUTURES.Core
Imports FUTURES.Core.Utilities
Imports FUTURES.Core.ADONETUtilities
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing.Color
Imports SpreadsheetGear.Charts
Imports FUTURES.Core.TextUtils
Imports FUTURES.Core.Extensions

''' <summary>
''' The form's own state is the three fields below plus the controls themselves; m_PlotOptions only
''' holds meaningful values after ReadPlotOptions has run in CommandButtonOK_Click.
''' </summary>
Friend Class frmExportToExcel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snapshot of the plot check boxes and option buttons, filled by ReadPlotOptions when OK is
    ''' pressed. The chart and data methods read this structure instead of the controls, so a new
    ''' option on the form has no effect on the output until it is copied in here. UseOilGreen
    ''' decides whether oil is drawn green and gas red, or the reverse; UseProducedNotTotalGas picks
    ''' produced-gas columns and names over total-gas ones.
    ''' </summary>
    Private Structure PlotOptionsStruct

        Public Cumulatives As Boolean
        Public Rates As Boolean
        Public Oil As Boolean
        Public Water As Boolean
        Public Gas As Boolean
        Public GOR As Boolean
        Public BSW As Boolean
        Public InjectionWater As Boolean
        Public LiftGas As Boolean
        Public InjectionGas As Boolean
        Public Pressure As Boolean
        Public UseMetric As Boolean
        Public UseProducedNotTotalGas As Boolean
        Public UseOilGreen As Boolean
        Public GasComposition As Boolean

    End Structure

    ''' <summary>
    ''' True while the constructor runs, so that PlotOptionChanged ignores any CheckedChanged events
    ''' raised while InitializeComponent sets the initial state of the radio buttons.
    ''' </summary>
    Private m_Initialising As Boolean
    ''' <summary>
    ''' Reset to all False in the constructor; afterwards it holds the values from the last
    ''' ReadPlotOptions call.
    ''' </summary>
    Private m_PlotOptions As PlotOptionsStruct
    ''' <summary>
    ''' The eight controls that belong to the second profile in double-profile mode.
    ''' SetDoubleProfileControlsVisibility shows or hides them as a group and
    ''' UseHistoricalsCheckBox_CheckedChanged enables or disables them as a group, so a new
    ''' second-profile control must be added here to follow those rules.
    ''' </summary>
    Private m_doubleProfileControls As Collection
    Public Sub New()
        MyBase.New()

        ' Raised before InitializeComponent so radio-button events fired by the designer code are
        ' skipped until the collection below exists.
        m_Initialising = True

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' A Visual Basic Collection; the order of the additions does not matter because the shown
        ' code only iterates over it.
        m_doubleProfileControls = New Collection

        With m_doubleProfileControls

            .Add(DB2Label)
            .Add(DBBox2)
            .Add(browseDBaseButton2)
            .Add(LabelSecondRun)
            .Add(RunSelectedTextBox2)
            .Add(BrowseRunsButton2)
            .Add(LabelSecondWell)
            .Add(EvvezoListTable2)

        End With

        m_PlotOptions = New PlotOptionsStruct

        ' Cleared last, once m_doubleProfileControls is filled, so that later radio changes find a
        ' complete collection.
        m_Initialising = False
    End Sub

    ''' <summary>
    ''' Puts the address of the second database into DBBox2. The file name is cleared before the
    ''' dialog opens, so an empty FileName afterwards means the user cancelled and DBBox2 keeps its
    ''' old text.
    ''' </summary>
    Private Sub browse3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browseDBaseButton2.Click
        Try
            Dim myCursor As Cursor = Cursors.WaitCursor
            SetMicePointers(myCursor)

            Dim defDB As FutureOpenFileDialog = New FutureOpenFileDialog()
            With defDB.OFD
                .FileName = ""
                .Title = "Specify database address"
                .ShowDialog(frmMainV2.Instance)
                If Len(.FileName) = 0 Then
                    myCursor = Cursors.Default
                    SetMicePointers(myCursor)
                    Exit Sub
                End If

                ' Only the text box changes here; EvvezoListTable2 is refilled later, when a run
                ' is picked through BrowseRunsButton2 and RunSelectedTextBox2 changes.
                DBBox2.Text = .FileName
            End With

            myCursor = Cursors.Default
            SetMicePointers(myCursor)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as browse3_Click, but fills DBBox, the first database, which
    ''' BrowseRunsButton_Click, RunSelectedTextBox_TextChanged and CommandButtonOK_Click all read.
    ''' </summary>
    Private Sub browse2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browseDBaseButton.Click
        Try
            Dim myCursor As Cursor = Cursors.WaitCursor
            SetMicePointers(myCursor)

            Dim defDB As FutureOpenFileDialog = New FutureOpenFileDialog()
            With defDB.OFD
                .FileName = ""
                .Title = "Specify database address"
                .ShowDialog(frmMainV2.Instance)
                If Len(.FileName) = 0 Then
                    myCursor = Cursors.Default
                    SetMicePointers(myCursor)
                    Exit Sub
                End If

                DBBox.Text = .FileName
            End With

            myCursor = Cursors.Default
            SetMicePointers(myCursor)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses the output workbook path. OverwritePrompt is off because an existing file is
    ''' accepted: the path is later handed to GetOrCreateSpreadsheetGearWorkbookForWriting.
    ''' AddExtension appends the chosen filter's extension when the user types a bare name.
    ''' </summary>
    Private Sub browse1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles browse1.Click
        Try

            Dim myCursor As Cursor = Cursors.WaitCursor
            SetMicePointers(myCursor)

            Dim defDB = New SaveFileDialog()
            With defDB
                .FileName = ""
                .Title = "Save results as"
                .OverwritePrompt = False
                .Filter = "Excel Workbook (*.xlsx)|*.xlsx|Excel Macro-Enabled Workbook (*.xlsm)|*.xlsm|Excel 97-2003 Workbook (*.xls)|*.xls|CSV (Comma delimited) (*.csv)|*.csv|Unicode Text (*.txt)|*.txt"
                .AddExtension = True
                .ShowDialog(frmMainV2.Instance)
                ' An empty name after the dialog closes is treated as cancel, leaving
                ' WorkbookTextBox unchanged.
                If Len(.FileName) = 0 Then
                    myCursor = Cursors.Default
                    SetMicePointers(myCursor)
                    Exit Sub
                End If

                WorkbookTextBox.Text = .FileName
            End With

            myCursor = Cursors.Default
            SetMicePointers(myCursor)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by both run browse buttons; the sender decides which database box is checked and
    ''' which run box receives the chosen run. The Finally block restores the cursor on every exit,
    ''' including the early Exit Sub taken when no database address is given.
    ''' </summary>
    Private Sub BrowseRunsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseRunsButton.Click, BrowseRunsButton2.Click
        Dim myCursor As Cursor
        Try
            myCursor = Cursors.WaitCursor
            SetMicePointers(myCursor)

            If sender Is BrowseRunsButton Then
                ' With no database address the run dialog has nothing to browse, so the user is
                ' warned and no box changes.
                If Len(DBBox.Text) = 0 Then
                    EvvezoTaskDialog.EvvezoMessageBox.Show("Please specify a valid database.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' Writing the chosen run into RunSelectedTextBox raises its TextChanged, which
                ' refills EvvezoListTable1.
                FileUtilities.ShowOpenRunDialog(RunSelectedTextBox, DBBox.Text, FUTUREDatabase.RecentFolderTypes.ExportToExcel, EvvezoBrowser.TypesToOpen.Models, False)
            ElseIf sender Is BrowseRunsButton2 Then
                If Len(DBBox2.Text) = 0 Then
                    EvvezoTaskDialog.EvvezoMessageBox.Show("Please specify a valid database.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' Writing RunSelectedTextBox2 in the same way raises its TextChanged, which
                ' refills EvvezoListTable2.
                FileUtilities.ShowOpenRunDialog(RunSelectedTextBox2, DBBox2.Text, FUTUREDatabase.RecentFolderTypes.ExportToExcel, EvvezoBrowser.TypesToOpen.Models, False)

            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            myCursor = Cursors.Default
            SetMicePointers(myCursor)
        End Try
    End Sub

    ''' <summary>
    ''' Refills the entity list tied to whichever run box changed, so programmatic writes from the
    ''' form load or the run dialog, and typing, all arrive here. The list is emptied first, so an
    ''' address or run name that does not resolve leaves it empty. On Error Resume Next makes a
    ''' failing statement be skipped instead of reported, and the checks for Nothing below then stop
    ''' the fill.
    ''' </summary>
    Private Sub RunSelectedTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunSelectedTextBox.TextChanged, RunSelectedTextBox2.TextChanged

        On Error Resume Next
        Dim myTable As EvvezoListTable
        Dim myDBBox As TextBox
        Dim mySelectedBox As String
        ' Set to True and never changed, so the lookup below runs on every call.
        Dim weHaveARun As Boolean = True

        ' Any sender other than RunSelectedTextBox is treated as the second run box.
        If sender Is RunSelectedTextBox Then
            myTable = EvvezoListTable1
            myDBBox = DBBox
            mySelectedBox = RunSelectedTextBox.Text
        Else
            myTable = EvvezoListTable2
            myDBBox = DBBox2
            mySelectedBox = RunSelectedTextBox2.Text
        End If
        myTable.RowCount = 0

        If weHaveARun Then
            Dim myDatabase As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(myDBBox.Text)
            If Not myDatabase Is Nothing Then
                ' The run is found by its long name, which is the form the run dialog and the form
                ' load write into the box.
                Dim mySelectedRun As DatabaseRun = myDatabase.DatabaseRunFromLongName(mySelectedBox)
                If Not mySelectedRun Is Nothing Then
                    ' Only entities that have profiles are listed; these are the names later
                    ' passed to GetDatabaseProfile by both export paths.
                    myTable.FillTable(mySelectedRun, Nothing, EvvezoListTable.ListTypes.EntitiesWithProfiles)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reacts to the three layout choices: stacked, single profile and double profile. A switch
    ''' raises CheckedChanged on the button being cleared and on the one being set; only the set one
    ''' passes the Checked test, so the layout update runs once per switch.
    ''' </summary>
    Private Sub PlotOptionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionButtonDoublePr.CheckedChanged, OptionButtonSinglePr.CheckedChanged, OptionButtonStack.CheckedChanged
        Try

            If m_Initialising Then
                Exit Sub
            End If

            Dim myRadioButton As RadioButton
            ' The runtime type must be exactly RadioButton; any other sender, including a derived
            ' type, is thrown and lands in the Catch block's error report.
            If sender.GetType Is GetType(RadioButton) Then
                myRadioButton = CType(sender, RadioButton)
            Else
                Throw New System.ApplicationException("Unrecognized sender in ExportToExcel.PlotOptionChanged.")
            End If

            If myRadioButton.Checked Then
                SetDoubleProfileControlsVisibility()

                ' The stacked path uses cumulatives and rates only, so GOR, watercut, pressure and
                ' the colour convention are greyed out; their checked states stay and
                ' ReadPlotOptions still copies them, but CreateStackedProfilesSSG does not read
                ' them.
                CheckBoxGOR.Enabled = Not (OptionButtonStack.Checked)
                CheckBoxBSW.Enabled = Not (OptionButtonStack.Checked)
                CheckBoxPressure.Enabled = Not (OptionButtonStack.Checked)
                ColorConventionFrame.Enabled = Not (OptionButtonStack.Checked)
                ' Historical comparison needs a second profile, so the box is usable only in
                ' double-profile mode. Its checked state is not cleared when it is disabled, and
                ' CreateLinePlotsSSG and SingleProfilesByEntitySSG still read it.
                UseHistoricalsCheckBox.Enabled = (OptionButtonDoublePr.Checked)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the second-profile controls only in double-profile mode and resizes the first list to
    ''' match: 82 when the second set is shown, 225 when it is hidden. Called from PlotOptionChanged
    ''' and from the form load, because the m_Initialising guard skips the layout during
    ''' construction.
    ''' </summary>
    Private Sub SetDoubleProfileControlsVisibility()
        On Error Resume Next
        Dim myControl As Control
        For Each myControl In m_doubleProfileControls
            myControl.Visible = OptionButtonDoublePr.Checked
        Next
        If OptionButtonDoublePr.Checked Then
            EvvezoListTable1.Height = 82
        Else
            EvvezoListTable1.Height = 225
        End If
    End Sub

    ''' <summary>
    ''' With historicals ticked, CommandButtonOK_Click uses FirstDB.HistoricalSpectre as the second
    ''' run, so the second-run controls are disabled rather than hidden; unticking re-enables all
    ''' eight.
    ''' </summary>
    Private Sub UseHistoricalsCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseHistoricalsCheckBox.CheckedChanged
        Try
            For Each myControl As Control In m_doubleProfileControls
                myControl.Enabled = Not UseHistoricalsCheckBox.Checked
            Next

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the dialog from the user settings and the active model. An oil colour setting that
    ''' does not equal "Red" selects green oil, and a gas setting that does not equal "Produced"
    ''' selects total gas, so an empty or unknown value falls to the second option.
    ''' </summary>
    Private Sub frmExportToExcel_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Called before the Try, so an exception here is not passed through ErrorsFromGUI.
        FormTools.ConstrainSizeToVisibleScreenArea(Me)

        Try
            If frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red" Then
                OptionOilRed.Checked = True
            Else
                OptionOilGreen.Checked = True
            End If
            If frmMainV2.Instance.MyFutureUserSettings.GasProducedOrTotal = "Produced" Then
                OptionProducedGas.Checked = True
            Else
                OptionTotalGas.Checked = True
            End If

            ' Field units are chosen when there is no active model or its Units equals "Field";
            ' any other units string selects metric.
            If frmMainV2.Instance.GetActiveModel(True) Is Nothing OrElse frmMainV2.Instance.GetActiveModel(True).Units = "Field" Then
                OptionMetricUnit.Checked = False
                OptionFieldUnit.Checked = True
            Else
                OptionMetricUnit.Checked = True
                OptionFieldUnit.Checked = False
            End If

            ' An empty box gets a default name: ExportDirectory, then "\FUTURE results for " with
            ' the active model's name converted for Excel, then ".xls", or "\FUTURE results.xls"
            ' without a model. Defaulted or not, the path then goes through GiveUnusedFileAddress
            ' before it is shown.
            With WorkbookTextBox
                If .Text = "" Then
                    If Not frmMainV2.Instance.GetActiveModel(True) Is Nothing Then
                        .Text = FUTUREApplication.Instance.ExportDirectory & "\FUTURE results for " & FUTUREApplication.Instance.ConvertNameToExcelSpecification(frmMainV2.Instance.GetActiveModel(True).Name) & ".xls"
                    Else
                        .Text = FUTUREApplication.Instance.ExportDirectory & "\FUTURE results.xls"
                    End If
                End If
                .Text = FileUtilities.GiveUnusedFileAddress(.Text)

            End With

            ' The lists are emptied before the run box is filled. Setting RunSelectedTextBox.Text
            ' raises TextChanged, which refills EvvezoListTable1 for the active model's source
            ' run.
            EvvezoListTable1.RowCount = 0
            EvvezoListTable2.RowCount = 0
            ' The first database and run boxes are filled only when the active model records the
            ' run it was opened from; otherwise they keep their text and the first list stays
            ' empty.
            If Not frmMainV2.Instance.GetActiveModel(True) Is Nothing Then
                If Not frmMainV2.Instance.GetActiveModel(True).DatabaseRunOpenedFrom(False) Is Nothing Then
                    ' DBBox is written before RunSelectedTextBox because the TextChanged handler
                    ' looks the run up in the database named by DBBox; in the other order the list
                    ' would be filled against the previous address.
                    DBBox.Text = frmMainV2.Instance.GetActiveModel(True).DatabaseRunOpenedFrom(False).Database.Address
                    RunSelectedTextBox.Text = frmMainV2.Instance.GetActiveModel(True).DatabaseRunOpenedFrom(False).LongName
                End If
            End If
            ' Applies the initial double-profile layout, which the m_Initialising guard held back
            ' during construction.
            SetDoubleProfileControlsVisibility()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes without writing anything; no user settings change on this path.
    ''' </summary>
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the export. The checks come in this order: at least one of rates, cumulatives, pressure
    ''' or gas composition; at least one entity in the first list; and, in double-profile mode
    ''' without historicals, at least one entity in the second list. A failed check shows a message
    ''' and leaves the dialog open with its choices. The Finally block restores the cursor on every
    ''' exit.
    ''' </summary>
    Private Sub CommandButtonOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandButtonOK.Click
        Dim xlWorkbook As IWorkbook
        Dim FirstDB, SecondDB As DatabaseRun

        Try
            Dim myCursor = Cursors.WaitCursor
            SetMicePointers(myCursor)

            ' The product boxes such as oil, gas and water are not tested here, so an export with
            ' all products cleared still proceeds to the workbook.
            If CheckBoxRates.Checked = False And CheckBoxCum.Checked = False And CheckBoxPressure.Checked = False And CheckBoxGasComp.Checked = False Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("You have selected neither Rates, Cumulatives, Pressures, nor Gas Composition to be plotted", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If EvvezoListTable1.GetSelectedEntities.Count = 0 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("Nothing has been chosen to be plotted.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Only a selection in the second list is required; CreateLinePlotsSSG pairs its first
            ' selected entity with every entity of the first list.
            If (OptionButtonDoublePr.Checked AndAlso EvvezoListTable2.GetSelectedEntities.Count = 0) AndAlso Not UseHistoricalsCheckBox.Checked Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("Nothing has been chosen to be plotted in the second place.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' The gas and colour settings are written back before the workbook is opened, so they
            ' persist even when a later step fails.
            If OptionProducedGas.Checked Then
                frmMainV2.Instance.MyFutureUserSettings.GasProducedOrTotal = "Produced"
            Else
                frmMainV2.Instance.MyFutureUserSettings.GasProducedOrTotal = "Total"
            End If
            If OptionOilRed.Checked Then
                frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Red"
            Else
                frmMainV2.Instance.MyFutureUserSettings.OilPlotColour = "Green"
            End If

            ' An empty path or a Nothing workbook stops the export before any profile is read.
            xlWorkbook = GetOrCreateSpreadsheetGearWorkbookForWriting(WorkbookTextBox.Text)
            If Len(WorkbookTextBox.Text) = 0 Or xlWorkbook Is Nothing Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("No excel sheet is created", Me.Text, MessageBoxButtons.OK)
                Exit Sub
            End If
            ' The run is looked up again from the text boxes at the moment OK is pressed, not
            ' taken from the list.
            FirstDB = GetDBRun(DBBox.Text, RunSelectedTextBox.Text)

            ' Must run before either export path, because every Create and Add method below reads
            ' m_PlotOptions instead of the controls.
            ReadPlotOptions()
            If OptionButtonStack.Checked = True Then
                CreateStackedProfilesSSG(FirstDB, xlWorkbook)
            Else
                If OptionButtonDoublePr.Checked Then
                    If UseHistoricalsCheckBox.Checked Then
                        ' With historicals, the second profile comes from the first run's
                        ' historical counterpart and uses the same entity names.
                        SecondDB = FirstDB.HistoricalSpectre
                    Else
                        SecondDB = GetDBRun(DBBox2.Text, RunSelectedTextBox2.Text)
                    End If
                Else
                    SecondDB = Nothing
                End If
                ' SecondDB is Nothing in single-profile mode, and CreateLinePlotsSSG then adds
                ' only the first run's series.
                CreateLinePlotsSSG(FirstDB, SecondDB, xlWorkbook)
            End If
            ' The save runs through the shared helper; if it throws, the Catch block reports it
            ' and the export directory below is left unchanged.
            FileUtilities.BackgroundSaveExcelWorkbookSGG(xlWorkbook, True, True)

            ' ExportDirectory is updated only after the save call returns, and
            ' frmExportToExcel_Load builds its next default file name from it.
            FUTUREApplication.Instance.ExportDirectory = FileUtilities.ftDirectory(WorkbookTextBox.Text)
            ' Closing only on success keeps the dialog and its choices on screen whenever an error
            ' is reported.
            Me.Close()

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            Dim myCursor = Cursors.Default
            SetMicePointers(myCursor)
        End Try
    End Sub

    ''' <summary>
    ''' Builds line charts for each entity selected in the first list. For each entity the charts
    ''' wanted in m_PlotOptions are found or created under fixed names, the first run's profiles are
    ''' added, then, when DBRun2 is given, the second run's profiles, continuing the series
    ''' numbering from where the first run stopped. Titles and axis captions are applied after all
    ''' series are in, because the chart title is gathered while series are added.
    ''' </summary>
    Private Sub CreateLinePlotsSSG(ByVal DBRun As DatabaseRun, DBRun2 As DatabaseRun, ByVal xlWorkbook As IWorkbook)
        Dim RatesChart, CumsChart, PressuresChart, GORChart, CompChart As IChart
        Dim ChartTitle As String
        Dim PressureYAxisTitle As String
        Dim RateYAxisTitle As String
        Dim CumsYAxisTitle As String
        Dim GORYAxisTitle As String
        Dim compYAxisTitle As String
        Dim LiquidUnitString, GasUnitString, PressureUnitString As String
        Dim seriesIndex As Integer

        For Each entityName As String In EvvezoListTable1.GetSelectedEntities
            ' The chart variables are reset for every entity so that a chart whose option is off
            ' stays Nothing and is skipped both when series are added and when formatting.
            RatesChart = Nothing
            CumsChart = Nothing
            PressuresChart = Nothing
            GORChart = Nothing
            CompChart = Nothing
            With m_PlotOptions
                If .Rates Then
                    RatesChart = FindOrCreateExcelChartSSG(xlWorkbook, "RatesChart", False)
                    If Not RatesChart Is Nothing Then RatesChart.ChartType = ChartType.Line
                End If
                If .Cumulatives Then
                    CumsChart = FindOrCreateExcelChartSSG(xlWorkbook, "CumulativesChart", False)
                    CumsChart.ChartType = ChartType.Line
                End If
                If .Pressure Then
                    PressuresChart = FindOrCreateExcelChartSSG(xlWorkbook, "PressuresChart", False)
                    PressuresChart.ChartType = ChartType.Line
                End If
                ' GOR and watercut share one chart, created when either is wanted;
                ' AddEntityDataToGORChartSSG then adds only the ticked ones.
                If .GOR OrElse .BSW Then
                    GORChart = FindOrCreateExcelChartSSG(xlWorkbook, "GORChart", False)
                    GORChart.ChartType = ChartType.Line
                End If
                If .GasComposition Then
                    CompChart = FindOrCreateExcelChartSSG(xlWorkbook, "CompositionChart", False)
                    CompChart.ChartType = ChartType.Line
                End If
                ' With a single run, or with the historical run as second profile, every series
                ' belongs to one entity, so the title starts with the entity name. When two
                ' different entities are compared the title starts empty and each added line names
                ' its own entity.
                If DBRun2 Is Nothing OrElse UseHistoricalsCheckBox.Checked Then
                    ChartTitle = entityName & Environment.NewLine
                Else
                    ChartTitle = ""
                End If
                ' seriesIndex is the number of profiles the first run added; passing it as the
                ' starting count makes the second run's series names and title numbers continue.
                ' Example: a first run with two profile runs that both have data returns 2, and
                ' the second run's first profile becomes series 3.
                seriesIndex = SingleProfilesByEntitySSG(DBRun, entityName, xlWorkbook, RatesChart, CumsChart, PressuresChart, GORChart, CompChart, 0, ChartTitle)
                If Not DBRun2 Is Nothing Then
                    Dim entityName2 As String
                    If UseHistoricalsCheckBox.Checked Then
                        entityName2 = entityName
                    Else
                        ' Without historicals, every first-list entity is compared with the same
                        ' entity: the first one selected in the second list.
                        entityName2 = EvvezoListTable2.GetSelectedEntities.Item(0)
                    End If
                    SingleProfilesByEntitySSG(DBRun2, entityName2, xlWorkbook, RatesChart, CumsChart, PressuresChart, GORChart, CompChart, seriesIndex, ChartTitle)
                End If
                ' These unit strings only feed the axis captions; the numbers were already written
                ' in the units chosen by UseMetric.
                With m_PlotOptions
                    If .UseMetric Then
                        LiquidUnitString = "sm³"
                        GasUnitString = "ksm³"
                        PressureUnitString = "bar"
                    Else
                        LiquidUnitString = "stb"
                        GasUnitString = "kscf"
                        PressureUnitString = "psi"
                    End If
                End With
                RateYAxisTitle = "Rates [" & LiquidUnitString & "/day(liquid), " & GasUnitString & "/day(gas)]"
                CumsYAxisTitle = "Cumulatives [" & LiquidUnitString & " (liquid), " & GasUnitString & " (gas)]"
                PressureYAxisTitle = "Pressures [" & PressureUnitString & "]"
                GORYAxisTitle = "GOR [" & GasUnitString & "/" & LiquidUnitString & "], BSW"
                compYAxisTitle = "Gas Composition, GasSpecificGravity, OilDensity"
                If Not RatesChart Is Nothing Then
                    FormatChartSSG(RatesChart, ChartTitle, RateYAxisTitle)
                End If
                If Not CumsChart Is Nothing Then
                    FormatChartSSG(CumsChart, ChartTitle, CumsYAxisTitle)
                End If
                If Not PressuresChart Is Nothing Then
                    FormatChartSSG(PressuresChart, ChartTitle, PressureYAxisTitle)
                End If
                If Not GORChart Is Nothing Then
                    FormatChartSSG(GORChart, ChartTitle, GORYAxisTitle)
                End If
                If Not CompChart Is Nothing Then
                    FormatChartSSG(CompChart, ChartTitle, compYAxisTitle)
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Adds the profile of one entity from DBRun, or from each of its profile runs when it has
    ''' sub-runs, and returns the series count after those additions. chartTitle is ByRef and gains
    ''' one numbered line per profile that has data. A profile with NoDataFound adds no series and
    ''' no title line and does not advance the count.
    ''' </summary>
    Private Function SingleProfilesByEntitySSG(ByVal DBRun As DatabaseRun, _
        ByVal entityName As String, _
        ByVal xlWorkbook As IWorkbook, _
        ByVal RatesChart As IChart, _
        ByVal CumsChart As IChart, _
        ByVal PressureChart As IChart, _
        ByVal GORChart As IChart, ByVal GasCompChart As IChart, _
        ByVal SeriesCount As Integer, ByRef chartTitle As String) As Integer

        Dim mySubRun As DatabaseRun
        Dim myProfile As DatabaseProductionProfile
        Dim xlDatasheet As IWorksheet
        Dim currentSeriesCount As Integer

        currentSeriesCount = SeriesCount
        ' A run with no sub-runs is a leaf whose profile is fetched directly; otherwise the method
        ' recurses over GetProfileRuns, passing the running count through each call.
        If DBRun.GetSubRuns.Count = 0 Then
            myProfile = FUTUREApplication.Instance.GetDatabaseProfile(DBRun, entityName, True)
            ' When comparing with historicals, the historical run may hold no stored profile for
            ' this entity. In that case, and only when DBRun is the historical run itself, a
            ' profile is built from DBRun and the entity's well membership taken from the run
            ' named in the first database and run boxes.
            If UseHistoricalsCheckBox.Checked AndAlso myProfile.NoDataFound AndAlso DBRun.ID = DBRun.HistoricalSpectre.ID Then
                Dim realDBRun = GetDBRun(DBBox.Text, RunSelectedTextBox.Text)

                myProfile = New DatabaseProductionProfile(DBRun, realDBRun.WellMembership(entityName))
                myProfile.EntityName = entityName
            End If

            If Not myProfile.NoDataFound Then
                ' The sheet name FUTUREData is fixed; the series added below refer to the sheet by
                ' the name of the worksheet returned here.
                xlDatasheet = FindOrCreateExcelSheetSSG(xlWorkbook, "FUTUREData", False)
                AddSingleProfilesToExcelFileSSG(myProfile, xlDatasheet, xlWorkbook, RatesChart, _
                    CumsChart, PressureChart, GORChart, GasCompChart, currentSeriesCount)
                ' The count is raised after the data is added; AddSingleProfilesToExcelFileSSG
                ' already used count + 1, so the series name suffix and the title number agree.
                ' Example: entering with 0 gives series such as Oil Rate_1, and the title gains a
                ' line starting with 1) and the run's long name.
                currentSeriesCount += 1

                ' In single-profile or historical mode the entity name already heads the title, so
                ' each line names only the run; in a two-entity comparison each line names entity
                ' and run.
                If OptionButtonSinglePr.Checked OrElse UseHistoricalsCheckBox.Checked Then
                    chartTitle = chartTitle & Environment.NewLine & currentSeriesCount & ") " & DBRun.LongName
                Else
                    chartTitle = chartTitle & Environment.NewLine & currentSeriesCount & ") " & entityName & " - " & DBRun.LongName
                End If

            End If
        Else
            ' A profile run may have sub-runs of its own, in which case the recursion goes down
            ' another level and the count keeps growing across all levels.
            For Each mySubRun In DBRun.GetProfileRuns
                currentSeriesCount =
                SingleProfilesByEntitySSG(mySubRun, entityName, xlWorkbook, _
                RatesChart, CumsChart, PressureChart, GORChart, GasCompChart, currentSeriesCount, chartTitle)
            Next
        End If

        Return currentSeriesCount

    End Function

    ''' <summary>
    ''' Writes one profile to the data sheet, then adds its series to each chart that is not
    ''' Nothing. All chart methods receive the same last data row and the same series number.
    ''' </summary>
    Private Sub AddSingleProfilesToExcelFileSSG(ByVal profileToAdd As DatabaseProductionProfile, _
    ByVal XLDataSheet As IWorksheet, ByVal xlWorkbook As IWorkbook, _
    ByVal RatesChart As IChart, ByVal CumsChart As IChart, ByVal PressureChart As IChart, ByVal GORChart As IChart, ByVal GasCompChart As IChart, _
    ByVal seriesCount As Integer)

        AddSingleProfileEntityDataToExcelSheetSSG(profileToAdd, XLDataSheet, xlWorkbook)
        Dim mySheetName As String = XLDataSheet.Name

        ' UpperBound is the profile's last zero-based period index and data starts on sheet row 6,
        ' so the last data row, counted from one, is UpperBound + 6. Example: 24 periods give
        ' UpperBound 23 and data rows 6 to 29.
        Dim profileLastIndex = profileToAdd.UpperBound + 6
        ' Series numbers start at 1, so a seriesCount of 0 yields the suffix _1 and a line weight
        ' of 1.
        Dim currentSeriesCount As Integer = seriesCount + 1

        If Not (RatesChart Is Nothing) Then
            AddEntityDataToRatesChartSSG(mySheetName, profileLastIndex, RatesChart, currentSeriesCount)
        End If
        If Not (CumsChart Is Nothing) Then
            AddEntityDataToCumsChartSSG(mySheetName, profileLastIndex, CumsChart, currentSeriesCount)
        End If
        If Not (PressureChart Is Nothing) Then
            AddEntityDataToPressureChartSSG(mySheetName, profileLastIndex, PressureChart, currentSeriesCount)
        End If
        If Not (GORChart Is Nothing) Then
            AddEntityDataToGORChartSSG(mySheetName, profileLastIndex, GORChart, currentSeriesCount)
        End If
        If Not (GasCompChart Is Nothing) Then
            AddEntityDataToGasCompChartSSG(mySheetName, profileLastIndex, GasCompChart, currentSeriesCount)
        End If

    End Sub

    ''' <summary>
    ''' Writes one profile onto the sheet in a fixed layout, using SpreadsheetGear's zero-based
    ''' Cells and Range indices. Run, database, entity name and export time go in A1:B4, column
    ''' headings in row 5 from column D, a units note in A6:A12, and one row per period from row 6,
    ''' with dates in column D and the variables in E onward.
    ''' </summary>
    Private Sub AddSingleProfileEntityDataToExcelSheetSSG(ByVal profileToAdd As DatabaseProductionProfile, _
    ByVal xlDataSheet As IWorksheet, ByVal xlWorkbook As IWorkbook)

        Dim myRangeToFill As IRange
        Dim ColumnHeadingsOnThisPage As Integer
        Dim labels(,) As String

        Dim mySheetName As String = xlDataSheet.Name
        ' profileLastIndex is the last data row counted from one, used in the A1-style address
        ' further down; maxColumnIndex below holds the same row counted from zero, UpperBound + 5.
        Dim profileLastIndex = profileToAdd.UpperBound + 6

        With xlDataSheet
            .Cells(0, 0).Value = "Run"
            .Cells(0, 1).Value = profileToAdd.ParentRun.LongName
            .Cells(1, 0).Value = "Database"
            .Cells(1, 1).Value = profileToAdd.ParentRun.Database.Address
            .Cells(2, 0).Value = "Name"
            .Cells(2, 1).Value = profileToAdd.EntityName
            .Cells(3, 0).Value = "Exported on"
            .Cells(3, 1).Value = Now.ToFUTUREStoredDateAndTimeFormat

            ' ColumnWidth on a single cell sets the width of its whole column, here A and B.
            .Cells(0, 0).ColumnWidth = 25
            .Cells(0, 1).ColumnWidth = 18

            If m_PlotOptions.UseMetric Then

                If m_PlotOptions.UseProducedNotTotalGas Then
                    'UNITS: METRIC
                    labels = New String(,) {{"Date", "Oil cum (sm3)", _
                      "Gas cum (ksm3)", _
                      "Water cum (sm3)", _
                      "Oil rate (sm3/day)", _
                      "Gas rate (ksm3/day)", _
                      "Water rate (sm3/day)", _
                      "GOR (sm3/sm3)", _
                      "Watercut", _
                      "Liquid rate (sm3/day)", _
                      "Active wells", "Operating days cum", _
                      "Lift gas cum (ksm3)", "Water inj cum (sm3)", "Gas inj cum (ksm3)", _
                      "Lift gas rate (ksm3/day)", "Water inj rate (sm3/day)", _
                      "Gas inj rate (ksm3/day)", _
                      "ReservoirOrInPressure (bars)", _
                      "OutPressure (bars)", _
                      "Flowing wells", "Producing wells", "Injecting wells", "Shut-in wells", "Abandoned wells", _
                      "Gas C1 (mole fraction)", "Gas C2 (mole fraction)", _
                      "Gas C3 (mole fraction)", "Gas C4 (mole fraction)", _
                      "Gas C5 (mole fraction)", "Gas C6 (mole fraction)", _
                      "Gas C7+ (mole fraction)", "Gas CO2 (mole fraction)", _
                      "Gas N2 (mole fraction)", "Gas H2S (ppm)", _
                      "Gas Specific gravity (relative to air)", "Oil surface density (kg/m3)", _
                      "Gas Other (mole fraction)"}}
                Else
                    'UNITS: METRIC
                    labels = New String(,) {{"Date", "Oil cum (sm3)", _
                      "Gas cum (ksm3)", _
                      "Water cum (sm3)", _
                      "Oil rate (sm3/day)", _
                      "Gas rate (ksm3/day)", _
                      "Water rate (sm3/day)", _
                      "GOR (sm3/sm3)", _
                      "Watercut", _
                      "Liquid rate (sm3/day)", _
                      "Active wells", "Operating days cum", _
                      "Lift gas cum (ksm3)", "Water inj cum (sm3)", "Gas inj cum (ksm3)", _
                      "Lift gas rate (ksm3/day)", "Water inj rate (sm3/day)", _
                      "Gas inj rate (ksm3/day)", _
                      "ReservoirOrInPressure (bars)", _
                      "OutPressure (bars)", _
                      "Flowing wells", "Producing wells", "Injecting wells", "Shut-in wells", "Abandoned wells", _
                      "Gas C1 (mole fraction)", "Gas C2 (mole fraction)", _
                      "Gas C3 (mole fraction)", "Gas C4 (mole fraction)", _
                      "Gas C5 (mole fraction)", "Gas C6 (mole fraction)", _
                      "Gas C7+ (mole fraction)", "Gas CO2 (mole fraction)", _
                      "Gas N2 (mole fraction)", "Gas H2S (ppm)", _
                      "Gas Specific gravity (relative to air)", "Oil surface density (kg/m3)", _
                      "Gas Other (mole fraction)"}}
                End If
                ' labels is a one-row 2-D array, so Length is its column count, 38. The heading
                ' row therefore spans zero-based columns 3 to 40.
                ColumnHeadingsOnThisPage = labels.Length
                ' labels has 38 entries, so the heading range runs from zero-based column 3 to 40
                ' in row index 4, which is sheet row 5; taking the width from labels.Length keeps
                ' the range and the array the same size.
                myRangeToFill = .Range(4, 3, 4, ColumnHeadingsOnThisPage + 2)
                FillRangeWithArray(myRangeToFill, False, labels, 0, 0)
                ' The note sits in column A from row 6 down, left of the date column, so it does
                ' not overlap the data.
                .Cells(5, 0).Value = "UNITS: METRIC"
                .Cells(6, 0).Value = "Liquid Cumulatives: sm3"
                .Cells(7, 0).Value = "Liquid Rates: sm3/day"
                .Cells(8, 0).Value = "Gas Cumulatives: ksm3"
                .Cells(9, 0).Value = "Gas Rates: ksm3/day"
                .Cells(10, 0).Value = "GOR : sm3/sm3"
                .Cells(11, 0).Value = "Pressure: Bars"

            Else

                If m_PlotOptions.UseProducedNotTotalGas Then
                    'UNITS: FIELD
                    labels = New String(,) {{"Date", "Oil cum (stb)", _
                                  "Produced Gas cum (kscf)", _
                                  "Water cum (stb)", _
                                  "Oil rate (stb/day)", _
                                  "Produced Gas rate (kscf/day)", _
                                  "Water rate (stb/day)", _
                                  "GOR (kscf/stb)", _
                                  "Watercut", _
                                  "Liquid rate (stb/day)", _
                                  "Active wells", "Operating days cum", _
                                  "Lift gas cum (kscf)", _
                                  "Water inj cum (stb)", "Gas inj cum (kscf)", _
                                  "Lift gas rate (kscf/day)", "Water inj rate (stb/day)", _
                                  "Gas inj rate (kscf/day)", _
                                  "ReservoirOrInPressure (psi)", _
                                  "OutPressure (psi)", _
                                  "Flowing wells", "Producing wells", "Injecting wells", "Shut-in wells", "Abandoned wells", _
                                  "Gas C1 (mole fraction)", "Gas C2 (mole fraction)", _
                                  "Gas C3 (mole fraction)", "Gas C4 (mole fraction)", _
                                  "Gas C5 (mole fraction)", "Gas C6 (mole fraction)", _
                                  "Gas C7+ (mole fraction)", "Gas CO2 (mole fraction)", _
                                  "Gas N2 (mole fraction)", "Gas H2S (ppm)", _
                                  "Gas Specific gravity (relative to air)", _
                                  "Oil surface density (deg API)", _
                                  "Gas Other (mole fraction)"}}
                Else
                    'UNITS: FIELD
                    labels = New String(,) {{"Date", "Oil cum (stb)", _
                                  "Total Gas cum (kscf)", _
                                  "Water cum (stb)", _
                                  "Oil rate (stb/day)", _
                                  "Total Gas rate (kscf/day)", _
                                  "Water rate (stb/day)", _
                                  "GOR (kscf/stb)", _
                                  "Watercut", _
                                  "Liquid rate (stb/day)", _
                                  "Active wells", "Operating days cum", _
                                  "Lift gas cum (kscf)", _
                                  "Water inj cum (stb)", "Gas inj cum (kscf)", _
                                  "Lift gas rate (kscf/day)", "Water inj rate (stb/day)", _
                                  "Gas inj rate (kscf/day)", _
                                  "ReservoirOrInPressure (psi)", _
                                  "OutPressure (psi)", _
                                  "Flowing wells", "Producing wells", "Injecting wells", "Shut-in wells", "Abandoned wells", _
                                  "Gas C1 (mole fraction)", "Gas C2 (mole fraction)", _
                                  "Gas C3 (mole fraction)", "Gas C4 (mole fraction)", _
                                  "Gas C5 (mole fraction)", "Gas C6 (mole fraction)", _
                                  "Gas C7+ (mole fraction)", "Gas CO2 (mole fraction)", _
                                  "Gas N2 (mole fraction)", "Gas H2S (ppm)", _
                                  "Gas Specific gravity (relative to air)", _
                                  "Oil surface density (deg API)", _
                                  "Gas Other (mole fraction)"}}
                End If
                ColumnHeadingsOnThisPage = labels.Length
                ' Same heading placement as the metric branch, from column D in sheet row 5.
                myRangeToFill = .Range(4, 3, 4, ColumnHeadingsOnThisPage + 2)
                FillRangeWithArray(myRangeToFill, False, labels, 0, 0)

                .Cells(5, 0).Value = "UNITS: FIELD"
                .Cells(6, 0).Value = "Liquid Cumulatives: stb"
                .Cells(7, 0).Value = "Liquid Rates: stb/day"
                .Cells(8, 0).Value = "Gas Cumulatives: kscf"
                .Cells(9, 0).Value = "Gas Rates: kscf/day"
                .Cells(10, 0).Value = "GOR : kscf/stb"
                .Cells(11, 0).Value = "Pressure: psi"
            End If

            ' Dates are shown as day, short month name and two-digit year on rows D6 to the last
            ' data row.
            xlDataSheet.Range("D6:D" & profileLastIndex.ToString).NumberFormat = "d-mmm-yy"

            Dim maxColumnIndex As Integer
            ' Each variable is written as a column range from row index 5 down to this row, which
            ' is UpperBound + 1 cells, one per period.
            maxColumnIndex = 5 + profileToAdd.UpperBound
            If m_PlotOptions.UseMetric Then
                ' The metric and field branches fill the same columns in the same order and differ
                ' only in the getters: metric uses the _Metric variants and passes True to
                ' GetArray and the pressure methods, field uses the plain cumulative and rate
                ' getters, False to GetArray, and the pressure properties.
                myRangeToFill = .Range(5, 3, maxColumnIndex, 3)
                FillRangeWithArray_1_DimDates(myRangeToFill, True, profileToAdd.DatesArray)
                .Cells(5, 3).ColumnWidth = 10

                myRangeToFill = .Range(5, 4, maxColumnIndex, 4)
                ' Column E holds cumulative oil, F cumulative gas, produced or total as the option
                ' says, and G cumulative water; H to J follow with oil, gas and water rates per
                ' calendar day.
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Oil.GetArray_Cumulative_Metric())

                If m_PlotOptions.UseProducedNotTotalGas Then
                    myRangeToFill = .Range(5, 5, maxColumnIndex, 5)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ProdGas.GetArray_Cumulative_Metric())
                Else
                    myRangeToFill = .Range(5, 5, maxColumnIndex, 5)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.TotalGas.GetArray_Cumulative_Metric())
                End If

                myRangeToFill = .Range(5, 6, maxColumnIndex, 6)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Water.GetArray_Cumulative_Metric())

                myRangeToFill = .Range(5, 7, maxColumnIndex, 7)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Oil.GetArray_RatePerCalendarDay_Metric(False))

                If m_PlotOptions.UseProducedNotTotalGas Then
                    myRangeToFill = .Range(5, 8, maxColumnIndex, 8)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ProdGas.GetArray_RatePerCalendarDay_Metric(False))
                Else
                    myRangeToFill = .Range(5, 8, maxColumnIndex, 8)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.TotalGas.GetArray_RatePerCalendarDay_Metric(False))
                End If

                myRangeToFill = .Range(5, 9, maxColumnIndex, 9)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Water.GetArray_RatePerCalendarDay_Metric(False))

                myRangeToFill = .Range(5, 10, maxColumnIndex, 10)
                ' Column K holds GOR and L watercut; both branches pass 1 and Double.NaN to
                ' GetArray, and only the first argument differs.
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.PGOR.GetArray(True, 1, Double.NaN))

                myRangeToFill = .Range(5, 11, maxColumnIndex, 11)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.BSW.GetArray(True, 1, Double.NaN))

                myRangeToFill = .Range(5, 12, maxColumnIndex, 12)
                ' Column M holds the liquid rate, N active wells and O cumulative operating days;
                ' the last two are written the same way in both unit systems.
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Liquid.GetArray_RatePerCalendarDay_Metric(False))

                myRangeToFill = .Range(5, 13, maxColumnIndex, 13)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ActiveWells)

                myRangeToFill = .Range(5, 14, maxColumnIndex, 14)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.CumulativeOperatingDays)

                myRangeToFill = .Range(5, 15, maxColumnIndex, 15)
                ' Columns P to R hold cumulative lift gas, injection water and injection gas, and
                ' S to U their rates. The chart methods read these columns by position, so the
                ' order here has to match theirs.
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.LiftGas.GetArray_Cumulative_Metric())

                myRangeToFill = .Range(5, 16, maxColumnIndex, 16)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionWater.GetArray_Cumulative_Metric())

                myRangeToFill = .Range(5, 17, maxColumnIndex, 17)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionGas.GetArray_Cumulative_Metric())

                myRangeToFill = .Range(5, 18, maxColumnIndex, 18)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.LiftGas.GetArray_RatePerCalendarDay_Metric(False))

                myRangeToFill = .Range(5, 19, maxColumnIndex, 19)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionWater.GetArray_RatePerCalendarDay_Metric(False))

                myRangeToFill = .Range(5, 20, maxColumnIndex, 20)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionGas.GetArray_RatePerCalendarDay_Metric(False))

                myRangeToFill = .Range(5, 21, maxColumnIndex, 21)
                ' Columns V and W hold inlet or reservoir pressure and outlet pressure, which
                ' AddEntityDataToPressureChartSSG reads.
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.GetReservoirOrInPressureArray(True))

                myRangeToFill = .Range(5, 22, maxColumnIndex, 22)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.GetOutPressureArray(True))

            Else

                myRangeToFill = .Range(5, 3, maxColumnIndex, 3)
                FillRangeWithArray_1_DimDates(myRangeToFill, True, profileToAdd.DatesArray)
                .Cells(5, 3).ColumnWidth = 10

                myRangeToFill = .Range(5, 4, maxColumnIndex, 4)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Oil.GetCumArray(False))

                If m_PlotOptions.UseProducedNotTotalGas Then
                    myRangeToFill = .Range(5, 5, maxColumnIndex, 5)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ProdGas.GetCumArray(False))
                Else
                    myRangeToFill = .Range(5, 5, maxColumnIndex, 5)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.TotalGas.GetCumArray(False))
                End If

                myRangeToFill = .Range(5, 6, maxColumnIndex, 6)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Water.GetCumArray(False))

                myRangeToFill = .Range(5, 7, maxColumnIndex, 7)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Oil.GetArray_RatePerCalendarDay(False))

                If m_PlotOptions.UseProducedNotTotalGas Then
                    myRangeToFill = .Range(5, 8, maxColumnIndex, 8)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ProdGas.GetArray_RatePerCalendarDay(False))
                Else
                    myRangeToFill = .Range(5, 8, maxColumnIndex, 8)
                    FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.TotalGas.GetArray_RatePerCalendarDay(False))
                End If

                myRangeToFill = .Range(5, 9, maxColumnIndex, 9)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Water.GetArray_RatePerCalendarDay(False))

                myRangeToFill = .Range(5, 10, maxColumnIndex, 10)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.PGOR.GetArray(False, 1, Double.NaN))

                myRangeToFill = .Range(5, 11, maxColumnIndex, 11)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.BSW.GetArray(False, 1, Double.NaN))

                myRangeToFill = .Range(5, 12, maxColumnIndex, 12)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.Liquid.GetArray_RatePerCalendarDay(False))

                myRangeToFill = .Range(5, 13, maxColumnIndex, 13)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ActiveWells)

                myRangeToFill = .Range(5, 14, maxColumnIndex, 14)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.CumulativeOperatingDays)

                myRangeToFill = .Range(5, 15, maxColumnIndex, 15)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.LiftGas.GetCumArray(False))

                myRangeToFill = .Range(5, 16, maxColumnIndex, 16)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionWater.GetCumArray(False))

                myRangeToFill = .Range(5, 17, maxColumnIndex, 17)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionGas.GetCumArray(False))

                myRangeToFill = .Range(5, 18, maxColumnIndex, 18)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.LiftGas.GetArray_RatePerCalendarDay(False))

                myRangeToFill = .Range(5, 19, maxColumnIndex, 19)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionWater.GetArray_RatePerCalendarDay(False))

                myRangeToFill = .Range(5, 20, maxColumnIndex, 20)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectionGas.GetArray_RatePerCalendarDay(False))

                myRangeToFill = .Range(5, 21, maxColumnIndex, 21)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ReservoirOrInPressure)

                myRangeToFill = .Range(5, 22, maxColumnIndex, 22)
                FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.OutPressure)

            End If

            ' Well counts fill columns X to AB and are written the same way in both unit systems.
            myRangeToFill = .Range(5, 23, maxColumnIndex, 23)
            FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.FlowingWells)
            myRangeToFill = .Range(5, 24, maxColumnIndex, 24)
            FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ProducingWells)
            myRangeToFill = .Range(5, 25, maxColumnIndex, 25)
            FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.InjectingWells)
            myRangeToFill = .Range(5, 26, maxColumnIndex, 26)
            FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.ShutInWells)
            myRangeToFill = .Range(5, 27, maxColumnIndex, 27)
            FillRangeWithArray_1_DimDouble(myRangeToFill, True, profileToAdd.AbandonedWells)

        End With

    End Sub

    ''' <summary>
    ''' Adds one series per ticked product to the rates chart, every series taking its dates from
    ''' column 4, which is D, over rows 6 to lastDataRow. lastDataRow is the row also used in the D6
    ''' address above, so the indices here count from one: column 8 is H, where the oil rate was
    ''' written.
    ''' </summary>
    Private Sub AddEntityDataToRatesChartSSG(ByVal dataSheetName As String, _
    ByVal lastDataRow As Integer, ByVal chartToAddTo As IChart, ByVal seriesIndex As Integer)
        Dim seriesName As String
        Dim columnIndex As Integer
        Dim seriesColour As System.Drawing.Color
        Dim lineThickness As Integer

        Dim gasColor, liquidColor As System.Drawing.Color
        ' UseOilGreen swaps the liquid and gas colours; water, lift gas and injection series keep
        ' fixed colours.
        If m_PlotOptions.UseOilGreen Then
            gasColor = System.Drawing.Color.Red
            liquidColor = System.Drawing.Color.Green
        Else
            gasColor = System.Drawing.Color.Green
            liquidColor = System.Drawing.Color.Red
        End If

        ' The loop visits 0 to 5 in order, so series are added as oil, gas, water, lift gas, gas
        ' injection (case 4) and water injection (case 5), whatever order the Case labels appear
        ' in. A columnIndex left at 0 means the product is not ticked and nothing is added.
        For i = 0 To 5
            columnIndex = 0
            Select Case i
                Case 0
                    If m_PlotOptions.Oil Then
                        seriesName = "Oil Rate_" & seriesIndex
                        seriesColour = liquidColor
                        columnIndex = 8
                    End If
                Case 1
                    If m_PlotOptions.Gas Then
                        If m_PlotOptions.UseProducedNotTotalGas Then
                            seriesName = "Produced Gas Rate_" & seriesIndex
                        Else
                            seriesName = "Total Gas Rate_" & seriesIndex
                        End If
                        columnIndex = 9
                        seriesColour = gasColor
                    End If
                Case 2
                    If m_PlotOptions.Water Then
                        seriesName = "Water Rate_" & seriesIndex
                        seriesColour = System.Drawing.Color.Blue
                        columnIndex = 10
                    End If
                Case 3
                    If m_PlotOptions.LiftGas Then
                        seriesName = "Lift Gas Rate_" & seriesIndex
                        seriesColour = System.Drawing.Color.Yellow
                        columnIndex = 19
                    End If
                Case 5
                    If m_PlotOptions.InjectionWater Then
                        seriesName = "Water Injection Rate_" & seriesIndex
                        seriesColour = System.Drawing.Color.Magenta
                        columnIndex = 20
                    End If
                Case 4
                    If m_PlotOptions.InjectionGas Then
                        seriesName = "Gas Injection Rate_" & seriesIndex
                        seriesColour = System.Drawing.Color.Aqua
                        columnIndex = 21
                    End If
            End Select
            If columnIndex > 0 Then
                ' Widths cycle 1, 2, 3, 4 with the series number so that profiles of the same
                ' product can be told apart: series 5 gets 5 Mod 4 = 1, and series 8 gets 0, which
                ' is mapped to 4.
                lineThickness = seriesIndex Mod 4
                If lineThickness = 0 Then lineThickness = 4
                AddNewSeriesToSingleProfileSSG(chartToAddTo, seriesName, _
                    dataSheetName, 6, lastDataRow, 4, columnIndex, seriesColour, lineThickness)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Same scheme as the rates chart, but reading the cumulative columns: E oil (5), F gas (6), G
    ''' water (7), P lift gas (16), R gas injection (18) and Q water injection (17).
    ''' </summary>
    Private Sub AddEntityDataToCumsChartSSG(ByVal dataSheetName As String, _
    ByVal lastDataRow As Integer, ByVal chartToAddTo As IChart, ByVal seriesIndex As Integer)
        Dim seriesName As String
        Dim columnIndex As Integer
        Dim seriesColour As System.Drawing.Color
        Dim lineThickness As Integer

        Dim gasColor, liquidColor As System.Drawing.Color
        If m_PlotOptions.UseOilGreen Then
            gasColor = System.Drawing.Color.Red
            liquidColor = System.Drawing.Color.Green
        Else
            gasColor = System.Drawing.Color.Green
            liquidColor = System.Drawing.Color.Red
        End If

        For i = 0 To 5
            columnIndex = 0
            Select Case i
                Case 0
                    If m_PlotOptions.Oil Then
                        seriesName = "Cumulative Oil_" & seriesIndex
                        seriesColour = liquidColor
                        columnIndex = 5
                    End If
                Case 1
                    If m_PlotOptions.Gas Then
                        If m_PlotOptions.UseProducedNotTotalGas Then
                            seriesName = "Cumulative Produced Gas_" & seriesIndex
                        Else
                            seriesName = "Cumulative Total Gas_" & seriesIndex
                        End If
                        columnIndex = 6
                        seriesColour = gasColor
                    End If
                Case 2
                    If m_PlotOptions.Water Then
                        seriesName = "Cumulative Water_" & seriesIndex
                        seriesColour = System.Drawing.Color.Blue
                        columnIndex = 7
                    End If
                Case 3
                    If m_PlotOptions.LiftGas Then
                        seriesName = "Cumulative Lift Gas_" & seriesIndex
                        seriesColour = System.Drawing.Color.Yellow
                        columnIndex = 16
                    End If
                Case 5
                    If m_PlotOptions.InjectionWater Then
                        seriesName = "Cumulative Water Injection_" & seriesIndex
                        seriesColour = System.Drawing.Color.Magenta
                        columnIndex = 17
                    End If
                Case 4
                    If m_PlotOptions.InjectionGas Then
                        seriesName = "Cumulative Gas Injection_" & seriesIndex
                        seriesColour = System.Drawing.Color.Aqua
                        columnIndex = 18
                    End If
            End Select
            If columnIndex > 0 Then
                lineThickness = seriesIndex Mod 4
                If lineThickness = 0 Then lineThickness = 4
                AddNewSeriesToSingleProfileSSG(chartToAddTo, seriesName, _
                    dataSheetName, 6, lastDataRow, 4, columnIndex, seriesColour, lineThickness)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' When Pressure is ticked, both inlet and outlet pressure are added, from columns V (22) and W
    ''' (23), with the same width cycle as the other charts.
    ''' </summary>
    Private Sub AddEntityDataToPressureChartSSG(ByVal dataSheetName As String, _
    ByVal lastDataRow As Integer, ByVal chartToAddTo As IChart, ByVal seriesIndex As Integer)

        Dim seriesName As String
        Dim columnIndex As Integer
        Dim seriesColour As System.Drawing.Color
        Dim lineThickness As Integer

        For i = 1 To 2
            columnIndex = 0
            Select Case i
                Case 1
                    If m_PlotOptions.Pressure Then
                        seriesName = "Inlet Pressure_" & seriesIndex
                        seriesColour = System.Drawing.Color.Yellow
                        columnIndex = 22
                    End If
                Case 2
                    If m_PlotOptions.Pressure Then
                        seriesName = "Outlet Pressure_" & seriesIndex
                        seriesColour = System.Drawing.Color.Aqua
                        columnIndex = 23
                    End If
            End Select
            If columnIndex > 0 Then
                lineThickness = seriesIndex Mod 4
                If lineThickness = 0 Then lineThickness = 4
                AddNewSeriesToSingleProfileSSG(chartToAddTo, seriesName, dataSheetName, 6, lastDataRow, 4, columnIndex, seriesColour, lineThickness)
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Reads GOR from column K (11) and watercut from column L (12); either can be added alone,
    ''' since the shared chart is created when either option is ticked.
    ''' </summary>
    Private Sub AddEntityDataToGORChartSSG(ByVal dataSheetName As String, _
    ByVal lastDataRow As Integer, ByVal chartToAddTo As IChart, ByVal seriesIndex As Integer)
        Dim seriesName As String
        Dim columnIndex As Integer
        Dim seriesColour As System.Drawing.Color
        Dim lineThickness As Integer

        For i = 1 To 2
            columnIndex = 0
            Select Case i
                Case 1
                    If m_PlotOptions.GOR Then
                        seriesName = "GOR_" & seriesIndex
                        seriesColour = System.Drawing.Color.Aqua
                        columnIndex = 11
                    End If
                Case 2
                    If m_PlotOptions.BSW Then
                        seriesName = "WaterCut" & seriesIndex
                        seriesColour = System.Drawing.Color.Magenta
                        columnIndex = 12
                    End If
            End Select
            If columnIndex > 0 Then
                lineThickness = seriesIndex Mod 4
                If lineThickness = 0 Then lineThickness = 4
                AddNewSeriesToSingleProfileSSG(chartToAddTo, seriesName, _
                    dataSheetName, 6, lastDataRow, 4, columnIndex, seriesColour, lineThickness)
            End If
        Next i
    End Sub

    Private Sub AddEntityDataToGasCompChartSSG(ByVal dataSheetName As String, _
   ByVal lastDataRow As Integer, ByVal chartToAddTo As IChart, ByVal seriesIndex As Integer)
        Dim seriesName As String
        Dim columnIndex As Integer
        Dim seriesColour As System.Drawing.Color
        Dim lineThickness As Integer

        For i = 1 To 2
            columnIndex = 0
            If columnIndex > 0 Then
                lineThickness = seriesIndex Mod 4
                If lineThickness = 0 Then lineThickness = 4
                AddNewSeriesToSingleProfileSSG(chartToAddTo, seriesName, _
                    dataSheetName, 6, lastDataRow, 4, columnIndex, seriesColour, lineThickness)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Adds one line series: the X values are the date column and the Y values one variable column
    ''' over the same rows, both taken from the sheet named sourceSheetName. The colour is converted
    ''' with GetSpreadsheetGearColor and markers are turned off so that just the line is drawn.
    ''' </summary>
    Private Sub AddNewSeriesToSingleProfileSSG(ByVal parentChart As IChart, _
        ByVal seriesName As String, ByVal sourceSheetName As String, _
        ByVal firstRowIndex As Integer, ByVal lastRowIndex As Integer, _
        ByVal x_ColumnIndex As Integer, ByVal y_ColumnIndex As Integer, _
        ByVal colorIndex As System.Drawing.Color, ByVal lineThickness As Integer)

        Dim myRange1, myRange2 As IRange
        Dim mySheet As IWorksheet
        Dim mySeries As ISeries

        mySeries = parentChart.SeriesCollection.Add()
        ' The sheet is looked up by name through the chart's own workbook, so the data sheet has
        ' to be in the same workbook as the chart.
        mySheet = parentChart.Sheet.Workbook.Worksheets(sourceSheetName)

        ' This adds the variable name to the chart legend.
        mySeries.Name = seriesName
        myRange1 = GetRangeSSG(mySheet, firstRowIndex, x_ColumnIndex, lastRowIndex, x_ColumnIndex)
        mySeries.XValues = myRange1

        myRange2 = GetRangeSSG(mySheet, firstRowIndex, y_ColumnIndex, lastRowIndex, y_ColumnIndex)
        mySeries.Values = myRange2
        ' Every series is drawn lineThickness points wide.
        mySeries.Format.Line.Weight = lineThickness
        mySeries.Format.Line.ForeColor.RGB = GetSpreadsheetGearColor(colorIndex)
        mySeries.MarkerStyle = MarkerStyle.None

    End Sub

    ''' <summary>
    ''' Stacked export: each profile run of DBRun gets its own data sheet and its own stacked-area
    ''' charts, one chart per ticked variable with one band per selected entity. It reads
    ''' m_PlotOptions and the first list's selection, so ReadPlotOptions has to run before it.
    ''' </summary>
    Public Sub CreateStackedProfilesSSG(ByVal DBRun As DatabaseRun, _
           ByVal xWorkbook As IWorkbook)

        Dim myProdProfileRun As DatabaseRun

        For Each myProdProfileRun In DBRun.GetProfileRuns

            AddStackedProfileToExcelFileSSG(myProdProfileRun, xWorkbook)

        Next myProdProfileRun

    End Sub

    ''' <summary>
    ''' Writes the stacked data sheet for one run and returns the last data row counted from one, or
    ''' 0 when no selected entity had data. Each entity gets a block of twelve columns starting at
    ''' E: row 5 repeats the entity name across the block, row 6 names the twelve variables, and
    ''' rows 7 to the last row hold values. A single date column in D serves all blocks.
    ''' </summary>
    Private Function AddStackedDataToExcelFileSSG(ByVal DBRun As DatabaseRun, _
    ByVal xlDataSheet As IWorksheet) As Integer

        Dim myEntities As StringCollection

        Dim i As Integer 'Data index increment
        Dim j As Integer 'Entity index increment
        Dim entitiesCount As Integer
        Dim currentMonthIndex As Integer
        Dim entityName As String
        Dim currentProfile As DatabaseProductionProfile
        Dim lastRow As Integer
        Dim ColumnHeadings() As String
        Dim ColumnIndex As Integer
        Dim liquidUnitString, gasUnitString As String
        Dim currentToBeFilledRange As IRange

        ' The first list's selection drives every profile run, so all stacked sheets of one export
        ' share the same block layout.
        myEntities = EvvezoListTable1.GetSelectedEntities
        entitiesCount = myEntities.Count

        ColumnHeadings = New String() {"Run", DBRun.LongName}
        With xlDataSheet
            If m_PlotOptions.UseMetric Then
                liquidUnitString = "sm³"
                gasUnitString = "ksm³"
            Else
                liquidUnitString = "stb"
                gasUnitString = "kscf"
            End If
            ColumnHeadings =
            New String() {"UNITS: " & If(m_PlotOptions.UseMetric, "METRIC", "FIELD"),
                          "Liquid Cumulatives [" & liquidUnitString & "]", _
                          "Liquid Rates [" & liquidUnitString & "/day]", _
                          "Gas Cumulatives [" & gasUnitString & "]", _
                          "Gas Rates [" & gasUnitString & "/day]"}

            ' The units note sits in A7:A11, left of the date column and the blocks, with the
            ' first cell naming the unit system.
            .Cells("A7").Value = ColumnHeadings(0)
            .Cells("A8").Value = ColumnHeadings(1)
            .Cells("A9").Value = ColumnHeadings(2)
            .Cells("A10").Value = ColumnHeadings(3)
            .Cells("A11").Value = ColumnHeadings(4)

        End With

        ' Zero means no dates have been written yet; it is also the value returned when no entity
        ' has data.
        lastRow = 0

        For j = 0 To entitiesCount - 1

            entityName = myEntities(j)
            ' Example: entity 0 uses E to P (5 to 16), entity 1 uses Q to AB (17 to 28), and
            ' entity 2 starts at AC (29).
            ColumnIndex = 5 + 12 * j 'Starting from E

            currentToBeFilledRange = GetRangeSSG(xlDataSheet, 5, ColumnIndex + 0, 5, ColumnIndex + 11)
            ReDim ColumnHeadings(currentToBeFilledRange.ColumnCount)
            For i = 0 To currentToBeFilledRange.ColumnCount - 1
                currentToBeFilledRange.Item(0, i).Value = entityName
                ColumnHeadings(i) = entityName
            Next i

            ' This heading order is the variable order used throughout the stacked path: the fill
            ' loops below, GetStackedChartVarNameSSG, GetStackedChartAxisTitleSSG and the varIndex
            ' column offset in AddStackedProfileToExcelFileSSG.
            ColumnHeadings =
            New String() {"Cumulative Oil", "Cumulative Total Gas",
                           "Cumulative Water", "Cumulative Lift Gas",
                           "Cumulative Injection Gas", "Cumulative Injection Water",
                           "Oil Rate", "Gas Rate", "Water Rate",
                           "Gas Lift Rate", "Gas Injection Rate",
                           "Water Injection Rate"}
            ' Only the cumulative gas heading changes with the produced-gas option; the rate
            ' heading reads Gas Rate in both cases, while the values in both gas columns follow
            ' the option.
            If m_PlotOptions.UseProducedNotTotalGas Then
                ColumnHeadings(1) = "Cumulative Produced Gas"
            End If

            currentToBeFilledRange = GetRangeSSG(xlDataSheet, 6, ColumnIndex, 6, ColumnIndex + 11)
            For i = 0 To currentToBeFilledRange.ColumnCount - 1
                currentToBeFilledRange.Item(0, i).Value = ColumnHeadings(i)
            Next i

            currentProfile = FUTUREApplication.Instance.GetDatabaseProfile(DBRun, entityName, True)

            ' Write DatesArray only once
            If lastRow = 0 AndAlso Not currentProfile.NoDataFound Then
                ' The date column comes from the first entity that has data, and lastRow = 7 +
                ' UpperBound is its last row; every later entity is written over the same rows 7
                ' to lastRow. Example: 120 periods give UpperBound 119 and rows 7 to 126.
                lastRow = 7 + currentProfile.UpperBound

                xlDataSheet.Range("D6").Value = "Date"
                ' Dates here show day, two-digit month and two-digit year, unlike the month name
                ' used on the line-plot data sheet.
                xlDataSheet.Range("D7:D" & lastRow).NumberFormat = "d-mm-yy"
                currentToBeFilledRange = GetRangeSSG(xlDataSheet, 7, 4, lastRow, 4)
                For i = 0 To currentToBeFilledRange.RowCount - 1
                    currentToBeFilledRange.Item(i, 0).Value = currentProfile.Dates(i)
                Next i
            End If

            ' An entity without data keeps its two heading rows with no values under them, and
            ' AddStackedProfileToExcelFileSSG still gives it a series.
            If Not currentProfile.NoDataFound Then
                Dim anOBJ As Object

                If m_PlotOptions.UseMetric Then
                    ' The outer loop walks the twelve columns of the block in heading order; the
                    ' inner loop fills one cell per period with the profile's metric value at that
                    ' index.
                    For currentMonthIndex = 0 To 11 Step 1
                        currentToBeFilledRange = GetRangeSSG(xlDataSheet, 7, _
                                  ColumnIndex + currentMonthIndex, lastRow, _
                                  ColumnIndex + currentMonthIndex)
                        For i = 0 To currentToBeFilledRange.RowCount - 1
                            Select Case currentMonthIndex
                                Case 0
                                    anOBJ = currentProfile.Oil.Cumulative_Metric(i)
                                Case 1
                                    If m_PlotOptions.UseProducedNotTotalGas Then
                                        anOBJ = currentProfile.ProdGas.Cumulative_Metric(i)
                                    Else
                                        anOBJ = currentProfile.TotalGas.Cumulative_Metric(i)
                                    End If
                                Case 2
                                    anOBJ = currentProfile.Water.Cumulative_Metric(i)
                                Case 3
                                    anOBJ = currentProfile.LiftGas.Cumulative_Metric(i)
                                Case 4
                                    anOBJ = currentProfile.InjectionGas.Cumulative_Metric(i)
                                Case 5
                                    anOBJ = currentProfile.InjectionWater.Cumulative_Metric(i)
                                Case 6
                                    anOBJ = currentProfile.Oil.RatePerCalendarDay_Metric(i)
                                Case 7
                                    If m_PlotOptions.UseProducedNotTotalGas Then
                                        anOBJ = currentProfile.ProdGas.RatePerCalendarDay_Metric(i)
                                    Else
                                        anOBJ = currentProfile.TotalGas.RatePerCalendarDay_Metric(i)
                                    End If
                                Case 8
                                    anOBJ = currentProfile.Water.RatePerCalendarDay_Metric(i)
                                Case 9
                                    anOBJ = currentProfile.LiftGas.RatePerCalendarDay_Metric(i)
                                Case 10
                                    anOBJ = currentProfile.InjectionGas.RatePerCalendarDay_Metric(i)
                                Case 11
                                    anOBJ = currentProfile.InjectionWater.RatePerCalendarDay_Metric(i)
                            End Select
                            currentToBeFilledRange.Item(i, 0).Value = anOBJ
                        Next i
                    Next currentMonthIndex
                Else

                    ' Field branch: same columns and order, using Cumulative and
                    ' RatePerCalendarDay in place of the _Metric variants.
                    For currentMonthIndex = 0 To 11 Step 1
                        currentToBeFilledRange = GetRangeSSG(xlDataSheet, 7, _
                          ColumnIndex + currentMonthIndex, lastRow, _
                          ColumnIndex + currentMonthIndex)
                        For i = 0 To currentToBeFilledRange.RowCount - 1
                            Select Case currentMonthIndex
                                Case 0
                                    anOBJ = currentProfile.Oil.Cumulative(i)
                                Case 1
                                    If m_PlotOptions.UseProducedNotTotalGas Then
                                        anOBJ = currentProfile.ProdGas.Cumulative(i)
                                    Else
                                        anOBJ = currentProfile.TotalGas.Cumulative(i)
                                    End If
                                Case 2
                                    anOBJ = currentProfile.Water.Cumulative(i)
                                Case 3
                                    anOBJ = currentProfile.LiftGas.Cumulative(i)
                                Case 4
                                    anOBJ = currentProfile.InjectionGas.Cumulative(i)
                                Case 5
                                    anOBJ = currentProfile.InjectionWater.Cumulative(i)
                                Case 6
                                    anOBJ = currentProfile.Oil.RatePerCalendarDay(i)
                                Case 7
                                    If m_PlotOptions.UseProducedNotTotalGas Then
                                        anOBJ = currentProfile.ProdGas.RatePerCalendarDay(i)
                                    Else
                                        anOBJ = currentProfile.TotalGas.RatePerCalendarDay(i)
                                    End If
                                Case 8
                                    anOBJ = currentProfile.Water.RatePerCalendarDay(i)
                                Case 9
                                    anOBJ = currentProfile.LiftGas.RatePerCalendarDay(i)
                                Case 10
                                    anOBJ = currentProfile.InjectionGas.RatePerCalendarDay(i)
                                Case 11
                                    anOBJ = currentProfile.InjectionWater.RatePerCalendarDay(i)
                            End Select
                            currentToBeFilledRange.Item(i, 0).Value = anOBJ
                        Next i
                    Next currentMonthIndex
                End If
            End If

        Next j

        Return lastRow

    End Function

    ''' <summary>
    ''' Finds or creates the sheet for one profile run, named after the run converted for Excel,
    ''' fills it through AddStackedDataToExcelFileSSG and, when data was written, builds a
    ''' stacked-area chart for each ticked variable. A variable counts as ticked when its product
    ''' box is set together with Cumulatives for indices 0 to 5, or with Rates for indices 6 to 11.
    ''' </summary>
    Private Sub AddStackedProfileToExcelFileSSG(ByVal DBRun As DatabaseRun, ByVal xWorkbook As IWorkbook)
        Dim entitiesCount As Integer
        Dim LastDataRow As Integer
        Dim currentProfileSheet As IWorksheet
        Dim stackedSheetName As String

        entitiesCount = EvvezoListTable1.GetSelectedEntities.Count
        stackedSheetName = FUTUREApplication.Instance.ConvertNameToExcelSpecification(DBRun.Name)
        currentProfileSheet = FindOrCreateExcelSheetSSG(xWorkbook, stackedSheetName, True)
        LastDataRow = AddStackedDataToExcelFileSSG(DBRun, currentProfileSheet)
        ' With no data row there is nothing to chart, so this run gets a data sheet but no charts.
        If LastDataRow > 0 Then
            Dim chartName, YAxisTitle As String
            Dim dateRange As IRange
            Dim currentChart As IChart
            Dim currentColumnIndex As Integer

            For varIndex = 0 To 11
                With m_PlotOptions
                    Select Case varIndex
                        Case 0
                            ' Continue For moves to the next variable, so an unticked variable
                            ' gets no chart at all.
                            If Not .Cumulatives Or Not .Oil Then Continue For
                        Case 1
                            If Not .Cumulatives Or Not .Gas Then Continue For
                        Case 2
                            If Not .Cumulatives Or Not .Water Then Continue For
                        Case 3
                            If Not .Cumulatives Or Not .LiftGas Then Continue For
                        Case 4
                            If Not .Cumulatives Or Not .InjectionGas Then Continue For
                        Case 5
                            If Not .Cumulatives Or Not .InjectionWater Then Continue For
                        Case 6
                            If Not .Rates Or Not .Oil Then Continue For
                        Case 7
                            If Not .Rates Or Not .Gas Then Continue For
                        Case 8
                            If Not .Rates Or Not .Water Then Continue For
                        Case 9
                            If Not .Rates Or Not .LiftGas Then Continue For
                        Case 10
                            If Not .Rates Or Not .InjectionGas Then Continue For
                        Case 11
                            If Not .Rates Or Not .InjectionWater Then Continue For
                    End Select
                    ' The chart name joins the variable name, an underscore and the run name, then
                    ' converts the result for Excel. Example: index 7 with produced gas gives
                    ' ProdGas_Rate_ followed by the run name before conversion.
                    chartName = FUTUREApplication.Instance.ConvertNameToExcelSpecification(GetStackedChartVarNameSSG(varIndex, .UseProducedNotTotalGas) & "_" & DBRun.Name)
                    YAxisTitle = GetStackedChartAxisTitleSSG(varIndex, .UseProducedNotTotalGas, .UseMetric)

                    currentChart = FindOrCreateExcelChartSSG(xWorkbook, chartName, False)
                    With currentChart
                        .ChartType = ChartType.AreaStacked
                        .ChartArea.Format.Fill.BackColor.RGB = GetSpreadsheetGearColor(System.Drawing.Color.Gray)
                        .HasTitle = True
                        ' Every stacked chart is titled with the run chosen in the dialog, not
                        ' with the profile run it shows.
                        .ChartTitle.Text = RunSelectedTextBox.Text

                        With .Axes(AxisType.Category)
                            .HasMajorGridlines = True
                            .BaseUnit = TimeUnit.Months
                            ' With a monthly base unit, a label every twelfth month gives one
                            ' label per year, turned vertical.
                            .TickLabelSpacing = 12
                            .TickLabels.NumberFormat = "dd-mm-yyyy"
                            .TickLabels.Orientation = 90
                        End With
                        With .Axes(AxisType.Value)
                            .HasTitle = True
                            .AxisTitle.Text = YAxisTitle
                        End With

                        ' One series per selected entity, in list order, so the bands stack in
                        ' that order.
                        For i = 0 To entitiesCount - 1
                            currentColumnIndex = 5 + 12 * i
                            With .SeriesCollection.Add()

                                dateRange = GetRangeSSG(currentProfileSheet, 5, currentColumnIndex + 0, 5, currentColumnIndex + 11)
                                ' The series name is the entity name stored in the first cell of
                                ' row 5 of the entity's block.
                                .Name = dateRange.Item(0, 0).Value.ToString

                                dateRange = GetRangeSSG(currentProfileSheet, 7, 4, LastDataRow, 4)
                                .XValues = dateRange
                                ' The Y column is the block start plus varIndex, matching the
                                ' heading order. Example: entity 1 and gas rate (7) give 5 + 12 +
                                ' 7 = 24, column X.
                                dateRange = GetRangeSSG(currentProfileSheet, 7, currentColumnIndex + varIndex, LastDataRow, currentColumnIndex + varIndex)
                                .Values = dateRange
                            End With
                        Next

                    End With

                End With

            Next

        End If
        currentProfileSheet = Nothing

    End Sub

    ''' <summary>
    ''' Short variable names used to build the stacked chart names, indexed like the twelve
    ''' headings; an index outside 0 to 11 assigns nothing, so the result is Nothing.
    ''' </summary>
    Private Function GetStackedChartVarNameSSG(ByVal varIndex As Integer, ByVal useProducedGas As Boolean) As String
        Select Case varIndex
            Case 0
                GetStackedChartVarNameSSG = "Cum_Oil"
            Case 1
                If Not useProducedGas Then
                    GetStackedChartVarNameSSG = "Cum_TotalGas"
                Else
                    GetStackedChartVarNameSSG = "Cum_ProdGas"
                End If
            Case 2
                GetStackedChartVarNameSSG = "Cum_Water"
            Case 3
                GetStackedChartVarNameSSG = "Cum_LiftGas"
            Case 4
                GetStackedChartVarNameSSG = "Cum_InjGas"
            Case 5
                GetStackedChartVarNameSSG = "Cum_InjWater"
            Case 6
                GetStackedChartVarNameSSG = "Oil_Rate"
            Case 7
                If Not useProducedGas Then
                    GetStackedChartVarNameSSG = "TotalGas_Rate"
                Else
                    GetStackedChartVarNameSSG = "ProdGas_Rate"
                End If
            Case 8
                GetStackedChartVarNameSSG = "Water_Rate"
            Case 9
                GetStackedChartVarNameSSG = "LiftGas_Rate"
            Case 10
                GetStackedChartVarNameSSG = "InjGas_Rate"
            Case 11
                GetStackedChartVarNameSSG = "InjWater_Rate"
        End Select
    End Function

    ''' <summary>
    ''' Value-axis caption for a stacked chart: oil, water and injection water use the liquid unit,
    ''' the gases use the gas unit, and indices 6 to 11 add per day. Example: index 7 with produced
    ''' gas in metric gives Produced Gas Rates (ksm³ per day).
    ''' </summary>
    Private Function GetStackedChartAxisTitleSSG(ByVal varIndex As Integer, _
    ByVal useProducedGas As Boolean, ByVal useMetric As Boolean) As String
        Dim liquidUnitString, gasUnitString As String
        If useMetric Then
            liquidUnitString = "sm³"
            gasUnitString = "ksm³"
        Else
            liquidUnitString = "stb"
            gasUnitString = "kscf"
        End If

        Select Case varIndex
            Case 0
                GetStackedChartAxisTitleSSG = "Cumulative Oil (" & liquidUnitString & ")"
            Case 1
                If useProducedGas Then
                    GetStackedChartAxisTitleSSG = "Cumulative Produced Gas (" & gasUnitString & ")"
                Else
                    GetStackedChartAxisTitleSSG = "Cumulative Total Gas (" & gasUnitString & ")"
                End If
            Case 2
                GetStackedChartAxisTitleSSG = "Cumulative Water (" & liquidUnitString & ")"
            Case 3
                GetStackedChartAxisTitleSSG = "Cumulative Lift Gas (" & gasUnitString & ")"
            Case 4
                GetStackedChartAxisTitleSSG = "Cumulative Injection Gas (" & gasUnitString & ")"
            Case 5
                GetStackedChartAxisTitleSSG = "Cumulative Injection Water (" & liquidUnitString & ")"
            Case 6
                GetStackedChartAxisTitleSSG = "Oil Rates (" & liquidUnitString & " per day)"
            Case 7
                If useProducedGas Then
                    GetStackedChartAxisTitleSSG = "Produced Gas Rates (" & gasUnitString & " per day)"
                Else
                    GetStackedChartAxisTitleSSG = "Total Gas Rates (" & gasUnitString & " per day)"
                End If
            Case 8
                GetStackedChartAxisTitleSSG = "Water Rates (" & liquidUnitString & " per day)"
            Case 9
                GetStackedChartAxisTitleSSG = "Lift Gas Rate (" & gasUnitString & " per day)"
            Case 10
                GetStackedChartAxisTitleSSG = "Injection Gas Rate (" & gasUnitString & " per day)"
            Case 11
                GetStackedChartAxisTitleSSG = "Injection Water Rate (" & liquidUnitString & " per day)"
        End Select
    End Function

    ''' <summary>
    ''' Copies the plot check boxes and option buttons into m_PlotOptions. Called only from
    ''' CommandButtonOK_Click, just before the export paths, so the structure reflects the controls
    ''' as they were at the last OK.
    ''' </summary>
    Private Sub ReadPlotOptions()
        With m_PlotOptions
            If CheckBoxRates.Checked Then .Rates = True Else .Rates = False
            If CheckBoxCum.Checked Then .Cumulatives = True Else .Cumulatives = False
            If CheckBoxOil.Checked Then .Oil = True Else .Oil = False
            If CheckBoxWater.Checked Then .Water = True Else .Water = False
            If CheckBoxGas.Checked Then .Gas = True Else .Gas = False
            If CheckBoxLG.Checked Then .LiftGas = True Else .LiftGas = False
            If CheckBoxIG.Checked Then .InjectionGas = True Else .InjectionGas = False
            If CheckBoxIW.Checked Then .InjectionWater = True Else .InjectionWater = False
            If CheckBoxGOR.Checked Then .GOR = True Else .GOR = False
            If CheckBoxBSW.Checked Then .BSW = True Else .BSW = False
            If CheckBoxPressure.Checked Then .Pressure = True Else .Pressure = False
            If CheckBoxGasComp.Checked Then .GasComposition = True Else .GasComposition = False
            ' Only the metric, produced-gas and green-oil buttons are read; their partner buttons
            ' are taken as meaning the opposite.
            If OptionMetricUnit.Checked Then .UseMetric = True Else .UseMetric = False
            If OptionProducedGas.Checked Then .UseProducedNotTotalGas = True Else .UseProducedNotTotalGas = False
            If OptionOilGreen.Checked Then .UseOilGreen = True Else .UseOilGreen = False
        End With
    End Sub

    ''' <summary>
    ''' Applies the title, axis and print header and footer formatting to a line chart after all its
    ''' series have been added.
    ''' </summary>
    Private Sub FormatChartSSG(ByVal XLChart As IChart, ByVal chartTitle As String, ByVal yAxisTitle As String)
        With XLChart
            .HasTitle = True
            If .HasTitle Then
                With .ChartTitle
                    ' Titles of 256 characters or more are cut to the first 252 plus an ellipsis,
                    ' giving 255. Example: a gathered title of 300 characters becomes its first
                    ' 252 characters followed by three dots.
                    If Len(chartTitle) < 256 Then
                        .Text = chartTitle
                    Else
                        .Text = chartTitle.Substring(0, 252) & "..."
                    End If
                    FormatFontSSG(.Font)
                End With
            End If

            ' Category axis: dates by month with a label every twelfth month, bold, vertical, in
            ' day-month-year form.
            With XLChart.Axes(AxisType.Category)
                .HasMajorGridlines = True
                .TickLabels.Font.Bold = True
                .TickLabels.NumberFormat = "dd-mm-yyyy"
                .TickLabels.Orientation = 90
                .BaseUnit = TimeUnit.Months
                .TickLabelSpacing = 12
            End With
            XLChart.Axes(AxisType.Value).TickLabels.Font.Bold = True

            With .Axes(AxisType.Value)
                .HasTitle = True
                .AxisTitle.Text = yAxisTitle
                FormatFontSSG(.AxisTitle.Font)
            End With

            ' The header and footer use Excel's codes: &12 makes the title 12-point, &Z&F print
            ' the file's path and name on the left, and &T &D the time and date on the right. The
            ' centre header takes the title as passed in, before the truncation above.
            With .PageSetup
                .LeftHeader = ""
                .CenterHeader = "&12" & chartTitle
                .RightHeader = ""
                .LeftFooter = "&Z&F"
                .CenterFooter = ""
                .RightFooter = "&T &D"
            End With
        End With

    End Sub

    ''' <summary>
    ''' Sets each listed font attribute explicitly: Arial, bold, 12 point, black, with
    ''' strikethrough, superscript, subscript, outline, shadow and underline all off.
    ''' </summary>
    Private Sub FormatFontSSG(ByVal fontToSet As IFont)
        With fontToSet
            .Name = "Arial"
            .Bold = True
            .Size = 12
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = UnderlineStyle.None
            .Color = GetSpreadsheetGearColor(System.Drawing.Color.Black)
        End With
    End Sub

End Class
