Imports FUTURES.Core
Imports Syncfusion.DataSource


Partial Public Class CopyRunToScenario

    ' This form allows a Scenario to be read from a database run of file run. It opens the DB run and reads identically-named items (eg. reservoirs, networks, nodes, activity groups...) from the
    ' database and writes their settings to the model's items of the same name. It lists all mismatches in a results datagrid.

    Private Structure conflictItem
        ''' <summary>
        ''' One row of the results grid for each conflict. propertyName is not shown in the grid.
        ''' </summary>
        Dim destScenarioName As String
        Dim conflictType As conflictTypes
        Dim entityName As String
        Dim entityTypeAsString As String
        Dim propertyName As String

    End Structure


    Dim m_Model As Model
    Private conflictsCollection As List(Of conflictItem)
    Private Enum conflictTypes
        Model_Item_Not_In_Database_Scenario
        Database_Scenario_Item_Not_In_Model
        Different_Shared_Property
        Error_Reading_Scenario_Property
        Model_Item_Is_Submitted_For_Approval
    End Enum
    ''' <summary>
    ''' These names are consumed and then cleared in Load.
    ''' </summary>
    Friend NamesToBeSelectedAtFormLoad As SortedSet(Of String)    ' The form may be invoked with a list of names of entities to pre-select

    Private Sub copy_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Copy_Button.Click

        Try
            If String.IsNullOrWhiteSpace(DatabaseBrowseControl.Text) OrElse String.IsNullOrWhiteSpace(DBItemBrowseControl.Text) Then
                EvvezoTaskDialog.ShowWarningMessage(Me, "Please specify a Database and a Scenario to copy from.", "Missing information", "", "")
                Return
            End If

            ' Any item that is not a DatabaseRun gives Nothing here and is refused.
            Dim DBRun As DatabaseRun = TryCast(DBItemBrowseControl.DBItem, DatabaseRun)
            If DBRun Is Nothing Then
                EvvezoTaskDialog.ShowWarningMessage(Me, "Please specify a valid database Scenario to copy from.", "Missing information", "", "")
                Return
            Else
                ' Standard stuff. Check database run is a scenario and a compatible version
                Select Case DBRun.RunType
                    Case DatabaseRun.RunTypes.Spectre, DatabaseRun.RunTypes.HistoricalSpectre, DatabaseRun.RunTypes.WellTestSpectre
                        EvvezoTaskDialog.ShowWarningMessage(Me, $"'{DBRun.Name}' is a Spectre. Please select a valid Scenario.", "", "", "")
                        Return
                    Case DatabaseRun.RunTypes.Model
                        ' A Model run is accepted only when its DBformat is 200 or below. Above
                        ' that, it is refused and the user is pointed to its Scenarios.
                        If DBRun.DBformat > 200 Then
                            EvvezoTaskDialog.ShowWarningMessage(Me, $"'{DBRun.Name}' is a Model. Please select one of its Scenarios (If you cannot find the Scenarios, open the Model in FUTURES and re-save it).", "", "", "")
                            Return
                        End If
                    Case DatabaseRun.RunTypes.forecast
                        EvvezoTaskDialog.ShowWarningMessage(Me, $"'{DBRun.Name}' is a Forecast. Please select a valid Scenario.", "", "", "")
                        Return
                    Case DatabaseRun.RunTypes.Scenario
                        ' A scenario is what we want
                    Case Else
                        ' A return of 0 from the prompt cancels the copy. Any other value falls
                        ' through and copies from the run of unknown type.
                        If EvvezoTaskDialog.ShowWarningWithPrompt(Me, $"Run type for '{DBRun.Name}' is unknown. Do you want to continue copying from this run?", "", "", "") = 0 Then

                            Return
                        End If
                End Select

                ' This is assigned only in chosen-entities mode and is read only in the Else
                ' branch of the loop below.
                Dim selectedEntityNames As SortedList(Of String, String)
                If SelectedEntitiesRadioButton.Checked Then
                    selectedEntityNames = EntitiesSelection.GetChosenEntityAndTypeNames
                    ' An empty selection stops before anything is written or cleared.
                    If selectedEntityNames.Count = 0 Then
                        EvvezoTaskDialog.ShowInformationMessage(Me, "There are no selected entities to write to", "", "", "")
                        Return
                    End If
                End If

                ' Results from an earlier click are cleared only here, after every check has
                ' passed. A click that stops early leaves the previous results on screen.
                ' Conflicts from all destination scenarios go into this one list and are told
                ' apart by destScenarioName.
                conflictsCollection.Clear()
                ' The grid is not data-bound. Rows exist only through RowCount, so setting it to 0
                ' empties the grid.
                dgvConflicts.RowCount = 0
                ' The combo box is bound to m_Model.Scenarios, so every checked item is a
                ' Scenario. With nothing checked, the loop does nothing, and the success message
                ' still shows.
                For Each SelectedDestinationScenario As Scenario In Me.DestinationScenarioComboBox.CheckedItems
                    If AllEntitiesRadioButton.Checked Then
                        ReadScenarioPropertiesForAllEntities(SelectedDestinationScenario, DBRun)
                    Else
                        ReadScenarioPropertiesForSelectedEntities(SelectedDestinationScenario, DBRun, selectedEntityNames)
                    End If
                    ' This runs once per destination scenario, after all of that scenario's
                    ' entities have been written.
                    SelectedDestinationScenario.AutoFitAllDeclineIfNecessary()
                Next

                ' Success is reported only when no scenario produced any conflict.
                If conflictsCollection.Count = 0 Then
                    EvvezoTaskDialog.ShowInformationMessage(Me, "Successfully read properties from '" & DBRun.LongName & "'.", "Success", "", "")

                Else
                    EvvezoTaskDialog.ShowWarningMessage(Me, $"{conflictsCollection.Count} conflicts were encountered. Please review the results log.", "Conflicts encountered", "", "")

                    FillDGVConflicts()
                    Me.TabControl1.SelectedTab = Me.ResultsTabPage
                End If

                ' This is raised once after all scenarios, whether or not conflicts were found.
                Model.RaiseUserActionCompletedEvent(Me)

            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub FillDGVConflicts()
        ' Make as many rows as there are conflicts, and fill the columns
        Me.dgvConflicts.RowCount = conflictsCollection.Count
        Dim i As Integer
        For i = 0 To conflictsCollection.Count - 1
            Dim c = conflictsCollection(i)
            Me.dgvConflicts.Item("DestScenarioColumn", i).Value = c.destScenarioName
            Me.dgvConflicts.Item("TypeColumn", i).Value = c.entityTypeAsString
            Me.dgvConflicts.Item("NameColumn", i).Value = c.entityName
            ' The conflict text shown to the user is the enum member name with underscores turned
            ' into spaces, so renaming a member changes the displayed text. For example,
            ' Model_Item_Is_Submitted_For_Approval is shown as "Model Item Is Submitted For
            ' Approval".
            Me.dgvConflicts.Item("ConflictColumn", i).Value = c.conflictType.ToString.Replace("_", " ")
            Select Case c.conflictType
                Case conflictTypes.Database_Scenario_Item_Not_In_Model
                    Me.dgvConflicts.Item("ActionColumn", i).Value = "Item ignored"
                Case conflictTypes.Model_Item_Not_In_Database_Scenario, conflictTypes.Model_Item_Is_Submitted_For_Approval
                    Me.dgvConflicts.Item("ActionColumn", i).Value = "Scenario properties retained"
                Case Else
                    Me.dgvConflicts.Item("ActionColumn", i).Value = ""
            End Select

        Next
        Me.dgvConflicts.AutoResizeColumns()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Close_Button.Click
        ' We're done. Close up shop and go home
        Try

            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub AddToConflictCollection(destinationScenario As Scenario, conflictType As conflictTypes, entityName As String, entityTypeAsString As String, Optional propertyName As String = "")
        Dim aConflict As conflictItem = Nothing
        With aConflict
            ' A Nothing scenario gives a Nothing scenario name instead of an exception.
            .destScenarioName = destinationScenario?.ScenarioName
            .conflictType = conflictType
            .entityName = entityName
            .entityTypeAsString = entityTypeAsString
            .propertyName = propertyName

        End With
        conflictsCollection.Add(aConflict)
    End Sub

    ''' <summary>
    ''' Logs one conflict for each entity in the list. An empty list adds nothing.
    ''' </summary>
    Private Sub AddToConflictCollection(destinationScenario As Scenario, conflictType As conflictTypes, xCollection As List(Of EntityInModel), entityTypeAsString As String)
        For Each anEntity In xCollection
            AddToConflictCollection(destinationScenario, conflictType, anEntity.Name, entityTypeAsString)
        Next
    End Sub

    ''' <summary>
    ''' With an empty entityName, the query returns every row of the table for the run. Single
    ''' quotes in runID and entityName are doubled, so a run ID of A'1 becomes Run = 'A''1'. A
    ''' Nothing runID becomes an empty string.
    ''' </summary>
    Private Function GetSQLStatement(DBentityInfo As Core.Utilities.EntityInfo, runID As String, Optional entityName As String = "") As String
        ' We will return this
        Dim sqlStatement As String


        ' Throw if got invalid object
        If String.IsNullOrWhiteSpace(DBentityInfo.DBTableName) Then
            ' This throws when the entity type has no table. The copy handler catches it, and
            ' entity types already written to earlier scenarios stay written.
            Throw New FUTUREException("Error encountered in generating SQL statement. '" & DBentityInfo.entityTypeName & "' is not a recognized type name.")
        Else
            ' make sql code, with quotes in the values doubled
            sqlStatement = "SELECT * FROM " & DBentityInfo.DBTableName & " WHERE  Run = '" & If(runID, "").Replace("'", "''") & "'"
            If Not String.IsNullOrWhiteSpace(entityName) Then
                sqlStatement = sqlStatement & " AND " & DBentityInfo.DBFieldName & " = '" & entityName.Replace("'", "''") & "'"
            End If

        End If
        Return sqlStatement

    End Function
    ''' <summary>
    ''' Keys are entity names and values are type names. Because SortedList keys are unique, each
    ''' name can be chosen with only one type. This path reads entity by entity and does not copy
    ''' the run description.
    ''' </summary>
    Private Sub ReadScenarioPropertiesForSelectedEntities(ScenarioToCopyTo As Scenario, DBRunToOpen As DatabaseRun, selectedEntityTypeNames As SortedList(Of String, String))
        ' Database-specific utility GetSQLStatement provides the SQL code required to read all fields of specified type from a database run.  This sub uses this code.
        For Each aPair In selectedEntityTypeNames
            Dim aName = aPair.Key
            Dim anEntityTypeName = aPair.Value
            Dim DBentityInfo = New Core.Utilities.EntityInfo(anEntityTypeName)
            Dim foundEntity = ScenarioToCopyTo.ParentModel.EntityFoundFromNameAndType(aName, DBentityInfo.entityType, False)
            If foundEntity IsNot Nothing Then
                ' We have the same named entity in the model and database. Only do anything for this if the model item retained the scenario properties.
                If foundEntity.ApprovalStatus = Core.EntityInModel.ApprovalStates.Working Then
                    ' Get the current properties from the database and apply these to the model item
                    Dim sqlStatement As String = GetSQLStatement(DBentityInfo, DBRunToOpen.ID, aName)
                    Dim rsDB As Core.FutureRecordSet = DBRunToOpen.Database.OpenReadOnlyRecordSet(sqlStatement)
                    ' The query is filtered by run and name, and only the first matching row is
                    ' read.
                    If Not rsDB.EOF Then
                        rsDB.MoveFirst()
                        If Not foundEntity.ScenarioEntity(ScenarioToCopyTo).ReadPropertiesFromRecordSet_ExceptionsHandled(rsDB, DBRunToOpen.ID,
                                                                                                                                     DBRunToOpen.Database) Then
                            AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Error_Reading_Scenario_Property, aName, anEntityTypeName)
                        End If
                    Else
                        ' Oops. Lost the item. Best not to meddle, though. So just flag it up
                        AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Model_Item_Not_In_Database_Scenario, aName, anEntityTypeName)
                    End If
                    rsDB.Close()
                Else
                    ' We couldn't read this because it was submitted for approval
                    AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Model_Item_Is_Submitted_For_Approval, aName, anEntityTypeName)
                End If
            Else
                AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Database_Scenario_Item_Not_In_Model, aName, anEntityTypeName)
            End If
        Next


    End Sub
    ''' <summary>
    ''' Works from the database rows for one type. It logs database rows with no model item, model
    ''' items with no database row, items not in the retained state, and read failures.
    ''' </summary>
    Private Sub ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo As Scenario, DBRunToOpen As DatabaseRun, entityTypeName As String, TargetCollection As IEnumerable(Of EntityInModel))
        ' Database-specific utility GetSQLStatement provides the SQL code required to read all fields of specified type from a database run.  This sub uses this code.
        ' As it works from the DB run's point of view, it catches mismatches between the DB run and the model.
        Dim DBentityInfo = New Core.Utilities.EntityInfo(entityTypeName)
        ' The list is a copy, so removing matched entities never changes the model's own
        ' collection. Whatever is left after the database loop is the set of model items with no
        ' row in this run. A second database row with the same name finds an entity already
        ' removed, and Remove then does nothing.
        Dim entitiesInModelNotFound As List(Of EntityInModel) = New List(Of EntityInModel)(TargetCollection)


        Dim sqlStatement As String = GetSQLStatement(DBentityInfo, DBRunToOpen.ID)
        Dim rsDB As FutureRecordSet = DBRunToOpen.Database.OpenReadOnlyRecordSet(sqlStatement)
        If Not rsDB.EOF Then
            rsDB.MoveFirst()

            ' Go through DB in turn, find objects and read respective properties
            Dim nameFromDB As String
            While Not rsDB.EOF
                ' A DBNull name becomes an empty string before the model lookup.
                nameFromDB = Core.Utilities.RemoveDBNullsFromString(rsDB.Fields(DBentityInfo.DBFieldName).Value, "")
                Dim foundEntity = ScenarioToCopyTo.ParentModel.EntityFoundFromNameAndType(nameFromDB, DBentityInfo.entityType, False)
                If foundEntity IsNot Nothing Then
                    ' got it. remove from collection of all entities in model so we can pick up unfound ones after reading DB
                    entitiesInModelNotFound.Remove(foundEntity)
                    If foundEntity.ApprovalStatus = Core.EntityInModel.ApprovalStates.Working Then
                        If Not foundEntity.ScenarioEntity(ScenarioToCopyTo).ReadPropertiesFromRecordSet_ExceptionsHandled(rsDB, DBRunToOpen.ID,
                                                                                                                                     DBRunToOpen.Database) Then
                            ' Got a read error of some kind
                            AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Error_Reading_Scenario_Property, nameFromDB, entityTypeName)
                        End If
                    Else
                        ' We couldn't read this because it was submitted for approval
                        AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Model_Item_Is_Submitted_For_Approval, nameFromDB, entityTypeName)
                    End If


                Else
                    ' Not found in model
                    AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Database_Scenario_Item_Not_In_Model, nameFromDB, entityTypeName)
                End If
                ' MoveNext runs on every branch. Skipping it in any branch would re-read the same
                ' row forever.
                rsDB.MoveNext()
            End While
        End If
        rsDB.Close()

        ' have gone through DB and read properties of everything there. 
        ' Now look for objects that were not in the database and log them
        AddToConflictCollection(ScenarioToCopyTo, conflictTypes.Model_Item_Not_In_Database_Scenario, entitiesInModelNotFound, entityTypeName)
    End Sub

    ''' <summary>
    ''' Returns the total number of model items across the listed collections, not the number read
    ''' from the database. For example, 3 reservoirs, 2 networks and 0 of every other type gives 5.
    ''' </summary>
    Private Function ReadScenarioPropertiesForAllEntities(ScenarioToCopyTo As Scenario, DBRunToOpen As DatabaseRun) As Integer


        ' Standard mice
        Dim Cursor = Cursors.WaitCursor
        Utilities.SetMicePointers(Cursor)
        Dim parentModel = ScenarioToCopyTo.ParentModel
        Dim count As Integer = 0

        ' Copy description across too
        ScenarioToCopyTo.Description = DBRunToOpen.Description


        ' Types are read in this fixed order, and conflicts are appended as they are found. The
        ' results grid therefore groups rows by scenario, then by this type order. The description
        ' is overwritten before any entity is read, even if every entity later conflicts.
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Reservoir", parentModel.Reservoirs)

        count = count + parentModel.Reservoirs.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Network", parentModel.Networks)

        count = count + parentModel.Networks.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Node", parentModel.NonBaseNodes)

        count = count + parentModel.NonBaseNodes.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Well", parentModel.WellElements)


        count = count + parentModel.WellElements.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Work Sequence", parentModel.WorkSequences)

        count = count + parentModel.WorkSequences.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Planned Change", parentModel.PlannedChanges)
        count = count + parentModel.PlannedChanges.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Curb", parentModel.Curbs)
        count = count + parentModel.Curbs.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Recurrent Payment", parentModel.RecurrentPayments)
        count = count + parentModel.RecurrentPayments.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Inter-Tank Flow", parentModel.InterTankFlows)
        count = count + parentModel.InterTankFlows.Count
        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Connector", parentModel.Connectors)

        count = count + parentModel.Connectors.Count

        ReadScenarioPropertiesForOneEntityType(ScenarioToCopyTo, DBRunToOpen, "Activity Group", parentModel.ActivityGroups)

        count = count + parentModel.ActivityGroups.Count

        ' Standard mice
        Cursor = Cursors.Default
        Utilities.SetMicePointers(Cursor)

        Return count

    End Function
    Public ReadOnly Property Model() As Model
        Get
            Return m_Model
        End Get
    End Property
    Public Sub New(initialModel As Model)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        conflictsCollection = New List(Of conflictItem)
        m_Model = initialModel

        ' Set up form pointers to parent model and scenario
        Me.CopyToGroupBox.Text = "Copy to '" & initialModel.Name & "'"

        Me.DatabaseBrowseControl.Initialize("Databases", ftrBrowserMode.Open, "")
        Me.DBItemBrowseControl.Initialize(ftrBrowserMode.Open, "", FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.Scenarios, False)
        ' The database box is pre-filled only when the model's database is not the same instance
        ' as the one used for new runs.
        If m_Model.Database IsNot FUTUREApplication.Instance.DBForNewRuns Then
            Me.DatabaseBrowseControl.Text = m_Model.Database.Address
        End If
        InitializeScenarioComboBox()
        ' The active scenario starts checked, so a plain Copy click writes to it.
        Me.DestinationScenarioComboBox.CheckedItems.Add(m_Model.ActiveScenario)


        Me.EntitiesSelection.FillTable(m_Model)


    End Sub
    Private Sub InitializeScenarioComboBox()
        Dim theComboBox = Me.DestinationScenarioComboBox
        theComboBox.ThemeName = "Office2019Colorful"
        theComboBox.ComboBoxMode = Syncfusion.WinForms.ListView.Enums.ComboBoxMode.MultiSelection
        theComboBox.ShowToolTip = True
        theComboBox.AllowSelectAll = True
        theComboBox.DelimiterChar = ", "

        theComboBox.DisplayMember = "ScenarioName"
        theComboBox.DataSource = m_Model.Scenarios

        Dim sortDescriptor1 As New SortDescriptor With {.PropertyName = "ScenarioName", .Direction = Syncfusion.DataSource.ListSortDirection.Ascending}

        ' The sort applies to the drop-down view.
        theComboBox.DropDownListView.View.SortDescriptors.Add(sortDescriptor1)

    End Sub
    Private Sub DatabaseBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DatabaseBrowseControl.EntryChanged

        Try
            ' The run browser is usable only when the typed address resolves to a database. It is
            ' also disabled when resolving throws.
            Dim theDB = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseBrowseControl.Text)
            If theDB IsNot Nothing Then
                Me.DBItemBrowseControl.Enabled = True

                Me.DBItemBrowseControl.SetDatabase(theDB)
            Else
                Me.DBItemBrowseControl.Enabled = False

            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Me.DBItemBrowseControl.Enabled = False
        End Try

    End Sub
    Private Sub CopyRunToScenario_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' This is needed to get the action message column to resize. For some odd reason, it only does this on showing rather than loading
        Try
            Me.dgvConflicts.Columns("ActionColumn").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub AllEntitiesRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles AllEntitiesRadioButton.CheckedChanged
        ' Look out, look out
        Try
            If Me.AllEntitiesRadioButton.Checked Then
                ' Chosen rows are cleared when switching to all entities. Going back to chosen
                ' entities starts with an empty selection.
                Me.EntitiesSelection.ClearChosenRows()
                Me.EntitiesSelection.Enabled = False

            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub SelectedEntitiesRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SelectedEntitiesRadioButton.CheckedChanged
        Try
            If Me.SelectedEntitiesRadioButton.Checked Then
                Me.EntitiesSelection.Enabled = True

            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub CopyRunToScenario_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            If NamesToBeSelectedAtFormLoad IsNot Nothing AndAlso NamesToBeSelectedAtFormLoad.Count > 0 Then
                ' Checking this button runs its handler, which enables the selection table.
                Me.SelectedEntitiesRadioButton.Checked = True
                Me.EntitiesSelection.ChooseListedItems(NamesToBeSelectedAtFormLoad)
                ' The names are applied once and then dropped, so a later Load does not re-apply
                ' them.
                NamesToBeSelectedAtFormLoad = Nothing
            Else
                ' One of the two modes is always checked after Load, and the copy handler relies
                ' on that.
                Me.AllEntitiesRadioButton.Checked = True
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
End Class
