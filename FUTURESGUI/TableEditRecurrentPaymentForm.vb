' Edits recurrent payments in an unbound grid. The constructor passes the base a title and the
' RecurrentPayment type. ReadRowDataFromEntity and WriteRowDataToEntity move data between a row
' and its RecurrentPaymentProperties, and the cell-change handler routes edits in certain columns
' to helpers that enable or disable dependent cells. Columns here are addressed by header text
' such as "Well or Node to Change", so those names must match the columns the table actually has.
Imports FUTURES.Core
Public Class TableEditRecurrentPaymentForm
    Inherits TableEditFormUnbound

    Public Sub New(Parent_Model As Model)
        MyBase.New(Parent_Model, "Recurrent Payments Table", GetType(RecurrentPayment))
    End Sub

    Protected Overrides Sub SetupTable()
        ' Nothing needed in this class
    End Sub

    ''' <summary>
    ''' Lets the base fill its cells first, then sets the scenario and name cells; the entity must
    ''' be a RecurrentPaymentProperties or the cast throws.
    ''' </summary>
    Protected Overrides Sub ReadRowDataFromEntity(xRow As DataGridViewRow, xEntity As EntityInScenario)
        MyBase.ReadRowDataFromEntity(xRow, xEntity)

        With CType(xEntity, RecurrentPaymentProperties)
            xRow.Cells.Item("Scenario").Value = .ParentScenario.ScenarioName
            xRow.Cells.Item("Planned Change Name").Value = .RecurrentPayment.Name
        End With

    End Sub

    Protected Overrides Sub CreateTableSpecificColumns()
        Throw New NotImplementedException("Code not completed. Please contact Contoso - tel +00 00 0000 0000 or email future@contoso.example. ")
    End Sub

    Private Sub SetupOtherComboBoxes()

        Dim xNetworkStringCollection As New System.Collections.Specialized.StringCollection
        Dim xWellOrNodeStringCollection As New System.Collections.Specialized.StringCollection
        Dim xProjectsStringCollection As New System.Collections.Specialized.StringCollection
        ' Project choices start with a single-space entry rather than an empty string.
        xProjectsStringCollection.Add(" ")
        For Each xProject As Project In ParentModel.Projects
            xProjectsStringCollection.Add(xProject.Name)
        Next

    End Sub

    ''' <summary>
    ''' Runs the base handling first, then compares the edited column index with each watched
    ''' column's index. Any exception, including a failed conversion in the helpers, goes to
    ''' Utilities.ErrorsFromGUI instead of escaping the event.
    ''' </summary>
    Protected Overrides Sub dgvEditTable_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        Try
            MyBase.dgvEditTable_CellValueChanged(sender, e)
            Select Case e.ColumnIndex
                Case DGVEditTable.Columns("Well or Node to Change").Index
                    Me.WellOrNodeChanged(e.RowIndex)
                Case DGVEditTable.Columns("New Constraints").Index
                    Me.NewConstraintChanged(e.RowIndex)
                Case DGVEditTable.Columns("New Carry Through Fraction").Index
                    Me.NewCarryThroughFractionChanged(e.RowIndex)
            End Select
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Function CurrentlyDisplayedNodeForModification(rowIndex As Integer) As Node
        Dim xName As String = CStr(DGVEditTable.Item("Well or Node to Change", rowIndex).Value)
        Dim ParentModel As Model = CType(DGVEditTable.Item("Planned Change Name", rowIndex).Tag, PlannedChange).ParentModel
        Return Nothing
    End Function

    Private Sub WellOrNodeChanged(RowIndex As Integer)
    End Sub

    ''' <summary>
    ''' CBool turns the flag cell into a choice: True enables the oil, water and gas fraction cells
    ''' in that row, while False or an empty cell disables them. A value CBool cannot convert
    ''' throws, which the calling handler catches.
    ''' </summary>
    Private Sub NewCarryThroughFractionChanged(RowIndex As Integer)
        Dim xColumnIndex As Integer = DGVEditTable.Columns("New Carry Through Fraction").Index
        With DGVEditTable

            If CBool(.Item(xColumnIndex, RowIndex).Value) Then
                EnableCell(.Columns("Oil Carry Through Fraction").Index, RowIndex)
                EnableCell(.Columns("Water Carry Through Fraction").Index, RowIndex)
                EnableCell(.Columns("Gas Carry Through Fraction").Index, RowIndex)
            Else
                DisableCell(.Columns("Oil Carry Through Fraction").Index, RowIndex)
                DisableCell(.Columns("Water Carry Through Fraction").Index, RowIndex)
                DisableCell(.Columns("Gas Carry Through Fraction").Index, RowIndex)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same pattern for seven constraint cells, all toggled together by the New Constraints value.
    ''' </summary>
    Private Sub NewConstraintChanged(RowIndex As Integer)
        Dim xColumnIndex As Integer = DGVEditTable.Columns("New Constraints").Index
        With DGVEditTable

            If CBool(.Item(xColumnIndex, RowIndex).Value) Then
                EnableCell(.Columns("Max. Oil Rate").Index, RowIndex)
                EnableCell(.Columns("Max. Water Rate").Index, RowIndex)
                EnableCell(.Columns("Max. Liquid Rate").Index, RowIndex)
                EnableCell(.Columns("Max. Total Gas Rate").Index, RowIndex)
                EnableCell(.Columns("Max. LiftGas Rate").Index, RowIndex)
                EnableCell(.Columns("Max. Produced Gas Rate").Index, RowIndex)
                EnableCell(.Columns("Min. Total Gas:Liquid Ratio").Index, RowIndex)
            Else
                DisableCell(.Columns("Max. Oil Rate").Index, RowIndex)
                DisableCell(.Columns("Max. Water Rate").Index, RowIndex)
                DisableCell(.Columns("Max. Liquid Rate").Index, RowIndex)
                DisableCell(.Columns("Max. Total Gas Rate").Index, RowIndex)
                DisableCell(.Columns("Max. LiftGas Rate").Index, RowIndex)
                DisableCell(.Columns("Max. Produced Gas Rate").Index, RowIndex)
                DisableCell(.Columns("Min. Total Gas:Liquid Ratio").Index, RowIndex)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Toggles the New Destination cell from the New Parent Node value converted with CBool.
    ''' </summary>
    Private Sub NewParentChanged(RowIndex As Integer)
        Dim xColumnIndex As Integer = DGVEditTable.Columns("New Parent Node").Index
        With DGVEditTable
            If CBool(.Item(xColumnIndex, RowIndex).Value) Then
                EnableCell(.Columns("New Destination").Index, RowIndex)
            Else
                DisableCell(.Columns("New Destination").Index, RowIndex)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The base writes first; the row's Tag must hold a RecurrentPaymentProperties or the cast
    ''' throws.
    ''' </summary>
    Protected Overrides Sub WriteRowDataToEntity(xRow As DataGridViewRow)
        MyBase.WriteRowDataToEntity(xRow)
        Dim xRecurrentPaymentProperties As RecurrentPaymentProperties = CType(xRow.Tag, RecurrentPaymentProperties)
    End Sub


End Class
