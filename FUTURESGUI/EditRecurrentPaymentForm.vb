' Edits a recurrent payment: its node, per-day amount, start and end dates, currency, cash flow
' name and a grid of flow-rate payment terms. The base form sets the entity, after which
' SetModelEntity_EntitySpecificPortion fills the node, currency and cash flow lists and
' ReadFormDataFromEntity_EntitySpecificPortion copies the stored values into the controls. Each
' control's event handler then writes its own edit straight back to DataRecurrentPayment or
' GuiRecurrentPayment as it happens, rather than waiting for WriteFormDataToEntity. Handlers
' return early while m_initialising or m_ReadingFormDataFromEntity is set, so controls filled by
' code never write back into the entity.
Imports FUTURES.Core

Friend Class EditRecurrentPaymentForm

    Private m_initialising As Boolean = True

    Public Sub New()
        InitializeComponent()
        ApplyOSFontFiltered(Me, {Me.NextEntityButton, Me.PreviousEntityButton})
        ' The flag is cleared only after InitializeComponent, so change events raised while the
        ' designer builds the controls are ignored by the handlers' guards.
        m_initialising = False
        Me.StartDateTimePicker.Format = DateTimePickerFormat.Custom
        Me.EndDateTimePicker.Format = DateTimePickerFormat.Custom
        ' Both pickers show dates in the application's stored date format.
        Me.StartDateTimePicker.CustomFormat = FUTUREApplication.Instance.StoredDateFormat
        Me.EndDateTimePicker.CustomFormat = FUTUREApplication.Instance.StoredDateFormat

        'Handlers
        AddHandler NameOfPaymentBox.Validating, AddressOf EntityName_Validating
    End Sub

    Public ReadOnly Property DataRecurrentPayment As RecurrentPaymentProperties
        Get
            ' Exposes the base form's scenario entity as RecurrentPaymentProperties, the object
            ' that takes the per-day, date and rate-term edits.
            Return MyScenarioEntity
        End Get
    End Property

    Public ReadOnly Property GuiRecurrentPayment As RecurrentPayment
        Get
            ' Exposes the base form's model entity as RecurrentPayment, the object that takes the
            ' node assignment.
            Return MyModelEntity
        End Get
    End Property

    'In FUTURES we refer to a scenario,a node or a well as an "entity". Many tyoes of objects are "entities"
    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()

        'Labels
        UpdateFormLabels()

        'Combo Boxes
        SetUpComboBoxes()

        'Colour
        wellOrNodeName.BackColor = commonPropertiesColor
        ' Both lists are shaded with commonPropertiesColor.
        currencyComboBox.BackColor = commonPropertiesColor
    End Sub

    Private Sub UpdateFormLabels()
        Dim FormUnitsLabel = UnitsLabel
    End Sub

    Private Sub SetUpComboBoxes()
        ' The lists are rebuilt from the payment's parent model, so the entity must be set before
        ' this runs.
        Dim PropertyModel As Model = MyModelEntity.ParentModel
        wellOrNodeName.Items.Clear()
        Dim TheItem As Node

        For Each ThisNetwork As Network In PropertyModel.Networks
            For Each TheItem In ThisNetwork.Nodes
                ' Nodes from every network are added as objects, which lets SelectedItem be
                ' assigned directly to ParentNode in change_well_SelectedIndexChanged.
                Call wellOrNodeName.Items.Add(TheItem)
            Next
        Next

        'currency unit
        currencyComboBox.Items.Clear()
        For Each entry In MyModelEntity.ParentModel.Currencies
            Call currencyComboBox.Items.Add(entry)
        Next

        'Cash flow names
        CashFlowComboBox.Items.Clear()
        For Each entry In MyModelEntity.ParentModel.CashFlows
            Call CashFlowComboBox.Items.Add(entry)
        Next
    End Sub

    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()

        'This copies the form data from the data structure in which it is held (e.g. Scenarioproperties)
        ' into the formdata (e.g. TextBox1.text =  MyScenarioProperties.Name)

        NameOfPaymentBox.Text = MyModelEntity.Name

        ' A payment with no parent node shows a blank node name.
        If GuiRecurrentPayment.ParentNode IsNot Nothing Then
            wellOrNodeName.Text = GuiRecurrentPayment.ParentNode.Name
        Else
            wellOrNodeName.Text = ""
        End If

        With DataRecurrentPayment
            'See what happens if they aren't giving any text
            If Not (Double.IsNaN(.PerDayTerm) Or Double.IsInfinity(.PerDayTerm)) Then
                PerDayTextBox.Text = CStr(.PerDayTerm)
            Else
                PerDayTextBox.Text = ""
            End If

            'Start and end dates
            If .StartDate > Date.FromOADate(1) Then
                StartDateTimePicker.Checked = True
                StartDateTimePicker.Value = .StartDate
            Else
                StartDateTimePicker.Checked = False
            End If

            ' Date.MaxValue, which is stored when the end picker is unchecked, is not below the
            ' picker's MaxDate, so the picker reloads unchecked.
            If .EndDate < EndDateTimePicker.MaxDate Then
                EndDateTimePicker.Checked = True
                EndDateTimePicker.Value = .EndDate
            Else
                EndDateTimePicker.Checked = False
            End If

            currencyComboBox.Text = MyModelEntity.AsRecurrentPayment.CurrencyUnit
            CashFlowComboBox.Text = MyModelEntity.AsRecurrentPayment.CashFlowName

            ' The grid gets one more row than there are terms. With 3 terms, rows 0 to 2 are
            ' filled and row 3 stays blank.
            RatesDgv.RowCount = .FlowRatePaymentTerms.Count + 1
            Dim ThisRow As DataGridViewRow
            Dim ThisFrpTerm As FlowRatePaymentTerm

            For RowNumber = 0 To .FlowRatePaymentTerms.Count - 1

                'Column setup is:
                '1.  Name
                '(2.) Name of well or node associated (of all Networks).
                '3.  Type (submenu of liquid rate, gas rate etc.)
                '4.  Pay per barrel or kscf
                '5.  Applies from (applies from time regardless)
                '6.  Applies up to
                '7.  Remarks

                ThisRow = RatesDgv.Rows(RowNumber)
                ThisFrpTerm = .FlowRatePaymentTerms(RowNumber)

                'Output the items.
                ThisRow.Cells(FlowRateNameColumn.Index).Value = ThisFrpTerm.Name
                ' The rate type is stored as its enum member name, so WriteFromRatesDgvToFrpTerms
                ' can read it back with Enum.Parse.
                ThisRow.Cells(FluidTypeColumn.Index).Value = ThisFrpTerm.RateType.ToString
                ThisRow.Cells(PaymentRateColumn.Index).Value = ThisFrpTerm.PaymentPerUnit

                'NB has to come out in the rate units
                ThisRow.Cells(AppliesFromRateColum.Index).Value = ConvertFromFieldToGuiUnitsString(ThisFrpTerm.AppliesFromRate, ThisFrpTerm.PhysicalQuantity)
                ThisRow.Cells(AppliesUpToColumn.Index).Value = ConvertFromFieldToGuiUnitsString(ThisFrpTerm.AppliesUpToRate, ThisFrpTerm.PhysicalQuantity)
                ThisRow.Cells(RemarksColumn.Index).Value = ThisFrpTerm.Remarks

            Next

        End With

    End Sub

    ''' <summary>
    ''' Only the unsaved-changes flag is set here, because the handlers below have already written
    ''' every edit as it was made.
    ''' </summary>
    Friend Overrides Sub WriteFormDataToEntity()

        'This copies the form data into the data structure such is held by (e.g.) Scenarioproperties
        ' e.g. MyScenarioProperties.Name = TextBox1.text 
        GuiRecurrentPayment.ParentModel.ChangesMadeButNotSaved = True

    End Sub

    Private Sub change_well_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles wellOrNodeName.SelectedIndexChanged
        Try
            ' This guard skips events raised while the form is being built or loaded from the
            ' entity.
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            GuiRecurrentPayment.ParentNode = wellOrNodeName.SelectedItem

            ' Completion events follow a successful edit. On an exception, the error is reported
            ' and the exception-handling variant is raised instead.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub PerDayTextBox_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles PerDayTextBox.Validating
        Try
            If IsNumeric(PerDayTextBox.Text) Then
                ' Numeric text is converted by CDbl_Bounded with 0 as its second argument. Any
                ' other text, including an empty box, is stored as NaN.
                DataRecurrentPayment.PerDayTerm = CDbl_Bounded(PerDayTextBox.Text, 0)
            Else
                DataRecurrentPayment.PerDayTerm = Double.NaN
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub StartDateTimePicker_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles StartDateTimePicker.Validating
        Try
            If StartDateTimePicker.Checked Then
                DataRecurrentPayment.StartDate = StartDateTimePicker.Value
            Else
                DataRecurrentPayment.StartDate = Date.MinValue
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub EndDateTimePicker_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles EndDateTimePicker.Validating
        Try
            If EndDateTimePicker.Checked Then
                DataRecurrentPayment.EndDate = EndDateTimePicker.Value
            Else
                DataRecurrentPayment.EndDate = Date.MaxValue
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub RatesDgv_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles RatesDgv.RowsAdded
        Try
            ' Setting RowCount while loading also raises RowsAdded, which this guard ignores.
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            'Add a new FrpTerm for the next row.
            Dim NewFrpTerm As New FlowRatePaymentTerm(DataRecurrentPayment)

            'Write the data in the datagrid to all the existing items
            For i As Integer = 0 To RatesDgv.RowCount - 3

                ' Rows 0 to RowCount-3 are written, which leaves out the last two rows. With
                ' RowCount 4 after a user adds a row, rows 0 and 1 are written. Each index is also
                ' used to look up FlowRatePaymentTerms, so a shorter list throws, and the Catch
                ' below reports it.
                WriteFromRatesDgvToFrpTerms(i)

            Next

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub WriteFromRatesDgvToFrpTerms(ForRowIndex As Integer)
        Dim ThisRow As DataGridViewRow = RatesDgv.Rows(ForRowIndex)
        ' Grid row N maps to term N in FlowRatePaymentTerms by position.
        Dim ThisFrpTerm As FlowRatePaymentTerm = DataRecurrentPayment.FlowRatePaymentTerms(ForRowIndex)


        ThisFrpTerm.Name = ThisRow.Cells(FlowRateNameColumn.Index).Value
        ' Enum.Parse throws if the cell is empty or holds a name that isn't a FlowRateTypes
        ' member. Both callers catch and report that exception.
        ThisFrpTerm.RateType = [Enum].Parse(GetType(FlowRatePaymentTerm.FlowRateTypes), ThisRow.Cells(FluidTypeColumn.Index).Value)
        ThisFrpTerm.PaymentPerUnit = ThisRow.Cells(PaymentRateColumn.Index).Value

        'Convert from rate Gui units to field units
        ThisFrpTerm.AppliesFromRate = ConvertFromGuiStringToFieldUnits(ThisRow.Cells(AppliesFromRateColum.Index).Value, ThisFrpTerm.PhysicalQuantity, 1, 1)
        ' Both limits are converted with the term's physical quantity, which the rate type set two
        ' lines above may decide.
        ThisFrpTerm.AppliesUpToRate = ConvertFromGuiStringToFieldUnits(ThisRow.Cells(AppliesUpToColumn.Index).Value, ThisFrpTerm.PhysicalQuantity, 1, 1)
        ThisFrpTerm.Remarks = ThisRow.Cells(RemarksColumn.Index).Value

    End Sub

    Private Sub RatesDgv_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles RatesDgv.Validating
        'Write the data in the datagrid to all the existing items
        Try
            ' Every row except the trailing new row is written. A row that fails is reported and
            ' the remaining rows are still written. e.Cancel is never set, so leaving the grid is
            ' never blocked.
            For i As Integer = 0 To RatesDgv.RowCount - 2
                Try
                    WriteFromRatesDgvToFrpTerms(i)
                Catch rowEx As Exception
                    ErrorsFromGUI(True, rowEx, "", Nothing)
                End Try

            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub currencyComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles currencyComboBox.SelectedIndexChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' The currency text is written directly. Unlike the other handlers, this one raises no
            ' completion events.
            MyModelEntity.AsRecurrentPayment.CurrencyUnit = currencyComboBox.Text

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub CashFlowComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CashFlowComboBox.SelectedIndexChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' The cash flow name is written directly from the combo text, without raising
            ' completion events.
            MyModelEntity.AsRecurrentPayment.CashFlowName = CashFlowComboBox.Text

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

End Class
