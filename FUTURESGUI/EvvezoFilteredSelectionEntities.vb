' Adds an entity-type column and a multi-select type filter to the base filtered selection
' control, and fills its grid from either a database run or an in-memory model. Both FillTable
' overloads build a name-to-type dictionary. InitializeSource turns that dictionary into a
' DataTable, passes it to the base, and loads the distinct types into the combo box with every
' type checked. When the dropdown closes, the checked types are stored in ActiveTypeFilters, whose
' setter rebuilds AdditionalFilter on the type column. Chosen rows are read back through
' GetChosenRows, either as name/type pairs or as a set of model classes.
Imports Syncfusion.Windows.Forms.Tools.ComboBoxAdv
Imports System.ComponentModel
Imports FUTURES.Core
Imports Syncfusion.WinForms.ListView
Imports Syncfusion.WinForms.ListView.Events
Imports Syncfusion.WinForms.Core.Extensions
Imports Syncfusion.WinForms.ListView.Enums

Public Class EvvezoFilteredSelectionEntities
    Inherits EvvezoFilteredSelectionBase

    ''' <summary>
    ''' Selects which list of the database run FillTable reads. EntitiesWithProfiles is taken as a
    ''' name-to-type dictionary; the other two are name lists whose types start blank and are filled
    ''' in from the reference run.
    ''' </summary>
    Enum ListTypes
        EntitiesWithProfiles
        EntitiesWithPayment
        EntitiesWithFlowPressure
    End Enum

#Region "Variables, properties and constructors"
    Protected filterIndicator As String = ChrW(&H25C0).ToString 'left pointing triangle

    Private WithEvents typeFilterSfComboBox As SfComboBox
    Private TypeDGVColumn As DataGridViewTextBoxColumn
    ''' <summary>
    ''' An empty list means no type filter is applied.
    ''' </summary>
    Private m_ActiveTypeFilters As New List(Of String)
    ''' <summary>
    ''' Count of distinct types last loaded into the combo box, used to tell when every type is
    ''' checked.
    ''' </summary>
    Private m_NumAvailableEntityTypes As Integer

    Public Sub New()
        ' The DataPropertyName set here is replaced in InitializeSource once the real DataTable
        ' column exists. The column Name is what the type filter refers to.
        TypeDGVColumn = New DataGridViewTextBoxColumn With {.Name = "EntityTypesColumn",
                                                            .HeaderText = "Type",
                                                            .DataPropertyName = "EntityTypeColumns"}

        Me.AvailableDGV.Columns.Insert(0, TypeDGVColumn)
        typeFilterSfComboBox = New SfComboBox()
        InitializeTypeFilterSfComboBox()
        Me.Controls.Add(typeFilterSfComboBox)
        ' Moving the combo box to DisplayOptionPanel's child index puts it just ahead of that
        ' panel in the Controls order, which WinForms uses to decide the docking sequence.
        Me.Controls.SetChildIndex(Me.typeFilterSfComboBox, Me.Controls.GetChildIndex(DisplayOptionPanel))
        CType(typeFilterSfComboBox, Control).Dock = DockStyle.Top

    End Sub

    Protected Sub InitializeTypeFilterSfComboBox()
        With typeFilterSfComboBox
            .AllowSelectAll = True
            .ComboBoxMode = ComboBoxMode.MultiSelection
            .DelimiterChar = ", "      'This creates the space between commas in the string
            .ShowToolTip = True

            .DropDownControl.ShowButtons = False

            .ThemeName = "Office2019Colorful"
        End With
    End Sub

    ''' <summary>
    ''' Example: values {"Well", "Field", "Well", ""} give ["", "Field", "Well"] and a count of 3.
    ''' Blank types show up as their own entry.
    ''' </summary>
    Private Sub UpdateEntityTypesSelection(entityTypes As ICollection(Of String))
        Dim uniqueOrderedEntityTypes As List(Of String) =
            entityTypes.Distinct().OrderBy(Function(t) t).ToList()

        typeFilterSfComboBox.BeginUpdate()
        typeFilterSfComboBox.DataSource = uniqueOrderedEntityTypes
        m_NumAvailableEntityTypes = uniqueOrderedEntityTypes.Count
        ' Clearing first stops checks from an earlier source from carrying over, so a new source
        ' starts with every type checked and no filter.
        typeFilterSfComboBox.CheckedItems.Clear()

        For Each someType In uniqueOrderedEntityTypes
            typeFilterSfComboBox.CheckedItems.Add(someType)
        Next

        typeFilterSfComboBox.EndUpdate()
    End Sub

    Private Sub typeFilterSfComboBox_DropDownClosed(sender As Object, e As DropDownClosedEventArgs) _
        Handles typeFilterSfComboBox.DropDownClosed
        Try
            ' If every type is checked, an empty list is stored so that no filter is applied. If
            ' nothing is checked, the checked list is also empty, so unchecking all types likewise
            ' shows every row. Example: with 3 types and 2 checked, those 2 names become the
            ' filter.
            If typeFilterSfComboBox.CheckedItems.Count = m_NumAvailableEntityTypes Then
                ActiveTypeFilters = New List(Of String)
            Else
                ActiveTypeFilters = typeFilterSfComboBox.CheckedItems.Cast(Of String)().ToList
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Every assignment goes through UpdateTypeFilters, so setting this property reapplies or
    ''' clears the grid filter at once.
    ''' </summary>
    Private Property ActiveTypeFilters As List(Of String)
        Set(value As List(Of String))
            m_ActiveTypeFilters = value
            UpdateTypeFilters()
        End Set
        Get
            Return m_ActiveTypeFilters
        End Get
    End Property

    Private Sub UpdateTypeFilters()
        ' An empty filter list removes the extra filter entirely instead of building an equality
        ' filter that matches nothing.
        If ActiveTypeFilters.Count > 0 Then
            AdditionalFilter = Core.Utilities.CreateEqualityFilter(TypeDGVColumn.Name, ActiveTypeFilters, False)
            AddFilterIndicator(TypeDGVColumn)
        Else
            AdditionalFilter = Nothing
            RemoveFilterIndicator(TypeDGVColumn)
        End If
    End Sub

