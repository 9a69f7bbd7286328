Imports System.Threading
Imports System.Windows.Forms
Imports FUTURES.Core

Partial Friend Class MACTableForm
    Inherits ModelViewControl

    ' GENERAL: TEMPLATES AND VARIABLES -----------------------------------------

    ' Variables pointing at template columns in the DGVs, for faster access.
    Private m_FieldClm As DataGridViewColumn
    Private m_M_TypeClm As DataGridViewColumn

    ' GENERAL: DGV OPERATIONS -------------------------------------------------

    Friend Sub RefreshTableRows(ByVal DGVToRefresh As EvvezoDataGridView)
        Dim errMessage As String

        Dim prefixMsg As String = GetDGVInfo(DGVToRefresh).EntityTypeAsString & "s Table: "


        Try

            ' While refresh is suspended or the run is closing, the table is left exactly as it
            ' is.
            If SuspendRefresh OrElse ParentModel.IsClosing Then
                Exit Sub
            End If

            ' Necessary data.
            Dim entitiesToAdd As New List(Of FUTURES.Core.EntityInModel)

            ' Remove items deleted from the model.
            errMessage = prefixMsg & "Errors encountered while removing deleted items."
            Dim iRow As Integer = 0
            Dim iItemsDeleted As Integer = 0
            ' RowCount is read again on every pass because RemoveAt shortens the table. iRow only
            ' advances when the row is kept, so the row that moves up into a removed slot is
            ' checked next. A For loop with a fixed upper bound would run past the end.
            While iRow <> DGVToRefresh.RowCount
                If CType(DGVToRefresh.Rows(iRow).Tag, EntityInModel).IsDeleted Then
                    DGVToRefresh.Rows.RemoveAt(iRow)
                    iItemsDeleted += 1
                Else
                    iRow += 1
                End If
            End While

            ' Add items added to the model.
            If DGVToRefresh.RowCount < GetEntityCountInModel(DGVToRefresh) Then

                errMessage = prefixMsg & "Errors encountered while adding items."

                ' ... identify them...
                Dim currentEntities As New List(Of EntityInModel)
                For iRow = 0 To DGVToRefresh.RowCount - 1
                    currentEntities.Add(CType(DGVToRefresh.Rows(iRow).Tag, EntityInModel))
                Next

                ' ... and add them.
                For Each currentEntity As EntityInModel In GetEntitiesInModel(DGVToRefresh)
                    ' Contains is a linear search, so this comparison costs rows times model
                    ' entities.
                    If Not currentEntities.Contains(currentEntity) Then
                        entitiesToAdd.Add(currentEntity)
                    End If
                Next

                AddEntitiesToTable(entitiesToAdd, DGVToRefresh)


            End If

            ' This loop also fills the rows just added with AddCopies, which so far hold only a
            ' Tag. It must run after AddEntitiesToTable.
            For iRow = 0 To DGVToRefresh.RowCount - 1
                errMessage = prefixMsg & "Error encountered while refreshing details for row " & iRow.ToString & "."
                ' Reserves and cumulatives at start are skipped here. They are refreshed
                ' separately, on the background thread started by
                ' RefreshAllRowsReservesAndCumsAtStart_Async.
                RefreshRowDetails(iRow, DGVToRefresh, True)
            Next

            errMessage = prefixMsg & "Error encountered while updating Summary Table."
            UpdateSummaryTable(DGVToRefresh)


        Catch ex As Exception

            ' errMessage names the last step that was started, so the wrapped exception tells
            ' which stage failed.
            Throw New FUTUREException(errMessage, ex)

        End Try

    End Sub

    Private Function AddEntityToTable(ByVal entityToAdd As EntityInModel, ByVal DGVToAddTo As EvvezoDataGridView) As Integer

        Dim iRow As Integer

        Try

            With DGVToAddTo.Rows

                iRow = .Add

                .Item(iRow).Tag = entityToAdd

                RefreshRowDetails(iRow, DGVToAddTo, False)

            End With

        Catch ex As Exception

            Dim msg As String
            If Not entityToAdd Is Nothing Then

                msg = "Error encountered when adding '" & entityToAdd.Name & "' to Approval Manager Window."
            Else
                msg = "Error encountered when adding null Entity to Approval Manager Window. Please contact Contoso Support - tel +44 20 7946 0000 or email support@contoso.example. "
            End If


            Utilities.ErrorsFromGUI(True, ex, msg, Nothing)
        Finally
            ' The index is returned from Finally, so a value comes back even when adding failed.
            ' The error is reported through ErrorsFromGUI and not rethrown.
            AddEntityToTable = iRow
        End Try

    End Function

    Private Sub AddEntitiesToTable(ByVal entitiesToAdd As List(Of EntityInModel), ByVal DGVToAddTo As EvvezoDataGridView)

        Try

            ' No need to continue if no entities specified.
            If entitiesToAdd.Count = 0 Then Exit Sub

            With DGVToAddTo.Rows


                ' The add method below is fast until the very first row is added.
                ' If the table is currently empty, temporarily remove the first item
                ' and add it using the add method; all the rest will then be added using
                ' .addCopies for fastness (and the first item can also be added using .addCopies).
                Dim remainingEntitiesToAdd As List(Of EntityInModel)
                If .Count = 0 Then
                    AddEntityToTable(entitiesToAdd.Item(0), DGVToAddTo)
                    remainingEntitiesToAdd = New List(Of EntityInModel)
                    For i As Integer = 1 To entitiesToAdd.Count - 1
                        remainingEntitiesToAdd.Add(entitiesToAdd(i))
                    Next
                Else
                    remainingEntitiesToAdd = entitiesToAdd
                End If

                ' Return if no more items left to add.
                If remainingEntitiesToAdd.Count = 0 Then Exit Sub

                ' Add items.
                Dim initialCount As Integer = .Count
                ' AddCopies clones row 0, which is why the empty-table case first adds one row
                ' with Add. The copies are appended from index initialCount and get their Tags in
                ' list order. For example, with 5 rows already present and 3 entities, rows 5, 6
                ' and 7 get entities 0, 1 and 2. Only the Tag is set here; cell contents are
                ' filled by a later RefreshRowDetails call.
                .AddCopies(0, remainingEntitiesToAdd.Count)
                For i As Integer = 0 To remainingEntitiesToAdd.Count - 1
                    .Item(initialCount + i).Tag = remainingEntitiesToAdd(i)
                Next


            End With

        Catch ex As Exception

            ' The error is reported with an empty message and not rethrown, so RefreshTableRows
            ' continues with the refresh loop.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns at once. The new thread is a foreground thread, so it keeps the process alive until
    ''' its pass ends. The thread name carries the run name so the thread can be told apart from
    ''' others.
    ''' </summary>
    Friend Sub RefreshAllRowsReservesAndCumsAtStart_Async()

        'make a new thread object with the ThreadStart delegate
        Dim newThread As New Thread(AddressOf RefreshAllRowsReservesAndCumsAtStart)

        newThread.Name = "Refreshing WAM table for run " & ParentModel.Name

        'start the thread
        newThread.Start()

    End Sub

    Private Sub RefreshAllRowsReservesAndCumsAtStart()

        Try

            'Do not allow DGV to undergo multiple concurrent refresh processes. If one is already underway, leave this method.
            If m_RefreshOfReservesAndCumsInProgress Then
                ' A second call made while a pass is running returns immediately and does nothing.
                Exit Sub
            Else
                m_RefreshOfReservesAndCumsInProgress = True
            End If

            'make a copy of the grid rows. Iterating through the rows of the grid in such a loop
            'when other processes may be changing the number of rows will lead to errors.
            Dim iIteratorCount As Integer = WellsDGV.Rows.Count - 1
            ' When the grid has no rows, iIteratorCount is -1. The array is then empty and the
            ' loop below does not run.
            Dim currentRowCopy(iIteratorCount) As DataGridViewRow
            ' Later rows are read from this snapshot. Rows added or removed while the loop runs do
            ' not change the iteration.
            WellsDGV.Rows.CopyTo(currentRowCopy, 0)

            For iRow As Integer = 0 To iIteratorCount

                'NOTE: THIS TRY...CATCH IS IMPORTANT HERE. IF REFRESH OF ONLY ONE ROW PRODUCES AN ERROR, THIS WOULD
                'TAKE DOWN THE ENTIRE DGV REFRESH THREAD. THE TRY...CATCH BELOW PERMITS THE FAULTY ROW TO BE SKIPPED,
                'THE NEXT ROWS TO BE REFRESHED, AND THE CULPRIT ROW TO BE FIXED VIA A LATER INVOCATION OF REFRESH DGV.

                Try

                    RefreshRowReservesAndCumsAtStart(currentRowCopy(iRow))

                Catch ex As Exception

                End Try

            Next

            ' The flag is cleared on both the normal and the error path, so a later call can start
            ' a new pass.
            m_RefreshOfReservesAndCumsInProgress = False

        Catch

            m_RefreshOfReservesAndCumsInProgress = False

        End Try
    End Sub



    ' NODE AND WELL MANAGER: ROW OPERATIONS ------------------------------------

    ' Wells Table.
    Private Sub RefreshRowDetails(ByVal ForEntity As EntityInModel, ByVal dgvToRefresh As EvvezoDataGridView)

        ' Only the first row whose Tag is this exact object is refreshed. If no row holds it,
        ' nothing happens. Reserves and cumulatives are refreshed as well.
        For Each currentRow As DataGridViewRow In dgvToRefresh.Rows
            If currentRow.Tag Is ForEntity Then
                RefreshRowDetails(currentRow.Index, dgvToRefresh, False)
                Exit Sub
            End If
        Next

    End Sub
    Private Sub RefreshRowDetails(ByVal iRow As Integer, ByVal dGVToRefresh As EvvezoDataGridView, Optional ByVal OmitReservesAndCumsAtStart As Boolean = False)

        If SuspendRefresh Then Exit Sub
        If ParentModel.IsClosing Then Exit Sub
        If iRow < 0 Then Exit Sub
        If iRow >= dGVToRefresh.RowCount Then Exit Sub

        ' Out-of-range indexes are ignored silently, but a row without an entity in its Tag raises
        ' an error.
        If CType(dGVToRefresh.Rows(iRow).Tag, EntityInModel) Is Nothing Then Throw New FUTUREException("Entity is missing in row " & iRow.ToString & " of " & dGVToRefresh.Name & ".")

        ' Dispatch is by grid name, so the three grids must have distinct names; otherwise the
        ' first matching Case handles the call.
        Select Case dGVToRefresh.Name
            Case WellsDGV.Name
                RefreshWellRowDetails(iRow, OmitReservesAndCumsAtStart)
            Case NodesDGV.Name
                RefreshNodeRowDetails(iRow)
            Case ModificationsDGV.Name
                RefreshModificationRowDetails(iRow)
        End Select

    End Sub

    Private Sub RefreshWellRowDetails(ByVal iRow As Integer, ByVal OmitReservesAndCumsAtStart As Boolean)
        ' NOTE: Error logs not produced here, such that this sub remains
        ' lean for faster reporting.
        Dim currentWell As Well = CType(WellsDGV.Rows(iRow).Tag, Well)
        Dim ParentReservoir As Reservoir = currentWell.ParentReservoir
        Dim ParentNode As Node = currentWell.ParentNode

        ' The row is only greyed out and left otherwise as it was. It is removed at the next
        ' RefreshTableRows, once IsDeleted is set.
        If ParentReservoir Is Nothing OrElse ParentNode Is Nothing Then
            ' This condition is always true when a well has just been
            ' deleted. In theory, it can not happen that a well is 
            ' undeleted or added by the user, thus the row would get
            ' displayed with inccorect information.
            WellsDGV.Rows(iRow).DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.AppWorkspace)
            Exit Sub
        End If

        With WellsDGV.Rows(iRow)

            ' Strike-Out or Italics the entire row if Collectively-Dummy or Collectively-Off
            If DisplayWellsStrikeOutCheckBox.Checked _
                    AndAlso currentWell.CollectiveStatus = CollectiveNodeStates.AllDisabled Then

                .DefaultCellStyle.Font = StrikeOutFont

            Else

                ' Nothing makes the row fall back to the grid's default font.
                .DefaultCellStyle.Font = Nothing

            End If

            ' This step depends on the strike-out step above having run first. A row that is both
            ' off and in a Dummy or Existing network gets the combined font.
            If DisplayWellsItalicsCheckBox.Checked Then

                If currentWell.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection _
                        OrElse currentWell.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then

                    If .DefaultCellStyle.Font Is Nothing Then

                        .DefaultCellStyle.Font = ItalicsFont

                    Else

                        .DefaultCellStyle.Font = ItalicStrikeOutFont

                    End If
                End If
            End If

            ' Categorisations.
            For Each currentCategorisation As Categorisation In ParentModel.Categorisations

                ' A column index of -1 means this categorisation has no column in the Wells table.
                If currentCategorisation.ColIndexInWellManager > -1 Then

                    Dim catToDisplay As Category = currentWell.GetDirectOrInheritedCategory(currentCategorisation)

                    With .Cells(currentCategorisation.ColIndexInWellManager)

                        If catToDisplay Is Nothing Then
                            .Value = ""
                            .Tag = Nothing
                        Else
                            .Value = catToDisplay.Name
                            .Tag = catToDisplay
                        End If

                    End With

                End If

            Next

            ' First column: Field name. Get field alias and optimise
            ' the way it is checked for whether it's changed or not.
            With .Cells(m_FieldClm.Index)
                ' The Tag holds the object currently shown. When it is the same object, the value
                ' is written only if the name changed, which saves cell writes on repeated
                ' refreshes. A missing field matches an empty Tag and shows as "".
                If .Tag Is ParentReservoir.HCField Then
                    If Not ParentReservoir.HCField Is Nothing Then
                        If CStr(.Value) <> ParentReservoir.HCField.Name Then .Value = ParentReservoir.HCField.Name
                    Else
                        If CStr(.Value) <> "" Then .Value = ""
                    End If
                Else
                    .Tag = ParentReservoir.HCField
                    If Not ParentReservoir.HCField Is Nothing Then
                        .Value = ParentReservoir.HCField.Name
                    Else
                        .Value = ""
                    End If
                End If
            End With

            ' Second column: Reservoir name.
            With .Cells(m_ReservoirClm.Index)
                If .Tag Is ParentReservoir Then
                    If CStr(.Value) <> ParentReservoir.Name Then .Value = ParentReservoir.Name
                Else
                    .Tag = ParentReservoir
                    .Value = ParentReservoir.Name
                End If
            End With

            ' Fourth column: parent node name.
            With .Cells(m_W_NodeClm.Index)
                If .Tag Is ParentNode Then
                    If CStr(.Value) <> ParentNode.Name Then .Value = ParentNode.Name
                Else
                    .Tag = ParentNode
                    .Value = ParentNode.Name
                End If
            End With

            ' Fifth column: well name.
            With .Cells(m_WellClm.Index)
                If .Tag Is currentWell Then
                    If CStr(.Value) <> currentWell.Name Then .Value = currentWell.Name
                Else
                    .Tag = currentWell
                    .Value = currentWell.Name
                End If
            End With

            ' Sixth column: ActivityGp.
            With .Cells(m_W_ActivityGpClm.Index)
                ' Unlike the name columns, activity group and project are rewritten on every
                ' refresh.
                .Tag = currentWell.ActivityGroup
                If Not currentWell.ActivityGroup Is Nothing Then
                    .Value = currentWell.ActivityGroup.Name
                Else
                    .Value = ""
                End If
            End With

            ' Seventh column: Project.
            With .Cells(m_W_ProjectClm.Index)
                .Tag = currentWell.Project
                If Not currentWell.Project Is Nothing Then
                    .Value = currentWell.Project.Name
                Else
                    .Value = ""
                End If
            End With

            ' Eighth Column: Project Group.
            If ParentModel.UseProjectGroups Then

                With .Cells(m_W_ProjectGroupClm.Index)
                    ' Check if a Project Group is assigned to Activity.
                    ' If NOT, then clear this cell, override surrounding logic
                    If currentWell.ProjectGroupResultant Is Nothing Then
                        ' Check if given loop has already run for this Activity. If yes, then skip.
                        If Not .Tag Is Nothing Then
                            .Tag = Nothing
                        End If
                        If CStr(.Value) <> "" Then
                            .Value = ""
                        End If
                    Else
                        Dim currentAPG As ProjectGroup = currentWell.ProjectGroupResultant
                        If .Tag Is currentAPG Then
                            If CStr(.Value) <> currentAPG.Name Then .Value = currentAPG.Name
                        Else
                            .Tag = currentAPG
                            .Value = currentAPG.Name
                        End If
                    End If
                End With

            End If

            ' RefreshTableRows passes True here. Single-row and add-time refreshes pass False,
            ' which refreshes the reserves and cumulative values for the row at once.
            If Not OmitReservesAndCumsAtStart Then
                ' 10th to 27th column: reserves and cumulative outputs at run start.
                RefreshRowReservesAndCumsAtStart(WellsDGV.Rows(iRow))
            End If

            ' Remarks.
            Dim remarks As String = currentWell.RemarksAsSingleLineString

            .Cells(m_W_RemarksClm.Index).Value = remarks

            ' Colour.
            If .DefaultCellStyle.BackColor <> currentWell.ApprovalColor Then
                .DefaultCellStyle.BackColor = currentWell.ApprovalColor
            End If

            ' Well selection details.
            .HeaderCell.ToolTipText = currentWell.ApprovalDetailsText

        End With

    End Sub

    ' Nodes Table.
    Private Sub RefreshNodeRowDetails(ByVal iRow As Integer)
        ' NOTE: Error logs not produced here, such that this sub remains
        ' lean for faster reporting.
        Dim currentNode As Node = CType(NodesDGV.Rows(iRow).Tag, Node)

        If currentNode.ParentNetwork Is Nothing Then
            ' Node has just been deleted..
            NodesDGV.Rows(iRow).DefaultCellStyle.BackColor = Color.FromKnownColor(KnownColor.AppWorkspace)
            Exit Sub
        End If

        With NodesDGV.Rows(iRow)

            ' Strike-Out or Italics the entire row if Collectively-Dummy
            If DisplayNodesStrikeOutCheckBox.Checked _
                    AndAlso currentNode.CollectiveStatus = CollectiveNodeStates.AllDisabled Then

                .DefaultCellStyle.Font = StrikeOutFont

            Else

                .DefaultCellStyle.Font = Nothing

            End If

            If DisplayNodesItalicsCheckBox.Checked Then

                If currentNode.ParentNetwork.NetworkType = NetworkTypeList.ftWaterInjection _
                        OrElse currentNode.ParentNetwork.NetworkType = NetworkTypeList.ftGasInjection Then

                    If .DefaultCellStyle.Font Is Nothing Then

                        .DefaultCellStyle.Font = ItalicsFont

                    Else

                        .DefaultCellStyle.Font = ItalicStrikeOutFont

                    End If
                End If
            End If

            ' Categorisations.
            For Each currentCategorisation As Categorisation In ParentModel.Categorisations

                If currentCategorisation.ColIndexInNodeManager > -1 Then

                    Dim catToDisplay As Category = currentNode.GetCategory(currentCategorisation)

                    With .Cells(currentCategorisation.ColIndexInNodeManager)

                        If catToDisplay Is Nothing Then
                            .Value = ""
                            .Tag = Nothing
                        Else
                            .Value = catToDisplay.Name
                            .Tag = catToDisplay
                        End If

                    End With

                End If

            Next

            ' First column: network name.
            With .Cells(m_N_NetworkClm.Index)
                If .Tag Is currentNode.ParentNetwork Then
                    If Not currentNode.ParentNetwork.Name.Equals(CStr(.Value)) Then .Value = currentNode.ParentNetwork.Name
                Else
                    .Tag = currentNode.ParentNetwork
                    .Value = currentNode.ParentNetwork.Name
                End If
            End With

            ' Second column: node parent.
            With .Cells(m_N_ParentNodeClm.Index)
                ' For a head node, the parent cell's Tag holds the node itself rather than
                ' Nothing.
                If currentNode.IsHeadNode Then
                    .Tag = currentNode
                Else
                    .Tag = currentNode.ParentNode
                End If
                .Value = currentNode.ParentNodeAsString
            End With

            ' Third column: node step-parent.
            With .Cells(m_N_StepParentClm.Index)
                If .Tag Is currentNode.StepParentNode Then
                    If Not currentNode.StepParentNodeAsString.Equals(CStr(.Value)) Then .Value = currentNode.StepParentNodeAsString
                Else
                    .Tag = currentNode.StepParentNode
                    .Value = currentNode.StepParentNodeAsString
                End If
            End With

            ' Fourth column: node name.
            With .Cells(m_N_NodeClm.Index)
                If .Tag Is currentNode Then
                    If Not currentNode.Name.Equals(CStr(.Value)) Then .Value = currentNode.Name
                Else
                    .Tag = currentNode
                    .Value = currentNode.Name
                End If
            End With

            ' 5th to [4th+2*Nscenarios]: details for each scenario. For all cols in [5+Nscen,4+2*Nscen], iScen:=col-Nscen-4.
            For iScen As Integer = 0 To m_NumberOfRunScenarios - 1

                Dim currentNodeProperty As NodeProperties = CType(currentNode.ScenarioEntity(ParentModel.Scenarios(iScen)), NodeProperties)

                .Cells(m_N_EnabledWellsClms(iScen).Index).Value = currentNodeProperty.EnabledWellCount
                .Cells(m_N_TotalWellsClms(iScen).Index).Value = currentNodeProperty.TotalWellCount

            Next

            ' Remarks.
            Dim remarks As String = currentNode.RemarksAsSingleLineString

            ' Remarks are written to the last cell by position, so the remarks column has to stay
            ' last in NodesDGV.
            If Not remarks.Equals(CStr(.Cells(.Cells.Count - 1).Value)) Then .Cells(.Cells.Count - 1).Value = remarks

            ' Colour.
            If Not .DefaultCellStyle.BackColor.Equals(currentNode.ApprovalColor) Then
                .DefaultCellStyle.BackColor = currentNode.ApprovalColor
            End If

            ' Well selection details.
            .HeaderCell.ToolTipText = currentNode.ApprovalDetailsText

        End With

    End Sub

    ' Modifications table.
    Private Sub RefreshModificationRowDetails(ByVal iRow As Integer)
        ' NOTE: Error logs not produced here, such that this sub remains
        ' lean for faster reporting.
        Dim currentMod As Modification = CType(ModificationsDGV.Rows(iRow).Tag, Modification)

        With ModificationsDGV.Rows(iRow)

            ' First column: modification type. Optimise checking of value.
            Dim modType As String = currentMod.GetType.Name
            With .Cells(m_M_TypeClm.Index)
                If Not modType.Equals(CStr(.Value)) Then .Value = modType
            End With

            ' Second column: modification name.
            With .Cells(m_M_ModificationClm.Index)
                If .Tag Is currentMod Then
                    If Not currentMod.Name.Equals(CStr(.Value)) Then .Value = currentMod.Name
                Else
                    .Tag = currentMod
                    .Value = currentMod.Name
                End If
            End With

            ' Third column: entity affected.
            With .Cells(m_M_EntityAffectedClm.Index)
                If .Tag Is currentMod.EntityActedOn Then
                    If Not currentMod.EntityActedOn.Name.Equals(CStr(.Value)) Then .Value = currentMod.EntityActedOn.Name
                Else
                    .Tag = currentMod.EntityActedOn
                    .Value = currentMod.EntityActedOn.Name
                End If
            End With

            ' Fourth column: ActivityGp.
            With .Cells(m_M_ActivityGpClm.Index)
                .Tag = currentMod.ActivityGroup
                If Not currentMod.ActivityGroup Is Nothing Then
                    .Value = currentMod.ActivityGroup.Name
                Else
                    .Value = ""
                End If
            End With

            ' Fifth column: Project.
            With .Cells(m_M_ProjectClm.Index)
                If .Tag Is currentMod.Project Then
                    If Not currentMod.ProjectAsString.Equals(CStr(.Value)) Then .Value = currentMod.ProjectAsString
                Else
                    .Tag = currentMod.Project
                    .Value = currentMod.ProjectAsString
                End If
            End With

            ' Sixth column: Project Group.
            If ParentModel.UseProjectGroups Then

                With .Cells(m_M_ProjectGpClm.Index)
                    Dim modProjectGp As ProjectGroup
                    modProjectGp = currentMod.ProjectGroupResultant
                    If .Tag Is modProjectGp Then
                        If Not currentMod.ProjectGroupResultantAsString.Equals(CStr(.Value)) Then .Value = currentMod.ProjectGroupResultantAsString
                    Else
                        .Tag = modProjectGp
                        .Value = currentMod.ProjectGroupResultantAsString
                    End If
                End With

            End If

            ' 6th to 6+2Nscen: details for each scenario. For all cols in [7+Nscen,6+2Nscen], iScen:=col-Nscen-6.
            For iScen As Integer = 0 To m_NumberOfRunScenarios - 1

                Dim currentModProperty As ModificationProperties = CType(currentMod.ScenarioEntity(ParentModel.Scenarios(iScen)), ModificationProperties)

                'Implemenation and Termination dates
                Dim implementationCell As DataGridViewCell = .Cells(m_M_ImplementationDate(iScen).Index)
                Dim terminationCell As DataGridViewCell = .Cells(m_M_TerminationDate(iScen).Index)

                ' This is an exact type match, so a class derived from Curb takes the Else branch
                ' and shows no implementation date.
                If currentMod.GetType Is GetType(Curb) Then

                    Dim currentCurbProperties As CurbProperties = CType(currentModProperty, CurbProperties)

                    ' Need Date comparisons to be valid when one of values being compared is DBNull
                    ' String comparison doesn't appear to work
                    If CDate(implementationCell.Value) <> currentCurbProperties.ImplementationDate Then
                        implementationCell.Value = currentCurbProperties.ImplementationDate
                    End If
                    If CDate(terminationCell.Value) <> currentCurbProperties.TerminationDate Then
                        terminationCell.Value = currentCurbProperties.TerminationDate
                    End If

                Else
                    ' Clear cell for "Start date not being reported"
                    ' Need Date comparisons to be valid when one of values being compared is DBNull
                    If implementationCell.Value IsNot Nothing Then
                        ' Only Curb rows report an implementation date, so the cell is emptied for
                        ' every other modification type.
                        implementationCell.Value = Nothing
                    End If
                    If CDate(terminationCell.Value) <> currentModProperty.TerminationDate Then
                        terminationCell.Value = currentModProperty.TerminationDate
                    End If

                End If

            Next

            ' Remarks.
            Dim remarks As String = currentMod.RemarksAsSingleLineString
            With .Cells(m_M_RemarksClm.Index)
                ' CStr of an empty cell gives "", so an empty cell and empty remarks count as
                ' equal and no write happens.
                If CStr(.Value) <> remarks Then .Value = remarks
            End With

            ' Colour.
            If .DefaultCellStyle.BackColor <> currentMod.ApprovalColor Then
                .DefaultCellStyle.BackColor = currentMod.ApprovalColor
            End If

            ' Modification selection details.
            .HeaderCell.ToolTipText = currentMod.ApprovalDetailsText

        End With

    End Sub

End Class
