' Edits a model's forecast definitions in a grid with one row per forecast. The columns are, in
' order: eleven fixed settings, a radio column per scenario, a check/drop-down column per project
' group, one per ungrouped project, and a Description column. Form_Load builds the columns, copies
' each definition into a row and places each variant row under its parent. After that, edits stay
' only in the grid until btnOK_Click writes them back: it deletes definitions whose rows are gone,
' creates definitions for untagged rows, rebuilds parent links from row order and copies every
' cell back. m_initialising silences the validation and value-change handlers while rows are
' filled, and m_CodeIsUpdatingRadioButtons stops the forecast-type radio buttons from retyping a
' row while code only shows its type.
Imports FUTURES.Core
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class ForecastsForm

    'Handles:
    'Changes to Forecast Definitions

    '**Declarations section**
    Private m_Model As Model
    ''' <summary>
    ''' True only while Form_Load builds and fills the grid; CellValidating and CellValueChanged
    ''' return at once while it is set, so loaded values are not name-checked or re-parsed.
    ''' </summary>
    Private m_initialising As Boolean
    ''' <summary>
    ''' Raised by UpdateRadioButtonsDisplay around its own changes so
    ''' RollupRadioButton_CheckedChanged ignores them; without it, merely showing a row's type would
    ''' call SetAsMasterRow, SetAsParentRow or SetAsChildRow on the current row.
    ''' </summary>
    Private m_CodeIsUpdatingRadioButtons As Boolean = False


    'Column references
    Dim NameColumn As DataGridViewColumn
    Dim EnabledColumn As DataGridViewColumn
    Dim WriteResultsColumn As DataGridViewColumn
    Dim IncrementsSeparatelyColumn As DataGridViewColumn
    Dim IgnoreConstraintsColumn As DataGridViewColumn
    Dim IgnorePowerAndGhgColumn As DataGridViewColumn
    Dim ReportImpactsColumn As DataGridViewColumn
    Dim AllowIndividualScenarios As DataGridViewColumn
    Dim DescriptionColumn As DataGridViewColumn
    Dim ReservesProbSumColumn As DataGridViewColumn
    Dim RatesProbSumColumn As DataGridViewColumn
    Dim DurationsProbSumColumn As DataGridViewColumn

    ''' <summary>
    ''' Columns sorted by kind as CreateColumns adds them. BasicColumns ends with 11 entries, at
    ''' indices 0 to 10 matching columnIndices, so its Count is the first index past the fixed
    ''' settings. The other lists let btnOK_Click and RemoveIndividualScenarios find scenario, group
    ''' and project cells, whose column Tag holds the entity.
    ''' </summary>
    Dim BasicColumns As New List(Of DataGridViewColumn)
    Dim ScenarioColumns As New List(Of DataGridViewColumn)
    Dim ProjectGroupColumns As New List(Of DataGridViewColumn)
    Dim UngroupedProjectColumns As New List(Of DataGridViewColumn)

    ''' <summary>
    ''' Value of the row's Allow Individual Scenarios cell captured in CellBeginEdit, so CellEndEdit
    ''' can detect a change from True to False.
    ''' </summary>
    Private m_IsIndivScenarioAllowedBeforeEdit As Boolean

    '**Form creation and loading**
    ''' <summary>Initialises and populates forecasts data. </summary>
    Public Sub New(ByVal ParentRun As Model)

        ' This method is required by the Windows Form Designer.
        InitializeComponent()

        FormTools.ApplyOSFont(Me)

        'Add any initialization after the InitializeComponent() call.

        m_Model = ParentRun

        Me.Text = "Add/Edit Forecasts [" & m_Model.Name & "]"

        ' Child rows (variants) are drawn red italic and master rows (rollups) bold. Automatic
        ' sizing is off here so widths and heights are set once in ForecastsForm_Shown, after the
        ' columns exist.
        With dgvForecasts
            .ChildRowDefaultCellStyle.ForeColor = Color.Red
            .ChildRowDefaultCellStyle.Font = New Font(dgvForecasts.Font, FontStyle.Italic)
            .MasterRowDefaultCellStyle.Font = New Font(dgvForecasts.Font, FontStyle.Bold)
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End With

        dgvForecasts.MasterRowDefaultCellStyle.Font = New Font(dgvForecasts.Font, FontStyle.Bold)
        dgvForecasts.ShouldCurrentRowBeUnderlined = True

        frmMainV2.Instance.SetHelpTopicID(Me, 1024)

    End Sub
    ''' <summary>
    ''' The order is required: the columns must exist before FillRows writes cells by index and
    ''' reads column Tags, and SetReadOnlyProbabilitiesColumns works on columns 8 to 10, which
    ''' CreateColumns adds.
    ''' </summary>
    Private Sub Form_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Me.dgvForecasts.SuspendLayout()
            Me.m_initialising = True

            CreateColumns()

            FillRows()

            SetReadOnlyProbabilitiesColumns()

            VariantSalesCheckBox.Checked = m_Model.VariantSalesFlag

            ' CurrentCell is Nothing when the model has no forecasts; the buttons are then left as
            ' they are.
            If Not dgvForecasts.CurrentCell Is Nothing Then
                UpdateEnabling(dgvForecasts.CurrentCell.RowIndex)
            End If

            Me.m_initialising = False
            Me.dgvForecasts.ResumeLayout()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Disables the three cumulative-probability columns for two independent reasons: the model has
    ''' a single scenario, or no scenario has a value of that kind (NaN marks a value that was not
    ''' entered). A column can be disabled by both checks, and the later tooltip then replaces the
    ''' earlier one. Example: one scenario with every probability NaN ends with the "not been
    ''' entered" tooltips.
    ''' </summary>
    Private Sub SetReadOnlyProbabilitiesColumns()

        If m_Model.Scenarios.Count = 1 Then
            dgvForecasts.DisableColumn(columnIndices.ReservesProbability, Nothing)
            dgvForecasts.DisableColumn(columnIndices.RatesProbability, Nothing)
            dgvForecasts.DisableColumn(columnIndices.DurationsProbability, Nothing)
            dgvForecasts.Columns(columnIndices.ReservesProbability).ToolTipText = "Stochastic Calculations are disabled for single-scenario models."
            dgvForecasts.Columns(columnIndices.RatesProbability).ToolTipText = "Stochastic Calculations are disabled for single-scenario models."
            dgvForecasts.Columns(columnIndices.DurationsProbability).ToolTipText = "Stochastic Calculations are disabled for single-scenario models."
        End If


        Dim reservesProbsEntered As Boolean = False
        Dim ratesProbsEntered As Boolean = False
        Dim durationsProbsEntered As Boolean = False

        ' A single non-NaN value in any scenario keeps that column editable. Example: reserves
        ' probabilities NaN and 0.3 leave the reserves column enabled.
        For Each s As Scenario In m_Model.Scenarios
            If Not Double.IsNaN(s.ReservesProbability) Then reservesProbsEntered = True
            If Not Double.IsNaN(s.RatesProbability) Then ratesProbsEntered = True
            If Not Double.IsNaN(s.DurationsProbability) Then durationsProbsEntered = True
        Next

        If Not reservesProbsEntered Then
            dgvForecasts.DisableColumn(columnIndices.ReservesProbability, Nothing)
            dgvForecasts.Columns(columnIndices.ReservesProbability).ToolTipText = "Stochastic Calculations for Reserves are disabled because Scenario probabilities have not been entered."
        End If

        If Not ratesProbsEntered Then
            dgvForecasts.DisableColumn(columnIndices.RatesProbability, Nothing)
            dgvForecasts.Columns(columnIndices.RatesProbability).ToolTipText = "Stochastic Calculations for Rates are disabled because Scenario probabilities have not been entered."
        End If

        If Not durationsProbsEntered Then
            dgvForecasts.DisableColumn(columnIndices.DurationsProbability, Nothing)
            dgvForecasts.Columns(columnIndices.DurationsProbability).ToolTipText = "Stochastic Calculations for Durations are disabled because Scenario probabilities have not been entered."
        End If
    End Sub
    ''' <summary>
    ''' Works in two passes. The first writes definition i into row i, in model order. The second
    ''' sets each row's kind and moves every variant row to just below its parent. The second pass
    ''' finds rows by their entity rather than by i, because SetRowIndex reorders rows, so i no
    ''' longer matches the row index after a move.
    ''' </summary>
    Private Sub FillRows()

        Me.dgvForecasts.RowCount = Me.m_Model.ForecastDefinitions.Count

        Dim ForecastBeingAdded As ForecastDefinition
        Dim rowToFill As MasterParentChildDataGridViewRow

        For i As Integer = 0 To m_Model.ForecastDefinitions.Count - 1
            ForecastBeingAdded = Me.m_Model.ForecastDefinitions(i)
            rowToFill = dgvForecasts.ParentChildRow(i)
            TransferForecastDataToRow(ForecastBeingAdded, rowToFill)
        Next

        Dim ForecastDef As ForecastDefinition
        Dim newRowIndex As Integer
        Dim newParentRowIndex As Integer

        For i As Integer = 0 To Me.m_Model.ForecastDefinitions.Count - 1
            ForecastDef = Me.m_Model.ForecastDefinitions(i)
            newRowIndex = dgvForecasts.RowIndexOfEntity(ForecastDef)
            rowToFill = dgvForecasts.ParentChildRow(newRowIndex)

            If ForecastDef.IsVariant Then
                newParentRowIndex = dgvForecasts.RowIndexOfEntity(ForecastDef.ParentStandardForecastDefinition)
                ' No move is made when the row the grid would already take as parent is the
                ' declared parent. Example: the parent is at row 2 and the variant at row 5 under
                ' a different standard row at 4, so the variant moves to row 3.
                If newParentRowIndex <> rowToFill.FindAvailableParentAbove.Index Then
                    dgvForecasts.SetRowIndex(rowToFill, newParentRowIndex + 1)
                End If
                ' IsVariant is tested first, so a definition that is both variant and rollup is
                ' shown as a child row.
                rowToFill.SetAsChildRow()
            ElseIf ForecastDef.IsRollup Then
                rowToFill.SetAsMasterRow()
            Else
                rowToFill.SetAsParentRow()
            End If

        Next

    End Sub
    ''' <summary>
    ''' Cells 0 to 10 follow columnIndices; the three probabilities are formatted with "G12". After
    ''' those, each dimension column's Tag decides what its cell shows. Columns whose Tag is Nothing
    ''' are left untouched.
    ''' </summary>
    Private Sub TransferForecastDataToRow(ByRef xForecast As ForecastDefinition, ByRef xRow As MasterParentChildDataGridViewRow)
        xRow.Tag = xForecast
        xRow.Cells(0).Value = xForecast.Name
        xRow.Cells(1).Value = xForecast.Enabled
        xRow.Cells(2).Value = xForecast.WriteResultsToDbFlag
        xRow.Cells(3).Value = xForecast.IncrementalProfilesOutput
        xRow.Cells(4).Value = xForecast.ReportImpactsFlag
        xRow.Cells(5).Value = xForecast.IgnoreNodeConstraints
        xRow.Cells(6).Value = xForecast.IgnorePowerAndGhg
        xRow.Cells(7).Value = xForecast.AllowIndividualScenarios
        xRow.Cells(8).Value = m_Model.ConvertFromFieldToGuiUnitsString(xForecast.ReservesSumProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        xRow.Cells(9).Value = m_Model.ConvertFromFieldToGuiUnitsString(xForecast.RatesSumProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)
        xRow.Cells(10).Value = m_Model.ConvertFromFieldToGuiUnitsString(xForecast.DurationsSumProbability, PhysicalQuantityList.ftOther, 1, 1, "G12", 0)

        Dim DimensionToAdd As Object
        ' Runs from BasicColumns.Count (11) to ColumnCount - 2, which skips the last column,
        ' Description; that column is set by name below.
        For columnIndex As Integer = BasicColumns.Count To dgvForecasts.ColumnCount - 2
            DimensionToAdd = dgvForecasts.Columns(columnIndex).Tag
            If Not DimensionToAdd Is Nothing Then
                ' Exact runtime types are compared. A group or project cell gets False when the
                ' forecast excludes the entity, True when it is included with the default
                ' scenario, or a scenario name. Example: ScenarioRun is Base and the group maps to
                ' High: the cell shows "High" when individual scenarios are allowed, and True
                ' otherwise.
                If DimensionToAdd.GetType() Is GetType(ProjectGroup) Then
                    Dim matchingScenario As Scenario
                    If xForecast.ProjectGroups.TryGetValue(DimensionToAdd, matchingScenario) Then
                        If Not matchingScenario Is Nothing And xForecast.AllowIndividualScenarios And Not matchingScenario Is xForecast.ScenarioRun Then
                            xRow.Cells(columnIndex).Value = matchingScenario.ScenarioName
                        Else
                            xRow.Cells(columnIndex).Value = True
                        End If
                    Else
                        xRow.Cells(columnIndex).Value = False
                    End If
                ElseIf DimensionToAdd.GetType() Is GetType(FUTURES.Core.Project) Then
                    Dim matchingScenario As Scenario
                    If xForecast.UngroupedProjects.TryGetValue(DimensionToAdd, matchingScenario) Then
                        If Not matchingScenario Is Nothing And xForecast.AllowIndividualScenarios And Not matchingScenario Is xForecast.ScenarioRun Then
                            xRow.Cells(columnIndex).Value = matchingScenario.ScenarioName
                        Else
                            xRow.Cells(columnIndex).Value = True
                        End If
                    Else
                        xRow.Cells(columnIndex).Value = False
                    End If

                ElseIf DimensionToAdd.GetType() Is GetType(Scenario) OrElse _
                           DimensionToAdd.GetType() Is GetType(Run) Then
                    ' Compared by reference, so exactly the radio cell whose column Tag is the
                    ' forecast's ScenarioRun is ticked, and all the others are cleared.
                    If xForecast.ScenarioRun Is DimensionToAdd Then
                        xRow.Cells(columnIndex).Value = True
                    Else
                        xRow.Cells(columnIndex).Value = False
                    End If
                End If
            End If
        Next
        ' Addressed by name because its index moves with the number of scenario, group and project
        ' columns.
        xRow.Cells("Description").Value = xForecast.Description

    End Sub
    ''' <summary>
    ''' Adds the column to the grid, to the given kind list and to header band 0, so it assumes
    ''' CreateColumns has already created group 0. Sorting is turned off for every column: row order
    ''' is what btnOK_Click uses to assign variant parents and each definition's Index.
    ''' </summary>
    Private Sub InitializeDGVColumn(ByRef dgvColumn As DataGridViewColumn,
                                    ByVal colName As String,
                                    ByVal headerText As String,
                                    ByVal isFrozen As Boolean,
                                    ByVal columnGroup As List(Of DataGridViewColumn))

        Me.dgvForecasts.Columns.Add(dgvColumn)
        columnGroup.Add(dgvColumn)
        dgvForecasts.ColumnGroups(0).AddColumn(dgvColumn)

        With dgvColumn
            .Name = colName
            .HeaderText = headerText
            .Frozen = isFrozen
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With
    End Sub
    ''' <summary>
    ''' The order of the calls below must match columnIndices and the fixed Cells(0..10) in
    ''' TransferForecastDataToRow and btnOK_Click. Example: with 3 scenarios, 2 groups and 4
    ''' ungrouped projects, the scenario columns are 11 to 13, the groups 14 to 15, the projects 16
    ''' to 19 and Description 20.
    ''' </summary>
    Private Sub CreateColumns()

        Dim newColumn As DataGridViewColumn
        Dim ungroupedProjectList = m_Model.UngroupedProjects

        Me.dgvForecasts.AddColumnGroup()

        With dgvForecasts.ColumnGroups(0)
            .FractionOfHeaderHeight = 0.33
            .HeaderText = ""
        End With

        ' Only Name and Enabled are frozen, so they stay visible while the user scrolls across the
        ' scenario and project columns.
        NameColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(NameColumn, "Forecasts", "Forecasts", True, BasicColumns)

        EnabledColumn = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(EnabledColumn, "Enabled", "Enabled", True, BasicColumns)
        EnabledColumn.ToolTipText = "If unticked, no calculations are carried out"

        WriteResultsColumn = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(WriteResultsColumn, "WriteResults", "Write Results to Database", False, BasicColumns)
        WriteResultsColumn.ToolTipText = "If unticked, output profiles are not written to the database (but can still be accessed from memory)"

        IncrementsSeparatelyColumn = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(IncrementsSeparatelyColumn, "IncrementsSeparately", "Report incremental profiles separately", False, BasicColumns)
        IncrementsSeparatelyColumn.ToolTipText = "If ticked, Well and Reporting Group output profiles do not include incrementals. (Reservoir and Nodes profiles always include incrementals)."

        ReportImpactsColumn = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(ReportImpactsColumn, "ReportImpacts", "Report initial impact of activities", False, BasicColumns)
        ReportImpactsColumn.ToolTipText = "If ticked, reports the initial impact (on head node calendar day rates) of new wells, Planned Changes and Curbs"

        IgnoreConstraintsColumn = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(IgnoreConstraintsColumn, "IgnoreNodeConstraints", "Ignore normal node constraints", False, BasicColumns)
        IgnoreConstraintsColumn.ToolTipText = "Gives an 'Unconstrained' forecast, limited by well and 'Key Node' constraints"

        IgnorePowerAndGhgColumn = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(IgnorePowerAndGhgColumn, "IgnorePowerAndGhG", "Ignore power and GHG", False, BasicColumns)
        IgnorePowerAndGhgColumn.ToolTipText = "Gives a forecast without power and greenhouse gases calculations"

        AllowIndividualScenarios = New DataGridViewCheckBoxColumn
        InitializeDGVColumn(AllowIndividualScenarios, "AllowIndividualScenarios", "Allow Individual Scenarios", False, BasicColumns)
        AllowIndividualScenarios.ToolTipText = "Allows setting individual scenarios for each project or project group, independent of the forecast scenario"

        ReservesProbSumColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(ReservesProbSumColumn, "ReservesSumProbability", "Cumulative Probability for Reserves", False, BasicColumns)
        ReservesProbSumColumn.ToolTipText = "Cumulative probabilities for the sums of all wells"

        RatesProbSumColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(RatesProbSumColumn, "RatesSumProbability", "Cumulative Probability for Rates", False, BasicColumns)
        RatesProbSumColumn.ToolTipText = "Cumulative probabilities for the sums of all wells"

        DurationsProbSumColumn = New DataGridViewTextBoxColumn
        InitializeDGVColumn(DurationsProbSumColumn, "DurationsSumProbability", "Cumulative Probability for Durations", False, BasicColumns)
        DurationsProbSumColumn.ToolTipText = "Cumulative probabilities for the sums of all wells"

        Me.dgvForecasts.AddColumnGroup()

        With dgvForecasts.ColumnGroups(1)
            .FractionOfHeaderHeight = 0.33
            .HeaderText = "Scenarios"
        End With


        ' Each Tag holds its Scenario, which btnOK_Click reads back into ScenarioRun. The column
        ' Name is the scenario name.
        For Each s As Scenario In m_Model.Scenarios
            newColumn = New DataGridViewRadioButtonColumn
            Me.dgvForecasts.Columns.Add(newColumn)
            Me.ScenarioColumns.Add(newColumn)
            dgvForecasts.ColumnGroups(1).AddColumn(newColumn)
            newColumn.Tag = s

            newColumn.DefaultCellStyle.BackColor = Color.LightGoldenrodYellow
            newColumn.HeaderText = s.ScenarioName
            newColumn.Name = s.ScenarioName
            newColumn.ToolTipText = s.Description
        Next

        Me.dgvForecasts.AddColumnGroup()
        With dgvForecasts.ColumnGroups(2)
            .FractionOfHeaderHeight = 0.33
            .HeaderText = "Project Groups"
        End With

        ' A cell of this kind holds "<Not included>" when unchecked, "<Default scenario>" when
        ' checked, or a scenario name picked from Items. The column's Tag is the ProjectGroup.
        For Each pg In m_Model.ProjectGroups
            Dim newDGVColumn As New DataGridViewCheckBoxDropDownColumn
            With newDGVColumn
                .UncheckedValue = "<Not included>"
                .CheckedValue = "<Default scenario>"
                .BackgroundColorOnCheck = pg.Color
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

                ' Items list every scenario, the forecast's own included; btnOK_Click stores
                ' picking the forecast's own scenario the same way as the default.
                .Items.AddRange(m_Model.Scenarios.Select(Function(x) x.ScenarioName).ToArray)
            End With

            newColumn = newDGVColumn

            Me.dgvForecasts.Columns.Add(newColumn)
            Me.ProjectGroupColumns.Add(newColumn)
            Me.dgvForecasts.ColumnGroups(2).AddColumn(newColumn)
            newColumn.Tag = pg
            newColumn.HeaderText = pg.Name
            newColumn.Name = pg.Name

            ' Empty groups still get a column, but it is greyed and carries a tooltip saying so.
            If pg.IsEmpty Then
                IndicateColumnForEmptyProject(newColumn)
            Else
                newColumn.ToolTipText = pg.GetProjectsAndEntitiesText()
            End If
        Next

        ' Band 3's header is set at the end of this method, depending on UseProjectGroups.
        Me.dgvForecasts.AddColumnGroup()
        With dgvForecasts.ColumnGroups(3)
            .FractionOfHeaderHeight = 0.33
        End With

        For Each proj In ungroupedProjectList
            Dim newDGVColumn As New DataGridViewCheckBoxDropDownColumn
            With newDGVColumn
                .UncheckedValue = "<Not included>"
                .CheckedValue = "<Default scenario>"
                .BackgroundColorOnCheck = proj.Color
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing

                .Items.AddRange(m_Model.Scenarios.Select(Function(x) x.ScenarioName).ToArray)
            End With

            newColumn = newDGVColumn

            Me.dgvForecasts.Columns.Add(newColumn)
            Me.UngroupedProjectColumns.Add(newColumn)
            Me.dgvForecasts.ColumnGroups(3).AddColumn(newColumn)
            newColumn.Tag = proj
            newColumn.HeaderText = proj.Name
            newColumn.Name = proj.Name

            If proj.IsEmpty Then
                IndicateColumnForEmptyProject(newColumn)
            Else
                newColumn.ToolTipText = proj.GetEntitiesText()
            End If
        Next

        ' Added last and outside every band and kind list; the loops that stop at ColumnCount - 2
        ' rely on Description being the final column.
        DescriptionColumn = New DataGridViewTextBoxColumn
        'Add all columns before this one
        Me.dgvForecasts.Columns.Add(DescriptionColumn)

        With DescriptionColumn
            .HeaderText = "Description"
            .Name = "Description"
            .SortMode = DataGridViewColumnSortMode.NotSortable
        End With

        If m_Model.UseProjectGroups Then
            dgvForecasts.ColumnGroups(3).HeaderText = "Ungrouped Projects"
        Else
            dgvForecasts.ColumnGroups(3).HeaderText = "Projects"
        End If

    End Sub
    ''' <summary>
    ''' Runs before a typed value is committed; setting e.Cancel keeps the editor open on the bad
    ''' value.
    ''' </summary>
    Private Sub dgvForecasts_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvForecasts.CellValidating
        Try
            If Me.m_initialising Then Exit Sub

            With Me.dgvForecasts

                Select Case e.ColumnIndex
                    Case columnIndices.ForecastName
                        Dim newName As String = e.FormattedValue.ToString
                        ' Increment is off, so IsNameOk only tests newName and does not change it;
                        ' TableNameCheck and the other rows' names decide.
                        If Not IsNameOk(newName, .Item(e.ColumnIndex, e.RowIndex)) Then
                            e.Cancel = True
                        End If

                    Case columnIndices.ReservesProbability,
                         columnIndices.RatesProbability,
                             columnIndices.DurationsProbability
                        ' A blank value is accepted. Any other value must be a number, read as the
                        ' save reads it, so ".25" passes and "1.2" or "abc" is refused. The range is
                        ' 0 to 1 inclusive.
                        If Not String.IsNullOrWhiteSpace(e.FormattedValue) Then
                            ' Non-numeric text becomes -1, so it falls into the out-of-range
                            ' branch and gets the same message.
                            Dim probabilityValue As Double = If(IsNumeric(e.FormattedValue), Core.Utilities.ftCDbl(e.FormattedValue), -1)
                            If probabilityValue > 1 Or probabilityValue < 0 Then
                                EvvezoTaskDialog.EvvezoMessageBox.Show("Please enter a number from 0 to 1, or press <Esc> to cancel.",
                                    "Edit Forecasts", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                e.Cancel = True
                            End If
                        End If
                End Select

            End With

        Catch ex As Exception
            e.Cancel = True
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' After a probability is committed, its text is replaced by the Double that ftCDbl parses.
    ''' Setting Value raises this event again, and the Double test below ends that second pass.
    ''' </summary>
    Private Sub dgv_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvForecasts.CellValueChanged
        Try
            If Me.m_initialising Then Exit Sub

            Dim dgv As EvvezoDataGridView = CType(sender, EvvezoDataGridView)

            Select Case e.ColumnIndex
                Case columnIndices.ReservesProbability,
                         columnIndices.RatesProbability,
                             columnIndices.DurationsProbability
                    ' A blank cell stays blank; btnOK_Click later passes it through
                    ' ConvertFromGuiStringToFieldUnits.
                    If String.IsNullOrWhiteSpace(dgv.Item(e.ColumnIndex, e.RowIndex).Value) Then Exit Sub
                    If TypeOf dgv.Item(e.ColumnIndex, e.RowIndex).Value Is Double Then Exit Sub ' Mono raises this event even for an unchanged value
                    dgv.Item(e.ColumnIndex, e.RowIndex).Value = Core.Utilities.ftCDbl(dgv.Item(e.ColumnIndex, e.RowIndex).Value)
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Collects the column 0 names of every row except the edited cell's own row, then passes them
    ''' to TableNameCheck with the model and the ForecastDefinition type. With
    ''' IncrementNameIfNotUnique True, NameToCheck may come back changed through ByRef;
    ''' AddNewForecast relies on that.
    ''' </summary>
    Private Function IsNameOk(ByRef NameToCheck As String,
                              ByVal CellToCheck As DataGridViewCell,
                              Optional IncrementNameIfNotUnique As Boolean = False) As Boolean

        ' A name equal to the cell's current value is accepted without any check.
        If Not CellToCheck Is Nothing AndAlso NameToCheck = CStr(CellToCheck.Value) Then Return True 'No point checking its unique against itself

        Dim usedNames As New Specialized.StringCollection
        For r As Integer = 0 To Me.dgvForecasts.RowCount - 1

            ' With no cell, every row's name counts as used, as for a brand-new forecast.
            If CellToCheck Is Nothing OrElse Not r = CellToCheck.OwningRow.Index Then
                usedNames.Add(Me.dgvForecasts.Item(0, r).Value)
            End If
        Next

        Return dgvForecasts.TableNameCheck(NameToCheck,
                                      m_Model,
                                      GetType(ForecastDefinition),
                                      usedNames,
                                      IncrementNameIfNotUnique)

    End Function

    '**Closing Sub-section**
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.IsClosingFromOkOrCancelButton = True
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the grid back into the model in two passes; the form closes only if both finish
    ''' without an exception.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Try
            Dim dgvRow As MasterParentChildDataGridViewRow
            Dim colForecastIsIncludedIn As DataGridViewColumn

            Me.IsClosingFromOkOrCancelButton = True

            If dgvForecasts.Rows.Count = 0 Then
                Throw New ApplicationException("It is necessary to have at least one Forecast defined.")
            End If

            Dim ForecastDef As ForecastDefinition
            Dim forecastRowIndex As Integer
            ' Runs from last to first so that, if Delete removes the definition from
            ' ForecastDefinitions, indices not yet visited stay valid.
            For i As Integer = m_Model.ForecastDefinitions.Count - 1 To 0 Step -1
                ForecastDef = m_Model.ForecastDefinitions.Item(i)
                forecastRowIndex = Me.dgvForecasts.RowIndexOfEntity(ForecastDef)

                If forecastRowIndex = -1 Then
                    'This forecast no longer exists, so delete it
                    ForecastDef.Delete(Nothing)
                    'No point continuing to the rest of the processing
                    Continue For
                End If
                'Otherwise we need to rename and update according to the other columns.
                ForecastDef.Name = Me.dgvForecasts.Rows(forecastRowIndex).Cells(0).Value

                ' Every surviving parent link is cleared, so the next pass rebuilds links from row
                ' order alone.
                ForecastDef.ParentStandardForecastDefinition = Nothing
            Next


            Dim lastParentForecastDefinition As ForecastDefinition = Nothing
            Dim DisabledForecastNames As New List(Of String)

            ' Goes in row order. A row whose Tag is Nothing was added in this form and gets a new
            ' definition. Index takes the row position, so the model follows the grid's order. A
            ' child row's parent is the nearest non-child row above it, rollup rows included.
            ' Example: rows StdA, VarB, RollC, VarD give B the parent A and D the parent C.
            For Each dgvRow In Me.dgvForecasts.Rows

                ForecastDef = CType(dgvRow.Tag, ForecastDefinition)

                If ForecastDef Is Nothing Then
                    'Create new Forecast
                    ForecastDef = New ForecastDefinition(Me.m_Model, CType(dgvRow.Cells(0).Value, String))
                    dgvRow.Tag = ForecastDef
                End If

                'Update the Index in all cases
                ForecastDef.Index = dgvRow.Index

                If dgvRow.IsChild Then 'It's a Variant
                    ' A child row with no non-child row above it has no parent to take. The
                    ' exception stops the loop at this row, and the form stays open.
                    If lastParentForecastDefinition Is Nothing Then Throw New ApplicationException(ForecastDef.Name & " - unable to find parent Forecast. Please contact Vendor Support - tel +44 20 7946 0000 or email support@vendor.example. ")
                    ForecastDef.ParentStandardForecastDefinition = lastParentForecastDefinition
                    ' The parent's Enabled was already copied from its own row earlier in this
                    ' pass, because parent rows always come first. Only the names are collected
                    ' here; Enabled is still set from this row's cell below.
                    If Not ForecastDef.ParentStandardForecastDefinition.Enabled And CBool(dgvRow.Cells(1).Value) Then DisabledForecastNames.Add(ForecastDef.Name)

                Else
                    lastParentForecastDefinition = ForecastDef
                    ForecastDef.ParentStandardForecastDefinition = Nothing
                    ' IsRollup is assigned only for non-child rows; a variant's flag is left as it
                    ' was.
                    ForecastDef.IsRollup = dgvRow.IsMaster
                End If


                'N.B. Bit of a fudge, but really just want to set leftmost columns to match the grid,
                ForecastDef.WriteResultsToDbFlag = CBool(dgvRow.Cells(2).Value)
                ForecastDef.IgnoreNodeConstraints = CBool(dgvRow.Cells(5).Value)
                ForecastDef.IgnorePowerAndGhg = CBool(dgvRow.Cells(6).Value)
                ForecastDef.ReportImpactsFlag = CBool(dgvRow.Cells(4).Value)
                ForecastDef.AllowIndividualScenarios = CBool(dgvRow.Cells(7).Value)
                ForecastDef.Description = CStr(dgvRow.Cells("Description").Value)

                ForecastDef.IncrementalProfilesOutput = CBool(dgvRow.Cells(3).Value)
                ForecastDef.Enabled = CBool(dgvRow.Cells(1).Value)
                ForecastDef.ReservesSumProbability = m_Model.ConvertFromGuiStringToFieldUnits(CStr(dgvRow.Cells(8).Value), PhysicalQuantityList.ftOther, 1, 1)
                ForecastDef.RatesSumProbability = m_Model.ConvertFromGuiStringToFieldUnits(CStr(dgvRow.Cells(9).Value), PhysicalQuantityList.ftOther, 1, 1)
                ForecastDef.DurationsSumProbability = m_Model.ConvertFromGuiStringToFieldUnits(CStr(dgvRow.Cells(10).Value), PhysicalQuantityList.ftOther, 1, 1)

                'We need to know which column (just one) the 
                'forecast is set in so we can match it with the
                'right scenario.
                For Each colForecastIsIncludedIn In ScenarioColumns
                    ' If several scenario cells were True, the last one wins. If none is True,
                    ' ScenarioRun keeps its previous value.
                    If Convert.ToBoolean(dgvRow.Cells(colForecastIsIncludedIn.Index).Value) Then
                        ForecastDef.ScenarioRun = CType(colForecastIsIncludedIn.Tag, Scenario)
                    End If
                Next

                'Now need to copy the right-hand columns back.
                ForecastDef.ProjectGroups.Clear()
                ' Rebuilt from scratch after ScenarioRun is set, because the comparison below
                ' depends on it. A checked cell maps the group to Nothing (default), and an
                ' unchecked cell leaves it out. Otherwise the cell holds a scenario name, which is
                ' kept only when individual scenarios are allowed and it differs from ScenarioRun.
                ' Example: with ScenarioRun Base, "High" gives High and "Base" gives Nothing.
                For Each colPG In ProjectGroupColumns
                    Dim checklist = CType(dgvRow.Cells(colPG.Index), DataGridViewCheckBoxDropDownCell)

                    If checklist.IsChecked Then
                        ForecastDef.ProjectGroups.Add(CType(colPG.Tag, ProjectGroup), Nothing)

                    ElseIf checklist.IsUnchecked Then
                        'Do nothing
                    Else
                        'Set the Scenario for this PG
                        Dim MatchingScenario As Scenario = Nothing
                        If ForecastDef.AllowIndividualScenarios Then
                            MatchingScenario = m_Model.ScenarioFoundFromName(CStr(checklist.Value))
                            If MatchingScenario Is ForecastDef.ScenarioRun Then MatchingScenario = Nothing
                        End If
                        ForecastDef.ProjectGroups.Add(CType(colPG.Tag, ProjectGroup), MatchingScenario)
                    End If
                Next

                ' Same mapping as the project groups above, applied to the ungrouped-project
                ' columns.
                ForecastDef.UngroupedProjects.Clear()
                For Each colProj In UngroupedProjectColumns
                    Dim checklist = CType(dgvRow.Cells(colProj.Index), DataGridViewCheckBoxDropDownCell)
                    If checklist.IsChecked Then
                        ForecastDef.UngroupedProjects.Add(CType(colProj.Tag, Project), Nothing)
                    ElseIf checklist.IsUnchecked Then
                        'Do nothing
                    Else
                        Dim MatchingScenario As Scenario = Nothing
                        If ForecastDef.AllowIndividualScenarios Then
                            MatchingScenario = m_Model.ScenarioFoundFromName(checklist.Value)
                            If MatchingScenario Is ForecastDef.ScenarioRun Then MatchingScenario = Nothing
                        End If
                        ForecastDef.UngroupedProjects.Add(CType(colProj.Tag, Project), MatchingScenario)
                    End If
                Next
            Next

            m_Model.VariantSalesFlag = VariantSalesCheckBox.Checked

            If DisabledForecastNames.Count > 0 Then
                EvvezoTaskDialog.EvvezoMsgBox("NB - FUTURES automatically disables all Variant Forecasts whose parent Standard Forecasts are disabled.", MsgBoxStyle.Information, "Variant Forecasts disabled because of parent Standard Forecast")
            End If

            ' Set on every successful OK, whether or not any value changed.
            m_Model.ChangesMadeButNotSaved = True
            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    '**Move-Add-Delete sub-section**
    Private Sub addItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles addItemButton.Click
        Try
            AddNewForecast()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the 11 basic values plus index 11, the first scenario column, and returns the new row
    ''' index. When rows already exist, the new row takes the previous row's name plus "_Copy", made
    ''' unique, and copies columns 2 to ColumnCount - 2 from it. Enabled and Description are
    ''' therefore not copied. Example: "Base" above gives "Base_Copy", or an incremented form if
    ''' that name is taken.
    ''' </summary>
    Private Function AddNewForecast() As Integer
        Dim newID As String = "Forecast_1"

        ' Called for its ByRef effect: "Forecast_1" comes back changed if the name is already
        ' used.
        IsNameOk(newID, Nothing, True)

        Dim newRowValues(11) As Object
        newRowValues(0) = newID
        newRowValues(1) = True 'Enabled
        newRowValues(2) = True 'Write Results
        newRowValues(3) = False 'Report incremental profiles separately
        newRowValues(4) = True 'Report impacts of activities
        newRowValues(5) = False 'Ignore Normal Constraints
        newRowValues(7) = False 'Allow Individual Scenarios
        newRowValues(11) = True 'First scenario
        Dim rowIndex As Integer = dgvForecasts.AddNewRow(newRowValues)

        If rowIndex > 0 Then
            Dim newRow = dgvForecasts.Rows(rowIndex)
            Dim previousRow = dgvForecasts.Rows(rowIndex - 1)
            Dim cellText As String = previousRow.Cells(0).Value.ToString & "_Copy"
            IsNameOk(cellText, Nothing, True)
            newRow.Cells(0).Value = cellText

            'Copy state of columns from row above
            For i As Integer = 2 To dgvForecasts.Columns.Count - 2
                newRow.Cells(i).Value = previousRow.Cells(i).Value
            Next

        End If

        ' Shows the new row's kind on the type radio buttons, with the guard flag so the row is
        ' not retyped.
        UpdateRadioButtonsDisplay(dgvForecasts.Rows(rowIndex))

        Return rowIndex
    End Function
    ''' <summary>
    ''' Rows are removed only from the grid; the matching definitions are deleted in btnOK_Click.
    ''' </summary>
    Private Sub deleteItemButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles deleteItemButton.Click
        Try
            dgvForecasts.DeleteAllSelectedRows()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub moveUpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveUpButton.Click
        Try
            Me.dgvForecasts.MoveUpAllRowsInSelection()
            ' The current cell's row after the move decides which buttons are enabled.
            UpdateEnabling(Me.dgvForecasts.CurrentCellAddress.Y)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub moveDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles moveDownButton.Click
        Try
            Me.dgvForecasts.MoveDownAllRowsInSelection()
            UpdateEnabling(Me.dgvForecasts.CurrentCellAddress.Y)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub dgvForecasts_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvForecasts.RowEnter
        Try
            UpdateEnabling(e.RowIndex)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' A negative index means there is no row, so every row action is disabled. Row 0 cannot move
    ''' up. A child at row 1 cannot move up either, because row 0 has nothing above it to act as its
    ''' parent. The last row cannot move down.
    ''' </summary>
    Private Sub UpdateEnabling(ByVal rowIndex As Integer)
        If rowIndex < 0 Then
            deleteItemButton.Enabled = False
            moveDownButton.Enabled = False
            moveUpButton.Enabled = False
            ForecastTypeGroupBox.Enabled = False
            Exit Sub
        End If

        Dim currentRow As MasterParentChildDataGridViewRow = dgvForecasts.ParentChildRow(rowIndex)
        ForecastTypeGroupBox.Enabled = True
        deleteItemButton.Enabled = True

        If rowIndex = 0 Or rowIndex = 1 AndAlso currentRow.IsChild Then
            moveUpButton.Enabled = False
        Else
            moveUpButton.Enabled = True
        End If

        If rowIndex = dgvForecasts.RowCount - 1 Then
            moveDownButton.Enabled = False
        Else
            moveDownButton.Enabled = True
        End If

        UpdateRadioButtonsDisplay(currentRow)
    End Sub
    ''' <summary>
    ''' Sets exactly one type button from the row kind, with master taking precedence over child.
    ''' </summary>
    Private Sub UpdateRadioButtonsDisplay(currentRow As MasterParentChildDataGridViewRow)

        m_CodeIsUpdatingRadioButtons = True
        If currentRow.IsMaster Then
            RollupRadioButton.Checked = True
        ElseIf currentRow.IsChild Then
            VariantRadioButton.Checked = True
        Else
            StandardRadioButton.Checked = True
        End If
        m_CodeIsUpdatingRadioButtons = False
    End Sub
    Private Sub AddNewForecastToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewForecastToolStripMenuItem.Click
        Try
            AddNewForecast()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteForecastToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteForecastToolStripMenuItem.Click
        Try
            dgvForecasts.DeleteAllSelectedRows()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CheckSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CheckSelectedToolStripMenuItem.Click
        Try
            CheckUncheckAll(True)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
    Private Sub UncheckSelectedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UncheckSelectedToolStripMenuItem.Click
        Try
            CheckUncheckAll(False)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub
    Private Sub CheckUncheckAll(ByVal Value As Boolean)

        ' Only cells in columns that are not read-only are set. EndEdit commits the values.
        For Each c In dgvForecasts.SelectedVisibleCells()
            If Not c.OwningColumn.ReadOnly Then c.Value = Value
        Next
        dgvForecasts.EndEdit() 'Needed to set their value.
    End Sub
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            'It's always possible to add a new forecast
            AddNewForecastToolStripMenuItem.Enabled = True
            If dgvForecasts.CurrentCell Is Nothing Then
                DeleteForecastToolStripMenuItem.Enabled = False
            Else
                DeleteForecastToolStripMenuItem.Enabled = True
            End If

            ' Check and uncheck are offered only when the selection avoids column 0 and
            ' Description, and does not overlap columns 8 to 10 + scenario count (the
            ' probabilities and the scenario radios). Example: with 3 scenarios, a selection
            ' spanning columns 5 to 9 is refused, columns 2 to 7 are allowed, and so are project
            ' columns from 14 up to before Description.
            Dim minColumn As Integer = dgvForecasts.MinColumnOfSelection(True)
            Dim maxColumn As Integer = dgvForecasts.MaxColumnOfSelection(True)

            'Disallow if there are no cells selected, 
            'or the pointer is on the Forecast Name column,
            'or the currently selected cells include other columns.
            If minColumn = 0 OrElse
                    maxColumn = dgvForecasts.ColumnCount - 1 OrElse
                    minColumn <= 10 + m_Model.Scenarios.Count And maxColumn >= 8 Then
                CheckSelectedToolStripMenuItem.Enabled = False
                UncheckSelectedToolStripMenuItem.Enabled = False

            Else
                CheckSelectedToolStripMenuItem.Enabled = True
                UncheckSelectedToolStripMenuItem.Enabled = True
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only sets a type radio button; that button's CheckedChanged handler then retypes the current
    ''' row, because the guard flag is False here.
    ''' </summary>
    Private Sub SetForecastTypeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SetAsVariantForecastToolStripMenuItem.Click, SetAsStandardForecastToolStripMenuItem.Click, SetAsRollUpToolStripMenuItem.Click
        Try
            If dgvForecasts.CurrentRow Is Nothing Then Exit Sub

            If sender Is SetAsRollUpToolStripMenuItem Then
                RollupRadioButton.Checked = True
            ElseIf sender Is SetAsStandardForecastToolStripMenuItem Then
                StandardRadioButton.Checked = True
            Else
                VariantRadioButton.Checked = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub IndicateColumnForEmptyProject(ByVal ColumnToIndicate As DataGridViewColumn)
        With ColumnToIndicate
            .HeaderCell.Style.ForeColor = System.Drawing.SystemColors.GrayText
            .DefaultCellStyle.BackColor = System.Drawing.SystemColors.ControlLight
            .ToolTipText = "Project is empty"
            .CellTemplate.ToolTipText = "Project is empty"
        End With
    End Sub

    ''' <summary>
    ''' The header height is set to 200, shrunk to fit the text, then enlarged by half, leaving room
    ''' for the group band drawn in 0.33 of the header. Example: a fitted height of 60 becomes 90.
    ''' Description then fills the remaining width, at least 100, and the other columns size to
    ''' their content.
    ''' </summary>
    Private Sub ForecastsForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            With dgvForecasts
                .ColumnHeadersHeight = 200
                .AutoResizeColumnHeadersHeight()
                .ColumnHeadersHeight = CInt(.ColumnHeadersHeight * 1.5)
                DescriptionColumn.MinimumWidth = 100
                DescriptionColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .AutoResizeColumns()
            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on the button losing its check as well as on the one gaining it, so
    ''' only the newly checked button retypes the current row.
    ''' </summary>
    Private Sub RollupRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles VariantRadioButton.CheckedChanged, StandardRadioButton.CheckedChanged, RollupRadioButton.CheckedChanged
        Try
            If m_CodeIsUpdatingRadioButtons Then Exit Sub

            If Not CType(sender, RadioButton).Checked Then Exit Sub

            Dim currentRow As MasterParentChildDataGridViewRow = dgvForecasts.CurrentRow

            If sender Is RollupRadioButton Then
                currentRow.SetAsMasterRow()
            ElseIf sender Is StandardRadioButton Then
                currentRow.SetAsParentRow()
            Else
                currentRow.SetAsChildRow()
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the flag before it is edited. For any group or project cell, editing is cancelled
    ''' unless the row's Allow Individual Scenarios cell (column 7) is ticked.
    ''' </summary>
    Private Sub dgvForecasts_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvForecasts.CellBeginEdit
        Try
            If e.ColumnIndex = columnIndices.AllowIndividualScenarios Then
                'Store the value before editting.
                m_IsIndivScenarioAllowedBeforeEdit = CBool(dgvForecasts.Item(e.ColumnIndex, e.RowIndex).Value)
            ElseIf dgvForecasts.Columns(e.ColumnIndex).GetType() Is GetType(DataGridViewCheckBoxDropDownColumn) Then
                If Not CBool(dgvForecasts.Item(columnIndices.AllowIndividualScenarios, e.RowIndex).Value) Then e.Cancel = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only a change from True to False asks for confirmation. A prompt result of 0 puts True back.
    ''' Otherwise every group or project cell that is not unchecked is reset to checked (the default
    ''' scenario). Example: "High" becomes "&lt;Default scenario&gt;", while "&lt;Not included&gt;"
    ''' stays.
    ''' </summary>
    Private Sub dgvForecasts_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvForecasts.CellEndEdit
        Try
            If e.ColumnIndex = columnIndices.AllowIndividualScenarios Then
                If Not CBool(dgvForecasts.Item(e.ColumnIndex, e.RowIndex).Value) And m_IsIndivScenarioAllowedBeforeEdit Then
                    If EvvezoTaskDialog.ShowWarningWithPrompt(Me, "This will reset all the projects and project groups with individual scenarios to the default forecast scenario", "Individual scenarios will be set to default.", "", "") = 0 Then
                        dgvForecasts.Item(e.ColumnIndex, e.RowIndex).Value = m_IsIndivScenarioAllowedBeforeEdit
                    Else
                        RemoveIndividualScenarios(e.RowIndex)
                    End If
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses TryCast so that a cell of any other type is skipped.
    ''' </summary>
    Private Sub RemoveIndividualScenarios(rowIndex As Integer)
        For Each col As DataGridViewColumn In ProjectGroupColumns
            Dim cell = TryCast(dgvForecasts.Item(col.Index, rowIndex), DataGridViewCheckBoxDropDownCell)
            If Not cell Is Nothing AndAlso Not cell.IsUnchecked Then cell.IsChecked = True
        Next
        For Each col As DataGridViewColumn In UngroupedProjectColumns
            Dim cell = TryCast(dgvForecasts.Item(col.Index, rowIndex), DataGridViewCheckBoxDropDownCell)
            If Not cell Is Nothing AndAlso Not cell.IsUnchecked Then cell.IsChecked = True
        Next

    End Sub

#Region "Enums"

    ''' <summary>
    ''' Only these 11 positions are fixed. They must match the order in which CreateColumns adds the
    ''' basic columns, because later columns start at index 11.
    ''' </summary>
    Private Enum columnIndices As Integer
        ForecastName = 0
        Enabled = 1
        WriteResults = 2
        ReportIncrementsSeparately = 3
        ReportImpacts = 4
        IgnoreConstraints = 5
        IgnorePowerAndGhg = 6
        AllowIndividualScenarios = 7
        ReservesProbability = 8
        RatesProbability = 9
        DurationsProbability = 10
    End Enum

#End Region

End Class