#End Region

#Region "GenerateSource"
    ''' <summary>
    ''' Keys are entity names and values are type labels. The generic column names are renamed so
    ''' they match the grid's type column and the names read in GetChosenEntityAndTypeNames and
    ''' GetTypesOfChosenEntities.
    ''' </summary>
    Public Overloads Sub InitializeSource(sourceDictionary As IDictionary(Of String, String))
        Dim myDatatable = sourceDictionary.ToDataTable()
        myDatatable.Columns.Item("KeysColumn").ColumnName = "EntityNamesColumn"
        myDatatable.Columns.Item("ValuesColumn").ColumnName = "EntityTypesColumn"
        InitializeSource(myDatatable, myDatatable.Columns("EntityNamesColumn"), False)
        ' Rebinds the type column after the base has taken the table, so it shows the renamed
        ' values column.
        AvailableDGV.Columns("EntityTypesColumn").DataPropertyName = "EntityTypesColumn"
        UpdateEntityTypesSelection(sourceDictionary.Values)
    End Sub

    Public Overloads Sub FillTable(dbRun As DatabaseRun, Optional referenceDBRun As DatabaseRun = Nothing,
                                   Optional listType As ListTypes = ListTypes.EntitiesWithProfiles)
        ' Types come from the reference run: a Model run is its own reference, a Scenario or
        ' Forecast uses its parent, and any other run type gets none, which leaves every type
        ' blank.
        Dim entities As SortedDictionary(Of String, String)

        If dbRun Is Nothing Then
            entities = New SortedDictionary(Of String, String)
        Else
            If referenceDBRun Is Nothing Then
                Select Case dbRun.RunType
                    Case DatabaseRun.RunTypes.Model
                        referenceDBRun = dbRun
                    Case DatabaseRun.RunTypes.Scenario, DatabaseRun.RunTypes.Forecast
                        referenceDBRun = dbRun.ParentRun
                    Case Else
                        referenceDBRun = Nothing
                End Select
            End If

            If listType = ListTypes.EntitiesWithProfiles Then
                entities = dbRun.EntitiesWithProfiles
            Else
                Dim sourceList As List(Of String)

                If listType = ListTypes.EntitiesWithFlowPressure Then
                    sourceList = dbRun.EntitiesWithFlowPressureRelations
                ElseIf listType = ListTypes.EntitiesWithPayment Then
                    sourceList = dbRun.EntitiesWithPayments
                Else
                    sourceList = New List(Of String)
                End If

                ' The ordinal comparer makes names that differ only in case separate entries.
                ' Duplicates are skipped because Add would throw on a repeated key.
                entities = New SortedDictionary(Of String, String)(StringComparer.Ordinal)

                For Each entityName As String In sourceList
                    If Not entities.ContainsKey(entityName) Then entities.Add(entityName, "")
                Next
            End If

            If referenceDBRun IsNot Nothing AndAlso entities.Any Then
                ' Only the first entry is inspected. A non-blank first value is taken to mean
                ' types are already present, and all lookups are skipped.
                If String.IsNullOrWhiteSpace(entities.First.Value) Then
                    ' The order of these calls matters. Each call overwrites the type of any name
                    ' it finds, so a name found in several tables keeps the label of the last one.
                    ' For example, a name in both GUIWells and Connectors ends up as
                    ' "Production-Injection Link".
                    FillEntityType(referenceDBRun, entities, "HCField", "GUIHCFields", "Field")
                    FillEntityType(referenceDBRun, entities, "Reservoir", "GUIReservoirs", "Reservoir")
                    FillEntityType(referenceDBRun, entities, "Node", "GUIPlatforms", "Node")
                    FillEntityType(referenceDBRun, entities, "Well", "GUIWells", "Well")
                    FillEntityType(referenceDBRun, entities, "GroupLabel", "ReportingGroup", "Reporting Group")
                    FillEntityType(referenceDBRun, entities, "Project", "Projects", "Project")
                    FillEntityType(referenceDBRun, entities, "ProjectGroup", "ProjectGroups", "Project Group")
                    FillEntityType(referenceDBRun, entities, "Name", "SpreadsheetOutputs", "User Calculation")
                    FillEntityType(referenceDBRun, entities, "Name", "Categories", "Category")
                    FillEntityType(referenceDBRun, entities, "Name", "InterTankFlows", "Inter-Tank Flow")
                    FillEntityType(referenceDBRun, entities, "Name", "Connectors", "Production-Injection Link")
                End If
            End If
        End If

        InitializeSource(entities)
    End Sub

    ''' <summary>
    ''' Unlike the database overload, this one also lists networks, work sequences, planned changes,
    ''' curbs, recurrent payments and activity groups. Because the target is a plain Dictionary, a
    ''' name shared by two entities makes Add throw.
    ''' </summary>
    Public Overloads Sub FillTable(sourceModel As Model)

        Dim entities As New Dictionary(Of String, String)

        If sourceModel IsNot Nothing Then
            FillEntityType(sourceModel.HCFields, entities, "Field")
            FillEntityType(sourceModel.Reservoirs, entities, "Reservoir")
            FillEntityType(sourceModel.NonBaseNodes(), entities, "Node")
            FillEntityType(sourceModel.WellElements(), entities, "Well")
            FillEntityType(sourceModel.ReportingGroups, entities, "Reporting Group")
            FillEntityType(sourceModel.Projects, entities, "Project")
            FillEntityType(sourceModel.ProjectGroups, entities, "Project Group")
            FillEntityType(sourceModel.SpreadsheetOutputs, entities, "User Calculation")
            FillEntityType(sourceModel.Categories, entities, "Category")
            FillEntityType(sourceModel.InterTankFlows, entities, "Inter-Tank Flow")
            FillEntityType(sourceModel.Connectors, entities, "Production-Injection Link")

            FillEntityType(sourceModel.Networks, entities, "Network")
            FillEntityType(sourceModel.WorkSequences, entities, "Work Sequence")
            FillEntityType(sourceModel.PlannedChanges, entities, "Planned Change")
            FillEntityType(sourceModel.Curbs, entities, "Curb")
            FillEntityType(sourceModel.RecurrentPayments, entities, "Recurrent Payment")
            FillEntityType(sourceModel.ActivityGroups, entities, "Activity Group")

        End If

        InitializeSource(entities)
    End Sub

    ''' <summary>
    ''' Keyed by entity name, so two chosen rows with the same name would make Add throw.
    ''' </summary>
    Public Function GetChosenEntityAndTypeNames() As SortedList(Of String, String)
        Dim returnEntities As New SortedList(Of String, String)

        For Each someRow In GetChosenRows()
            returnEntities.Add(CStr(someRow("EntityNamesColumn")), CStr(someRow("EntityTypesColumn")))
        Next

        Return returnEntities
    End Function

    ''' <summary>
    ''' Only ten type labels map to specific classes. Any other label, including blank, Network,
    ''' Curb and Production-Injection Link, maps to EntityInModel. Returns an empty set when no
    ''' table has been loaded.
    ''' </summary>
    Public Function GetTypesOfChosenEntities() As HashSet(Of Type)
        Dim typeSetForSelectedEntities As New HashSet(Of Type)

        If MainDT Is Nothing Then Return typeSetForSelectedEntities

        For Each someRow In GetChosenRows()
            Select Case CStr(someRow("EntityTypesColumn"))
                Case "Field"
                    typeSetForSelectedEntities.Add(GetType(HCField))
                Case "Reservoir"
                    typeSetForSelectedEntities.Add(GetType(Reservoir))
                Case "Node"
                    typeSetForSelectedEntities.Add(GetType(Node))
                Case "Well"
                    typeSetForSelectedEntities.Add(GetType(Well))
                Case "Reporting Group"
                    typeSetForSelectedEntities.Add(GetType(ReportingGroup))
                Case "Project"
                    typeSetForSelectedEntities.Add(GetType(Project))
                Case "Project Group"
                    typeSetForSelectedEntities.Add(GetType(ProjectGroup))
                Case "User Calculation"
                    typeSetForSelectedEntities.Add(GetType(SpreadsheetCalculation))
                Case "Category"
                    typeSetForSelectedEntities.Add(GetType(Category))
                Case "Inter-Tank Flow"
                    typeSetForSelectedEntities.Add(GetType(InterTankFlow))
                Case Else
                    typeSetForSelectedEntities.Add(GetType(EntityInModel))
            End Select
        Next

        Return typeSetForSelectedEntities
    End Function

    ''' <summary>
    ''' Uses Add, so a name already in the dictionary makes this throw instead of being overwritten.
    ''' </summary>
    Private Overloads Sub FillEntityType(sourceList As IEnumerable(Of EntityInModel), entityList As IDictionary(Of String, String), entityTypeToReport As String)
        For Each someEntity In sourceList
            entityList.Add(someEntity.Name, entityTypeToReport)
        Next
    End Sub

    Private Overloads Sub FillEntityType(referenceDBrun As DatabaseRun, entityDictionary As IDictionary(Of String, String),
                                         dbFieldName As String, dbTableName As String, entityTypeToReport As String)
        If referenceDBrun Is Nothing Then Exit Sub
        ' The run ID is placed in the SQL as a quoted literal, so single quotes are doubled. The
        ' field and table names come from the fixed strings passed in by FillTable.
        Dim runID = $"{referenceDBrun.ID}".Replace("'", "''")
        Dim selectSQL = $"SELECT DISTINCT {dbFieldName} AS Field_Name FROM {dbTableName} WHERE  Run = '{runID}'"

        Dim QueryResults As FutureRecordSet = referenceDBrun.Database.OpenReadOnlyRecordSet(selectSQL)

        If Not QueryResults.EOF Then
            QueryResults.MoveFirst()
            While Not QueryResults.EOF
                ' A null field becomes an empty string. Only names already in the dictionary are
                ' updated, so query rows never add new entities.
                Dim entityName = Core.Utilities.RemoveDBNullsFromString(QueryResults.Fields("Field_Name").Value, "")
                If entityDictionary.ContainsKey(entityName) Then entityDictionary(entityName) = entityTypeToReport
                QueryResults.MoveNext()
            End While
        End If

        ' Closed on every path that reaches here, including when the query returns no rows.
        QueryResults.Close()

    End Sub
#End Region
End Class
