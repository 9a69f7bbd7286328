' Drives a data-export form and holds the data types it works with. Event handlers fill the
' forecast drop-down from a run, enable the preview and save buttons only while entities are
' chosen, and switch one button between Close and Cancel depending on whether a background task is
' running. Status and progress updates can come from any thread and are marshalled to the UI
' thread. ResampleFormValues carries the user's options, and only the ones not marked XmlIgnore
' are serialized. ProfileData holds one profile's pooled numeric table, whose column indices are
' named constants; a static constructor parses those constant names into per-column group and
' variable details.
Imports FUTURES.Core
Imports System.ComponentModel
Imports System.Threading
Imports FUTURES.Core.DatabaseFutureEntity
Imports FUTURES.Core.FunctionLibrary
Imports SpreadsheetGear
Imports System.IO
Imports Syncfusion.SpreadsheetGear.Implementation
Imports SpreadsheetGear.HTMLImportOptions
Imports SortPackage
Imports System.Threading.Tasks
Imports SpreadsheetGear.Data
Imports Timer = System.Threading.Timer
Imports LargeXlsx
Imports System.Xml.Serialization
Imports FUTURES.Core.DatabaseReservoirProfile
Imports System.Collections.Concurrent

Partial Public Class ResampleDataAndResultsForm
    Inherits FutureBaseModalForm

    ''' Aux method that refreshes the list of available forecasts.
    Private Sub UpdateForecastsList(ByVal newDBRun As Core.DatabaseRun, Optional ByVal selectAll As Boolean = True)
        ' With no run, the current list is emptied in place, so the drop-down shows no forecasts.
        If newDBRun IsNot Nothing Then
            m_ListOfProfileRuns = newDBRun.GetProfileRuns
        Else
            m_ListOfProfileRuns.Clear()
        End If
        forecastsDropDown.DataSource = m_ListOfProfileRuns
        forecastsDropDown.Enabled = True
        selectForecastLabel.Enabled = True
        ' When newDBRun is Nothing, the null-conditional gives Nothing, which If treats as False,
        ' so the Forecast labels are used.
        If newDBRun?.IsSpectre Then
            forecastsDropDown.DisplayMember = "Name"
            selectForecastLabel.Text = "Spectre"
        Else
            forecastsDropDown.DisplayMember = "CaseName"
            selectForecastLabel.Text = "Forecast"
        End If
        ' Every profile run is checked, so by default all listed forecasts are selected.
        forecastsDropDown.CheckedItems.Clear()
        For Each dbRun In m_ListOfProfileRuns
            forecastsDropDown.CheckedItems.Add(dbRun)
        Next
        ' With zero or one run there is nothing to choose, so the drop-down and label enabled
        ' above are disabled again; a single run still stays checked.
        If m_ListOfProfileRuns.Count < 2 Then
            forecastsDropDown.Enabled = False
            selectForecastLabel.Enabled = False
        End If
    End Sub

    ''' Aux method to configure the controls enabling based on when the entities are present in the list table
    Private Sub SetControlsEnabling()
        ' The Preview, Excel and CSV actions need at least one chosen entity, so all three buttons
        ' follow the same flag.
        Dim isAnythingSelected As Boolean = (EntitiesListTable.GetChosenItemsCount > 0)
        PreviewButton.Enabled = isAnythingSelected
        SaveToExcelButton.Enabled = isAnythingSelected
        SaveToCSVButton.Enabled = isAnythingSelected
    End Sub

    ''' <summary>
    ''' Event drive method executed when entities are selected from the list table
    ''' </summary>
    Private Sub EntityNameListBox_ChosenChanged(sender As Object, e As EventArgs) Handles EntitiesListTable.ChosenItemsChanged,
                                                                                          EntitiesListTable.ChosenItemsReadFromList
        Try
            ' Both the interactive change event and the read-from-list event land here, so button
            ' states stay right however the choice was made.
            SetControlsEnabling()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub UpdateCloseCancelButtonState()
        ' With no task or a finished one, the saved control states are restored; otherwise
        ' everything except the cancel button and status strip is locked. The button text set here
        ' is the mode flag read by CloseOrCancelButton_Click.
        If m_runningTask Is Nothing OrElse m_runningTask.IsCompleted Then
            m_stateManager.Restore()
            CloseOrCancelButton.Text = "Close"
        Else
            m_stateManager.DisableAllExcept(Me, CloseOrCancelButton, StatusStrip1)
            CloseOrCancelButton.Text = "Cancel"
        End If
    End Sub

    Private Sub ResampleDataAndResultsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            FormTools.ConstrainSizeToVisibleScreenArea(Me)
            ' Names supplied before the form opens are chosen in the entity table.
            EntitiesListTable.ChooseListedItems(NamesToBeSelectedAtFormLoad)
            ' Clears the grid's default selection, so no time step appears highlighted when the
            ' form opens.
            UcDateIntervalStep1.dgvTimeStepCollection.ClearSelection()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub WellInformationCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles WellInformationCheckBox.CheckedChanged
        Try
            If WellInformationCheckBox.Checked Then
                WellInfoModelLabel.Enabled = True
                WellInfoSrcBrowse.Enabled = True
            Else
                WellInfoModelLabel.Enabled = False
                WellInfoSrcBrowse.Enabled = False
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub WellInfoSrcBrowse_EntryChanged(sender As Object, e As EventArgs) Handles WellInfoSrcBrowse.EntryChanged
        Try
            ' Dropping the cached model makes the next read of ModelForWellInfo resolve it again
            ' from the new entry.
            m_ModelForWellInfo = Nothing
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lazily resolves and caches the run that supplies well information.
    ''' </summary>
    Friend ReadOnly Property ModelForWellInfo As DatabaseRun
        Get
            ' The run is resolved only while the cache is empty; otherwise the cached value is
            ' returned, or Nothing when no run is set.
            If m_ModelForWellInfo Is Nothing AndAlso m_DbRun IsNot Nothing Then
                Dim dbRun = m_DbRun
                If dbRun.IsSpectre Then
                    Dim fieldName = WellInfoSrcBrowse.Text
                    ' For a Spectre run, the run picked in the browse control is used. TryCast
                    ' gives Nothing for any other item, so the cache stays empty and the next read
                    ' tries again.
                    m_ModelForWellInfo = TryCast(WellInfoSrcBrowse.DBItem, DatabaseRun)
                ElseIf dbRun.RunType = DatabaseRun.RunTypes.Forecast Then
                    ' A forecast takes its well information from its parent run; any other run
                    ' type supplies its own.
                    m_ModelForWellInfo = dbRun.ParentRun
                Else
                    m_ModelForWellInfo = dbRun
                End If
            End If
            Return m_ModelForWellInfo
        End Get
    End Property

    Private Sub ForReImportOption_CheckedChanged(sender As Object, e As EventArgs) Handles ForReImportOption.CheckedChanged
        Try
            ' Only a warning is shown: checked forecasts are left as they are.
            If ForReImportOption.Checked AndAlso forecastsDropDown.CheckedItems.Count > 1 Then
                EvvezoTaskDialog.ShowInformationMessage(Me,
                                                         "The excel file will be valid for FUTURES import if it contains only one forecast.")
            End If
            UpdateMultiplierEnabling()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub UpdateMultiplierEnabling()
        ' Re-import output pins both multiplier combos to fixed entries and locks them; clearing
        ' the option unlocks them but keeps the pinned values.
        Dim multiplierEnabling As Boolean = Not ForReImportOption.Checked
        If ForReImportOption.Checked Then
            OilMultComboBox.SelectedIndex = 0
            GasMultComboBox.SelectedIndex = 1
        End If

        OilMultComboBox.Enabled = multiplierEnabling
        GasMultComboBox.Enabled = multiplierEnabling
    End Sub

    Private Sub CloseOrCancelButton_Click(sender As Object, e As EventArgs) Handles CloseOrCancelButton.Click
        Try
            ' The button text, set by UpdateCloseCancelButtonState, decides between closing the
            ' form and cancelling the task.
            If String.Equals(CloseOrCancelButton.Text, "Close", StringComparison.OrdinalIgnoreCase) Then
                Me.Close()
            Else '"Cancel"
                If ConfirmCancellation() Then
                    ' Cancellation only signals the token; the null-conditional makes this a no-op
                    ' when no token source exists.
                    m_cts?.Cancel()
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Function ConfirmCancellation() As Boolean
        ' The answer gates the token cancel in CloseOrCancelButton_Click.
        Return EvvezoTaskDialog.ShowYesNoPrompt(Me, "Are you sure you want to cancel?", False, "", "", "",
                                                 TaskDialogIcon.Warning)
    End Function

    ''' <summary>
    ''' Can be called from any thread. Invoke is synchronous, so a background caller waits until the
    ''' label and bar are updated. The default of -1 hides the bar.
    ''' </summary>
    Private Sub UpdateStatus(ByVal message As String, Optional ByVal percentProgress As Integer = -1)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() UpdateStatus(message, percentProgress))
        Else
            ' Skips updates once the form is disposed, for example status reports that arrive
            ' after the form has closed.
            If Not Me.IsDisposed Then
                ' Update status text
                ToolStripStatusLabel1.Text = message
                ' Update progress bar if percentProgress is provided
                If percentProgress < 0 Then
                    ToolStripProgressBar1.Visible = False
                Else
                    ToolStripProgressBar1.Visible = True
                    ' Values above Maximum are clamped: with a Maximum of 100, a call with 150
                    ' shows 100. Negative values never get here because they hide the bar instead.
                    If percentProgress > ToolStripProgressBar1.Maximum Then
                        percentProgress = ToolStripProgressBar1.Maximum
                    End If
                    ToolStripProgressBar1.Value = percentProgress
                End If
            End If
        End If
    End Sub

    Private Sub SelectParametersButton_Click(sender As Object, e As EventArgs) Handles SelectParametersButton.Click
        Try
            'refresh default selection only when the user chose a different option
            If m_formValues.IncludedParametersOptions <> IncludedIndexMode.UserSelected Then
                m_formValues.includedIndices = GetPresetIndices(m_formValues.IncludedParametersOptions)
            End If

            Using userSelectedForm As New SelectParametersForm(m_formValues.includedIndices)
                ' Cancelling the dialog leaves the indices and the selected option untouched.
                If userSelectedForm.ShowDialog() = DialogResult.OK Then
                    m_formValues.includedIndices = userSelectedForm.GetIncludedIndices()
                    ' Checking the option raises CheckedChanged, which also sets the text. The
                    ' next line sets it again for the case where the option was already checked
                    ' and no event fires.
                    UserSelectedOption.Checked = True
                    UserSelectedOption.Text = $"User-selected ({m_formValues.includedIndices.Count} parameters selected)"
                End If
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub UserSelectedOption_CheckedChanged(sender As Object, e As EventArgs) Handles UserSelectedOption.CheckedChanged
        Try
            If UserSelectedOption.Checked Then
                UserSelectedOption.Text = $"User-selected ({m_formValues.includedIndices.Count} parameters selected)"
            Else
                UserSelectedOption.Text = "User-selected"
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Carries the form's settings. Properties marked XmlIgnore hold run-time objects and are left
    ''' out of XML serialization, so only the plain options persist.
    ''' </summary>
    Public Class ResampleFormValues
        Inherits BaseFormValues

        <XmlIgnore>
        Public Property selectedEntityNames As SerializableSelectionOfNames
        <XmlIgnore>
        Public Property selectedForecasts As List(Of DatabaseRun)
        Public Property resamplingDates As Date()
        Public Property resamplingOption As ResamplingMode
        Public Property isFileHeaderNeeded As Boolean
        Public Property isWellInfoNeeded As Boolean
        Public Property useHistoricals As Boolean
        Public Property isOutputTransposed As Boolean
        Public Property isMetric As Boolean
        Public Property liquidDropDownMultiplier As String
        Public Property gasDropDownMultiplier As String
        Public Property outputDateFormat As DateFormatMode
        Public Property IncludedParametersOptions As IncludedIndexMode
        Public Property includedIndices As List(Of Integer)
        <XmlIgnore>
        Public Property fileName As String
        <XmlIgnore>
        Public Property firstProfile As DatabaseProductionProfile
        <XmlIgnore>
        Public Property outputType As OutputMode

        ''' <summary>
        ''' The exponent is derived from the drop-down text. For example, "10^6, MM" gives 6, and
        ''' the default empty liquid selection gives 0.
        ''' </summary>
        Public ReadOnly Property liquidExpMult As Integer
            Get
                Return GetExpMult(liquidDropDownMultiplier)
            End Get
        End Property

        Public ReadOnly Property gasExpMult As Integer
            Get
                Return GetExpMult(gasDropDownMultiplier)
            End Get
        End Property

        ''' <summary>
        ''' Only exact text matches count; any other string, including an empty one, maps to 0.
        ''' </summary>
        Private Shared Function GetExpMult(ByVal dropDownMultiplier As String) As Integer
            Dim unitsMult As Integer
            Select Case dropDownMultiplier
                Case "10^3, M or k"
                    unitsMult = 3
                Case "10^6, MM"
                    unitsMult = 6
                Case "10^9, B"
                    unitsMult = 9
                Case "10^12, T"
                    unitsMult = 12
                Case Else
                    unitsMult = 0
            End Select
            Return unitsMult
        End Function

        ''' <summary>
        ''' The prefix comes from the same drop-down text: the default gas selection "10^3, M or k"
        ''' gives "k", and unknown text gives an empty prefix.
        ''' </summary>
        Public ReadOnly Property liquidUnitPrefix As String
            Get
                Return GetUnitPrefix(liquidDropDownMultiplier)
            End Get
        End Property

        Public ReadOnly Property gasUnitPrefix As String
            Get
                Return GetUnitPrefix(gasDropDownMultiplier)
            End Get
        End Property

        Private Shared Function GetUnitPrefix(ByVal dropDownMultiplier As String) As String
            Dim unitPrefix As String
            Select Case dropDownMultiplier
                Case "10^3, M or k"
                    unitPrefix = "k"
                Case "10^6, MM"
                    unitPrefix = "MM"
                Case "10^9, B"
                    unitPrefix = "B"
                Case "10^12, T"
                    unitPrefix = "T"
                Case Else
                    unitPrefix = ""
            End Select
            Return unitPrefix
        End Function

        ''' <summary>
        ''' Falls back to "UserDefinedFluid" when there is no first profile, the profile has no
        ''' parent run, or the run's name is blank.
        ''' </summary>
        Public ReadOnly Property UdfName As String
            Get
                Dim dbRun = firstProfile?.ParentRun
                If Not dbRun Is Nothing AndAlso Not String.IsNullOrWhiteSpace(dbRun.UdfName) Then
                    Return dbRun.UdfName
                End If
                Return "UserDefinedFluid"
            End Get
        End Property

        ''' <summary>
        ''' Returns UdfTypes.Other when no parent run is reachable from firstProfile.
        ''' </summary>
        Public ReadOnly Property UdfType As UdfTypes
            Get
                Dim DbRun = firstProfile?.ParentRun
                If Not DbRun Is Nothing Then
                    Return DbRun.UdfType
                End If
                Return UdfTypes.Other
            End Get
        End Property

        ''' <summary>
        ''' Defaults: no resampling, a file header, system date format, all parameters included, an
        ''' unscaled liquid multiplier and a gas multiplier in thousands.
        ''' </summary>
        Public Sub New()
            selectedEntityNames = New SerializableSelectionOfNames
            selectedForecasts = New List(Of DatabaseRun)
            resamplingOption = ResamplingMode.NoResampling
            isFileHeaderNeeded = True
            isWellInfoNeeded = False
            useHistoricals = False
            isOutputTransposed = False
            isMetric = False
            liquidDropDownMultiplier = ""
            gasDropDownMultiplier = "10^3, M or k"
            outputDateFormat = DateFormatMode.SystemFormat
            IncludedParametersOptions = IncludedIndexMode.IncludeAll
            includedIndices = New List(Of Integer)
        End Sub


    End Class

    ''' <summary>
    ''' Holds one entity's profile data and disposes its pooled buffers.
    ''' </summary>
    Friend Class ProfileData
        Implements IDisposable

        ''' <summary>
        ''' The numeric table's columns are addressed by the index constants below.
        ''' </summary>
        Friend Numbers As Pooled2DArray(Of Double)
        Friend Dates() As Date
        Friend OADates As PooledArray(Of Double)
        Friend IsTransposed As Boolean
        Friend EntityName, RunName, ParentField, ParentReservoir, ParentNode, ParentProject, ParentProjectGroup As String
        Friend CategoryNames() As String
        Friend StartDate As Date

        ''' <summary>
        ''' The constant names matter as well as their values: the static constructor reads them by
        ''' reflection and parses the names into variable details. Renaming a constant changes its
        ''' parsed group and variable text.
        ''' </summary>
        Friend Const OilRateIndex As Integer = 0
        Friend Const CondensateRateIndex As Integer = 1
        Friend Const TotalGasRateIndex As Integer = 2
        Friend Const ProducedGasRateIndex As Integer = 3
        Friend Const SolutionGasRateIndex As Integer = 4
        Friend Const WaterRateIndex As Integer = 5
        Friend Const LiftGasRateIndex As Integer = 6
        Friend Const GasInjectionRateIndex As Integer = 7
        Friend Const WaterInjectionRateIndex As Integer = 8
        Friend Const UptimeFractionIndex As Integer = 9
        Friend Const ActiveWellsIndex As Integer = 10
        Friend Const OilCumulativeIndex As Integer = 11
        Friend Const CondensateCumulativeIndex As Integer = 12
        Friend Const TotalGasCumulativeIndex As Integer = 13
        Friend Const ProducedGasCumulativeIndex As Integer = 14
        Friend Const SolutionGasCumulativeIndex As Integer = 15
        Friend Const WaterCumulativeIndex As Integer = 16
        Friend Const LiftGasCumulativeIndex As Integer = 17
        Friend Const GasInjectionCumulativeIndex As Integer = 18
        Friend Const WaterInjectionCumulativeIndex As Integer = 19
        Friend Const ProductionDaysCumulativeIndex As Integer = 20
        Friend Const AbandonedWellsIndex As Integer = 21
        Friend Const FlowingWellsIndex As Integer = 22
        Friend Const ProducingWellsIndex As Integer = 23
        Friend Const InjectingWellsIndex As Integer = 24
        Friend Const ShutInWellsIndex As Integer = 25
        Friend Const OilCapacityIndex As Integer = 26
        Friend Const TotalGasCapacityIndex As Integer = 27
        Friend Const ProducedGasCapacityIndex As Integer = 28
        Friend Const WaterCapacityIndex As Integer = 29
        Friend Const LiquidCapacityIndex As Integer = 30
        Friend Const LiftGasCapacityIndex As Integer = 31
        Friend Const GasInjectionCapacityIndex As Integer = 32
        Friend Const WaterInjectionCapacityIndex As Integer = 33
        Friend Const ManifoldPressureIndex As Integer = 34
        Friend Const PipeEndPressureIndex As Integer = 35
        Friend Const LocalReservoirPressureIndex As Integer = 36
        Friend Const GasSpecificGravityIndex As Integer = 37
        Friend Const C1Index As Integer = 38
        Friend Const C2Index As Integer = 39
        Friend Const C3Index As Integer = 40
        Friend Const C4Index As Integer = 41
        Friend Const C5Index As Integer = 42
        Friend Const C6Index As Integer = 43
        Friend Const C7Index As Integer = 44
        Friend Const CO2Index As Integer = 45
        Friend Const N2Index As Integer = 46
        Friend Const H2SIndex As Integer = 47
        Friend Const OtherIndex As Integer = 48
        Friend Const OilSpecificGravityIndex As Integer = 49
        Friend Const UdfRateIndex As Integer = 50
        Friend Const UdfCumulativeIndex As Integer = 51
        Friend Const UdfCapacityIndex As Integer = 52
        Friend Const PowerSuppliedRateIndex As Integer = 53
        Friend Const PowerUsedRateIndex As Integer = 54
        Friend Const PowerGeneratedRateIndex As Integer = 55
        Friend Const GHGRateIndex As Integer = 56
        Friend Const PowerSuppliedCumulativeIndex As Integer = 57
        Friend Const PowerUsedCumulativeIndex As Integer = 58
        Friend Const PowerGeneratedCumulativeIndex As Integer = 59
        Friend Const GHGCumulativeIndex As Integer = 60
        Friend Const PowerSuppliedCapacityIndex As Integer = 61
        Friend Const PowerUsedCapacityIndex As Integer = 62
        Friend Const PowerGeneratedCapacityIndex As Integer = 63
        Friend Const GHGCapacityIndex As Integer = 64
        Friend Const VoidageRateIndex As Integer = 65
        Friend Const VoidageCumulativeIndex As Integer = 66
        Friend Const VoidageCapacityIndex As Integer = 67
        Friend Const ReplacementRateIndex As Integer = 68
        Friend Const ReplacementCumulativeIndex As Integer = 69
        Friend Const ReplacementCapacityIndex As Integer = 70
        Friend Const LiftGasUsedRateIndex As Integer = 71
        Friend Const LiftGasUsedCumulativeIndex As Integer = 72
        Friend Const LiftGasUsedCapacityIndex As Integer = 73
        Friend Const FlareRateIndex As Integer = 74
        Friend Const FlareCumulativeIndex As Integer = 75
        Friend Const FlareCapacityIndex As Integer = 76
        Friend Const FuelGasRateIndex As Integer = 77
        Friend Const FuelGasCumulativeIndex As Integer = 78
        Friend Const FuelGasCapacityIndex As Integer = 79
        Friend Const FuelOilRateIndex As Integer = 80
        Friend Const FuelOilCumulativeIndex As Integer = 81
        Friend Const FuelOilCapacityIndex As Integer = 82
        Friend Const LiquidRateIndex As Integer = 83
        Friend Const LiquidCumulativeIndex As Integer = 84
        ''' <summary>
        ''' This is one past the last column index, so it sizes the table; it is removed from the
        ''' name map because it is not a column.
        ''' </summary>
        Friend Const NumbersColumnCount As Integer = 85


        Public Shared ReadOnly ConstNameIndexDictionary As Dictionary(Of String, Integer)
        Public Shared ReadOnly IndexVarDetailsDictionary As Dictionary(Of Integer, ProfileVarDetails)

        ''' <summary>
        ''' Runs once, before ProfileData is first used, and builds two read-only maps: constant
        ''' name to column index, and column index to parsed details.
        ''' </summary>
        Shared Sub New()
            ConstNameIndexDictionary = Core.Extensions.GetConstantsDictionary(Of Integer)(GetType(ProfileData))
            ' Without this removal, the count constant would get an entry and parsed details as if
            ' it were a column.
            ConstNameIndexDictionary.Remove(NameOf(NumbersColumnCount))
            IndexVarDetailsDictionary = New Dictionary(Of Integer, ProfileVarDetails)()

            For Each entry In ConstNameIndexDictionary
                Dim detail = GetVariableDetails(entry.Key)
                IndexVarDetailsDictionary(entry.Value) = detail
            Next
        End Sub

        ''' <summary>
        ''' Tries the groups in VarGroup value order and keeps the first match. If nothing matches,
        ''' the details keep their defaults: empty names and the group with value 0.
        ''' </summary>
        Private Shared Function GetVariableDetails(constName As String) As ProfileVarDetails
            Dim result As ProfileVarDetails = New ProfileVarDetails()

            For Each groupToTest As VarGroup In [Enum].GetValues(GetType(VarGroup))
                If TryParseVarName(constName, groupToTest, result) Then
                    Exit For
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Looks for the group's token in the name, case-insensitively. On a match, the text before
        ''' the token becomes the variable type and the name without "Index" becomes the constant
        ''' name. For example, "ActiveWellsIndex" gives WellCount, "Active Wells" and "ActiveWells",
        ''' and "OilRateIndex" gives Rate, "Oil" and "OilRate".
        ''' </summary>
        Private Shared Function TryParseVarName(constName As String, groupToTest As VarGroup,
                                                ByRef returnValue As ProfileVarDetails) As Boolean


            Dim token As String = Nothing
            Select Case groupToTest
                Case VarGroup.WellCount
                    token = "Wells"
                Case VarGroup.Cumulative
                    token = "Cumulative"
                Case VarGroup.Rate
                    ' The Rate token includes "Index" so that it matches only names ending in
                    ' Rate, such as "PowerGeneratedRateIndex".
                    token = "RateIndex"
                Case VarGroup.Capacity
                    token = "Capacity"
                Case VarGroup.Uptime
                    token = "Uptime"
                Case VarGroup.Pressure
                    token = "Pressure"
                Case VarGroup.Composition
                    ' "Index" occurs in every column constant, so Composition catches whatever the
                    ' earlier groups missed, such as "C1Index" or "GasSpecificGravityIndex".
                    token = "Index"
            End Select

            Dim index As Integer = constName.IndexOf(token, StringComparison.OrdinalIgnoreCase)

            If index >= 0 Then
                Dim val As String = constName.Substring(0, index)

                If groupToTest = VarGroup.WellCount Then
                    val &= " Wells"
                ElseIf groupToTest = VarGroup.Uptime Then
                    ' Uptime replaces the prefix outright: "UptimeFractionIndex" has an empty
                    ' prefix and gets the variable type "ProductionDays".
                    val = "ProductionDays"
                End If

                ' returnValue refers to the object created in GetVariableDetails, so these
                ' assignments fill that shared instance.
                returnValue.GroupType = groupToTest
                returnValue.VariableType = val
                ' VB Replace is case-sensitive by default and removes every "Index" in the name,
                ' not only the suffix.
                returnValue.ConstantVarName = Replace(constName, "Index", "")
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Declaration order is the matching priority. Composition must stay last because its token
        ''' matches every column name.
        ''' </summary>
        Enum VarGroup
            <Description("Rate")>
            Rate
            <Description("Cumulative")>
            Cumulative
            <Description("Capacity")>
            Capacity
            <Description("Well Count")>
            WellCount
            <Description("Pressure")>
            Pressure
            <Description("Uptime")>
            Uptime
            <Description("Composition")>
            Composition
        End Enum

        ''' <summary>
        ''' Disposes the pooled buffers and sets the fields to Nothing, so the null checks make
        ''' repeated Dispose calls do nothing. The Dates array is simply dropped.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dates = Nothing
            If Numbers IsNot Nothing Then
                Numbers.Dispose()
                Numbers = Nothing
            End If
            If OADates IsNot Nothing Then
                OADates.Dispose()
                OADates = Nothing
            End If
        End Sub

        Public Class ProfileVarDetails
            Public ConstantVarName As String
            Public VariableType As String
            Public GroupType As VarGroup
        End Class

    End Class
End Class
