' Provides two table-editing forms for wells and work sequences. The well segment form reads each
' well's historical production profile before the base class builds its rows. Its decline-options
' button opens a dialog and, only when the user changes a choice, saves the grid, stores the new
' choices and rebuilds all columns and rows. The work sequence form defines grouped columns bound
' to WorkSequence and then fills its two combo-box columns from the model's currencies and cash
' flows.
Imports FUTURES.Core

Partial Public Class TableEditWellSegmentForm : Inherits TableEditFormUnbound

#Region "Initialization Code"
    Private Sub InitializeComponent()
        SuspendLayout()
        '
        'TableEditWellSegmentForm
        '
        ClientSize = New Size(552, 300)
        Name = "TableEditWellSegmentForm"
        ResumeLayout(False)
        PerformLayout()

    End Sub
#End Region

#Region "Populate Table"
    Public Overrides Function PopulateRows() As Integer
        ' The property getter's value is thrown away, because only the side effect of reading it
        ' matters, and the loop must finish before MyBase.PopulateRows so the rows include what
        ' the reads produced.
        For Each Entity As Well In EntitiesCollection ' Just need to get the profiles to add any new scenario profiles (e.g. infill well)  
            Dim discard = Entity.HistoricalProductionProfile
        Next

        Return MyBase.PopulateRows

    End Function

#End Region

#Region "Use Decline"


    Private Sub DeclineOptionsButton_Click(sender As Object, e As EventArgs) Handles DeclineOptionsButton.Click

        Try
            Dim DeclineForm = New TableEditWellDeclineOptionsForm
            ' Both radio pairs start from the stored model flag and user setting, so the dialog
            ' opens showing the current choices.
            If ParentModel.UserInputsDeclineRateNotUR Then DeclineForm.EnterDeclineRateRadioButton.Checked = True Else DeclineForm.EnterUrRadioButton.Checked = True
            If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart Then DeclineForm.EnterOnPlateauRadioButton.Checked = True Else DeclineForm.EnterPredictionStartRadioButton.Checked = True
            Dim result As DialogResult = DeclineForm.ShowDialog()
            If result = DialogResult.OK Then
                Dim ChangeMade As Boolean
                ' ChangeMade is only True when at least one of the two choices differs from what
                ' is stored, so pressing OK without a change skips the costly rebuild.
                If (ParentModel.UserInputsDeclineRateNotUR <> DeclineForm.EnterDeclineRateRadioButton.Checked) Or (frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart <> DeclineForm.EnterOnPlateauRadioButton.Checked) Then ChangeMade = True
                If ChangeMade Then
                    ' The grid is written back to the entities before the settings change and
                    ' before the rows are cleared, otherwise any unsaved edits in the grid would
                    ' be lost.
                    WriteTableToEntity()
                    'IF NECESSARY need to store the user decline decisions
                    ParentModel.UserInputsDeclineRateNotUR = DeclineForm.EnterDeclineRateRadioButton.Checked
                    frmMainV2.Instance.MyFutureUserSettings.CoreSettings.InputForDeclinesIsOnPlateauNotPredictionStart = DeclineForm.EnterOnPlateauRadioButton.Checked
                    'need to refresh screen after this can't just set hide columns 
                    DGVEditTable.Rows.Clear() ' removes all rows
                    ' The rebuild order matters: the grid is emptied first, then columns are
                    ' recreated for the new input mode, then the table is set up, and rows are
                    ' filled last into those columns.
                    DGVEditTable.Columns.Clear() 'removes all columns
                    CreateTableSpecificColumns()
                    SetupTable() 'NEW may not be necessary though - done in create columns in tableformbase
                    PopulateRows()
                End If
            End If

            DeclineForm.Dispose()
        Catch ex As Exception
            ' Any exception from the dialog or from the rebuild is passed to ErrorsFromGUI rather
            ' than escaping the click handler.
            ErrorsFromGUI(True, ex, "", Nothing)

        End Try


    End Sub

#End Region

End Class
''' <summary>
''' Data-bound editor for WorkSequence entities, titled "Work Sequence".
''' </summary>
Public Class TableEditWorkSequenceForm : Inherits TableEditFormDataBound

#Region "Constructors etc"
    Public Sub New(Parent_Model As Model)
        MyBase.New(Parent_Model, GetType(WorkSequence), "Work Sequence")
    End Sub

    ''' <summary>
    ''' Columns are added in three header groups, Frozen, Dates and Costs, before the base class
    ''' adds its own columns.
    ''' </summary>
    Protected Overrides Sub CreateTableSpecificColumns()
        Dim GroupHeader As String
        GroupHeader = "Frozen"
        AddColumn("ScenarioName", "Scenario", ColumnTypes.Text, GroupHeader, "", True)
        AddColumn("Name", "Activity Group Name", ColumnTypes.Text, GroupHeader, "", False)
        GroupHeader = "Dates"
        AddColumn("StartDate", "Start Date", ColumnTypes.asDate, GroupHeader, "", False)
        AddColumn("LastCompletionDate", "Last Completion Date", ColumnTypes.asDate, GroupHeader, "", True)
        ' The casts only succeed if AddColumn creates a DataGridViewCalendarColumn for asDate, and
        ' both date columns display in the application's stored date format.
        CType(DGVEditTable.Columns("StartDate"), DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateFormat
        CType(DGVEditTable.Columns("LastCompletionDate"), DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateFormat
        GroupHeader = "Costs"
        AddColumn("Currency", "Currency", ColumnTypes.ComboBox, GroupHeader, "", False)
        AddColumn("CashFlowName", "Cash-Flow", ColumnTypes.ComboBox, GroupHeader, "", False)
        AddColumn("CostPerDayMMString", "Cost per day", ColumnTypes.Text, GroupHeader, "MM", False)
        AddColumn("TotalCostMMString", "Total Cost", ColumnTypes.Text, GroupHeader, "MM", True)
        MyBase.CreateTableSpecificColumns()
    End Sub

    Protected Overrides Sub InitializeColumns()
        ' The columns are looked up by name, so this must run after CreateTableSpecificColumns has
        ' added Currency and CashFlowName.
        CType(DGVEditTable.Columns("Currency"), DataGridViewComboBoxColumn).Items.AddRange(ParentModel.Currencies.ToArray())

        CType(DGVEditTable.Columns("CashFlowName"), DataGridViewComboBoxColumn).Items.AddRange(ParentModel.CashFlows.ToArray())

    End Sub
#End Region
End Class
