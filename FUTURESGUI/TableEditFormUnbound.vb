Option Strict On
Option Explicit On
Option Infer Off
Imports FUTURES.Core

''' <summary>
''' Base class for unbound Table Edit Forms.
''' </summary>
''' <remarks></remarks>
Public Class TableEditFormUnbound
    Inherits FutureBaseModalForm
    Implements ITableEditForm

    Private m_EntitiesCollection As List(Of EntityInModel)
    Private m_ScenariosCollection As List(Of Scenario)
    Private m_ScenarioEntitiesCollection As List(Of EntityInScenario)
    ''' <summary>
    ''' Entities marked for deletion are only hidden here. They are deleted on OK and the list is
    ''' cleared on Cancel or reload.
    ''' </summary>
    Private m_EntitiesSelectedForDeletion As List(Of EntityInModel) = New List(Of EntityInModel)
    Protected m_UnitLabel As UnitsLabel = New UnitsLabel(False)
    Protected ParentModel As Model
    ''' <summary>
    ''' This flag is set only by the parameterless constructor. Load and Shown exit early on it,
    ''' because ParentModel and the collections are Nothing in that case.
    ''' </summary>
    Private m_CreatedInDesigner As Boolean = False
    Private m_EntityType As Type

    ''' <summary>
    ''' For designer use
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
        Me.m_CreatedInDesigner = True
    End Sub

    ''' <summary>
    ''' ParentModel, m_EntityType and the collections are assigned before the overridable
    ''' CreateTableSpecificColumns and SetupTable run, so overrides see them set. Rows are filled
    ''' later, in Load.
    ''' </summary>
    Public Sub New(ByVal Parent_Model As Model, ByVal formCaption As String, ByVal entityType As Type)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)

        'set grid appearance and behavior; write column headers
        'then populate table by call to derived class populaterows();

        ParentModel = Parent_Model
        Me.Text = formCaption

        With Me.DGVEditTable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .DoubleBuffered(True)
            .AutoCommitCheckBoxOnChange = True
            .AutoCommitBrowseDialogOnChange = True
            .AutoCommitComboBoxOnChange = True
            .AutoDropDownComboBoxOnBeginEdit = True
            .AutoSizeColumnOnEndEdit = True
        End With

        ' Any Units value other than exactly "Metric" gives field units.
        If ParentModel.Units = "Metric" Then
            Me.m_UnitLabel.IsMetric = True
        Else
            Me.m_UnitLabel.IsMetric = False
        End If

        m_EntityType = entityType
        m_EntitiesCollection = New List(Of EntityInModel)
        Me.m_ScenarioEntitiesCollection = New List(Of EntityInScenario)
        Me.m_ScenariosCollection = New List(Of Scenario)
        ' By default every editable scenario is used. UserSelectsScenarios can replace this set
        ' before rows are loaded.
        Me.ScenariosCollection.AddRange(Parent_Model.GetEditableScenarios())
        Me.CreateTableSpecificColumns()
        Me.SetupTable()
        ' These handlers are wired here rather than by the designer. Dispose removes the same
        ' four, so any added here must also be removed there.
        AddHandler Me.CopyToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.CopyToolStripMenuItem_Click
        AddHandler Me.PasteToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.PasteToolStripMenuItem_Click
        AddHandler Me.FillDownToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.FillDownToolStripMenuItem_Click
        AddHandler Me.EnterValueToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.FillMultipleCellsWithValueToolStripMenuItem_Click
    End Sub

    Public ReadOnly Property EntitiesCollection() As List(Of EntityInModel) Implements ITableEditForm.EntitiesCollection
        Get
            Return m_EntitiesCollection
        End Get
    End Property

    Public Property ScenariosCollection() As List(Of Scenario)
        Get
            Return m_ScenariosCollection
        End Get
        Set(ByVal value As List(Of Scenario))
            ' A different list instance clears the scenario entities so PopulateRows rebuilds
            ' them. Reassigning the same instance keeps them.
            If value IsNot m_ScenariosCollection Then
                m_ScenarioEntitiesCollection.Clear()
                m_ScenariosCollection = value
            End If
        End Set
    End Property

    Public ReadOnly Property ScenarioEntitiesCollection() As List(Of EntityInScenario) Implements ITableEditForm.ScenarioEntitiesCollection
        Get
            Return m_ScenarioEntitiesCollection
        End Get
    End Property

    Public ReadOnly Property DGVEditTable() As EvvezoDataGridView Implements ITableEditForm.DGVEditTable
        Get
            Return Me.m_dgvEditTable
        End Get
    End Property

    ''' <summary>
    ''' "G12" formats the value with up to 12 significant digits.
    ''' </summary>
    Friend Function ConvertFromFieldToGuiUnitsString(ByVal Value As Double, ByVal PhyQuantity As PhysicalQuantityList, Optional ByVal MetricMultiplier As Double = 1, Optional ByVal FieldMultiplier As Double = 1) As String
        Return Me.ParentModel.ConvertFromFieldToGuiUnitsString(Value, PhyQuantity, MetricMultiplier, FieldMultiplier, "G12", 0)
    End Function

    Friend Function ConvertFromFieldToGuiUnitsDbl(ByVal Value As Double, ByVal PhyQuantity As PhysicalQuantityList, Optional ByVal MetricMultiplier As Double = 1, Optional ByVal FieldMultiplier As Double = 1) As Double
        Return Me.ParentModel.ConvertFromFieldToGuiUnitsDbl(Value, PhyQuantity, MetricMultiplier, FieldMultiplier)
    End Function

    ''' <summary>
    ''' The multipliers are ByRef, so the model call can change the caller's variables.
    ''' </summary>
    Friend Function ConvertFromGuiStringToFieldUnits(ByVal Value As String, ByVal PhyQuantity As PhysicalQuantityList, Optional ByRef MetricMultiplier As Double = 1, Optional ByRef FieldMultiplier As Double = 1) As Double
        Return Me.ParentModel.ConvertFromGuiStringToFieldUnits(Value, PhyQuantity, MetricMultiplier, FieldMultiplier)
    End Function

    Protected Sub TableEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            If Me.m_CreatedInDesigner Then
                Exit Sub
            End If

            ' Rows are populated only into an empty grid, so they are never added twice.
            If Me.DGVEditTable.Rows.Count = 0 Then
                frmMainV2.Instance.UpdateStatusBarText("Generating table...")
                Dim BusyCursor As Cursor = Cursors.WaitCursor
                Utilities.SetMicePointers(BusyCursor)
                ' Per-row read errors are counted and logged rather than aborting the load.
                Dim ErrorsEncountered As Integer = Me.PopulateRows()

                If ErrorsEncountered > 0 Then
                    EvvezoTaskDialog.EvvezoMessageBox.Show("WARNING - " & ErrorsEncountered.ToString & " errors were encountered loading the table. Click on 'Tools/View log of current session' (from main menu) for details.", "Errors Encountered")
                End If

                frmMainV2.Instance.UpdateStatusBarText("Ready")
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    Private Sub FillModelEntitiesCollection()
        Dim ParentEntity As EntityInModel

        ' This rebuilds the distinct model entities from scenario entities that callers filled in
        ' beforehand.
        For Each EntityInScenario As EntityInScenario In Me.ScenarioEntitiesCollection
            ParentEntity = EntityInScenario.ModelEntity
            If Not Me.EntitiesCollection.Contains(ParentEntity) Then
                Me.EntitiesCollection.Add(ParentEntity)
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each entity in the ENTITIESCollection (usually populated with all the entities in a model or those selected by the user, if that option is selected) get
    ''' the object from the scenario supplied and add to the SCENARIOPROPERTIESCollection
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub FillScenarioEntitiesCollection()
        ' The order is entity first, then scenario. For entities A, B and scenarios S1, S2 the
        ' list is A/S1, A/S2, B/S1, B/S2, and that becomes the row order at load.
        Me.ScenarioEntitiesCollection.Clear()
        Dim EntityInModel As EntityInModel

        For Each EntityInModel In Me.EntitiesCollection
            For Each xScenario As Scenario In Me.ScenariosCollection
                Me.ScenarioEntitiesCollection.Add(EntityInModel.ScenarioEntity(xScenario))
            Next
        Next
    End Sub

    ''' <summary>
    ''' An empty ScenarioEntitiesCollection is built from EntitiesCollection. Otherwise
    ''' EntitiesCollection is derived from it, but only if empty. Returns the number of rows whose
    ''' read failed.
    ''' </summary>
    Public Overridable Function PopulateRows() As Integer Implements ITableEditForm.PopulateRows
        Dim CountOfErrors As Integer = 0

        '====================================================================
        'Fill the entity property collection
        '====================================================================
        If Me.ScenarioEntitiesCollection.Count = 0 Then
            Me.FillScenarioEntitiesCollection()
        ElseIf Me.EntitiesCollection.Count = 0 Then
            Me.FillModelEntitiesCollection()
        End If
        '====================================================================
        Dim EntityTypeName As String = Me.m_EntityType.Name

        Me.AddItemToolStripMenuItem.Text = "Add New " & EntityTypeName
        Me.DeleteItemsToolStripMenuItem.Text = "Delete Selected " & EntityTypeName & "(s)"
        ' A reload drops any pending deletions.
        Me.m_EntitiesSelectedForDeletion.Clear()
        If Me.ScenarioEntitiesCollection.Count > 0 Then
            Me.DGVEditTable.Rows.Add()
        End If

        If Me.ScenarioEntitiesCollection.Count > 1 Then
            ' AddCopies needs an existing source row, hence the single Rows.Add first. For 7
            ' scenario entities this gives row 0 plus 6 copies, so grid row i matches list index
            ' i.
            Me.DGVEditTable.Rows.AddCopies(0, Me.ScenarioEntitiesCollection.Count - 1)
        End If

        For ListIndex As Integer = 0 To Me.ScenarioEntitiesCollection.Count - 1

            Try
                ' The row's Tag is how the write-back, delete and error paths find the entity. The
                ' base read sets it before touching any cell.
                Me.ReadRowDataFromEntity(Me.DGVEditTable.Rows(ListIndex), Me.ScenarioEntitiesCollection(ListIndex))
            Catch ex As Exception
                CountOfErrors += 1
                Utilities.ErrorsFromGUI(False, ex)
            End Try
        Next

        Return CountOfErrors
    End Function

    Private Sub TableEditForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If Me.m_CreatedInDesigner Then Exit Sub
            'REASON FOR 1.5 MULTIPLIER EVIDENTLY TO AVOID AUTORESIZE MESSING UP COLUMN ORDER
            'set autosize and column width for all columns;increase header /column heading sizes by 50%, then hide the column menu
            Dim myGridView As EvvezoDataGridView = Me.DGVEditTable
            myGridView.AutoResizeColumnHeadersHeight()
            ' For example, an autosized 40 px header becomes 60 px. CInt rounds halves to even, so
            ' 41 px becomes 62 px.
            myGridView.ColumnHeadersHeight = CInt(myGridView.ColumnHeadersHeight * 1.5) 'scale by a factor of 1.5
            myGridView.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
            ' With the menu hidden, column show/hide is reachable only through code; the group
            ' buttons on the toolbar stay visible.
            Me.MenuStrip1.Visible = False 'user testing suggests not needed for now
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Friend Sub UserSelectsScenarios()
        Me.ScenariosCollection.Clear()
        Me.m_ScenarioEntitiesCollection.Clear()
        Dim ModelScenarios As List(Of Scenario) = Me.ParentModel.GetEditableScenarios

        ' If the option is off, only one scenario exists, or the user picks none, all editable
        ' scenarios are used.
        If frmMainV2.Instance.MyFutureUserSettings.SelectScenariosWhenEditingTableOfEntities And ModelScenarios.Count > 1 Then
            Dim PickScenario As New PickScenario(Me.ParentModel)
            PickScenario.ShowDialog(frmMainV2.Instance)
            Dim i As Integer
            For i = 0 To PickScenario.ScenariosListBox.SelectedItems.Count - 1
                Me.ScenariosCollection.Add(Me.ParentModel.ScenarioFoundFromName(CType(PickScenario.ScenariosListBox.SelectedItems(i), String)))
            Next
            ' The dialog is closed only after its selected names have been read.
            PickScenario.Close()
            PickScenario.Dispose()
        End If

        If Me.ScenariosCollection.Count = 0 Then
            Me.ScenariosCollection.AddRange(ModelScenarios)
        End If
    End Sub

    Private Sub ITableEditForm_UserSelectsScenarios() Implements ITableEditForm.UserSelectsScenarios
        UserSelectsScenarios()
    End Sub


#Region "Event handlers and routines for reading and writing from various tables"

    Protected Overridable Sub WriteTableToEntity()
        Dim TableEditGrid As DataGridView = Me.DGVEditTable
        Dim xRow As DataGridViewRow
        Dim EntitiesToCheck As New HashSet(Of EntityInModel) 'used to track entities whose properties are not being changed due to errors

        ' The flag is reset so the warning at the end reflects only errors raised during this
        ' write.
        FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = False

        Utilities.SetMicePointers(Cursors.WaitCursor)

        ' One UserEdit groups the whole table edit, including the deletions below, so a single
        ' undo reverts it.
        Dim ModelEntityEdits As New UserEdit(Me.ParentModel, m_EntityType.Name & " Table Edit")
        For Each ModelEntity As EntityInModel In Me.EntitiesCollection
            If Not Me.m_EntitiesSelectedForDeletion.Contains(ModelEntity) Then
                Try
                    Dim tempEdit As UserEdit = New UserEdit(ModelEntity, ModelEntityEdits)

                Catch ex As Exception
                    EntitiesToCheck.Add(ModelEntity)
                    Utilities.ErrorsFromGUI(False, ex)
                End Try
            End If
        Next

        'Actually delete entities in model but selected for delete via Table edit
        For Each xEntity As EntityInModel In Me.m_EntitiesSelectedForDeletion
            ' The IsDeleted check keeps an entity that is already deleted from being deleted a
            ' second time.
            If Not xEntity.IsDeleted Then xEntity.Delete(ModelEntityEdits)
        Next
        Me.m_EntitiesSelectedForDeletion.Clear()
        ' The group is submitted before any row value is written back.
        ModelEntityEdits.SubmitGroupToDbForUndoChanges()

        Dim ModelEntitiesToNotifyOfChange As New HashSet(Of EntityInModel)
        For Each xRow In TableEditGrid.Rows
            Try
                'use tag to get associated scenario property object; with this can get scenario
                Dim EntityInScenario As EntityInScenario = DirectCast(xRow.Tag, EntityInScenario)
                Dim xEntity As EntityInModel = EntityInScenario.ModelEntity
                ' Rows marked for deletion are hidden, so Visible also excludes them. Deleted
                ' entities, or ones whose ApprovalStatus is not Unchanged, are left alone.
                If xRow.Visible And xEntity IsNot Nothing AndAlso (Not xEntity.IsDeleted And xEntity.ApprovalStatus = EntityInModel.ApprovalStates.Working) Then
                    ' The HashSet notifies each entity once, although it has one row per scenario.
                    ModelEntitiesToNotifyOfChange.Add(xEntity)
                    WriteRowDataToEntity(xRow)
                End If
            Catch ex As Exception
                Dim CurrentEntityInScenario As EntityInScenario = DirectCast(xRow.Tag, EntityInScenario)
                ' The failing row is logged and its entity listed in the warning; the remaining
                ' rows are still written.
                EntitiesToCheck.Add(CurrentEntityInScenario.ModelEntity)
                Utilities.ErrorsFromGUI(False, ex, "Name of " & CurrentEntityInScenario.GetType.ToString & " causing error = '" & CurrentEntityInScenario.Name & " (" & CurrentEntityInScenario.ParentScenario.ScenarioName & ")")
            End Try
        Next
        For Each xEntity As EntityInModel In ModelEntitiesToNotifyOfChange
            xEntity.NotifyPropertyChanged("WriteTableToEntity")
        Next
        ' The model is marked unsaved even when no cell changed.
        Me.ParentModel.ChangesMadeButNotSaved = True
        'raise an user action event to clear cache of live entities to which the TableEdit pertained
        Me.ParentModel.RaiseUserActionCompletedEvent(Me)
        Utilities.SetMicePointers(Cursors.Default)
        If FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog Then
            ' Concatenating onto Nothing yields a string, giving for example "A; B; ", with each
            ' entity named once.
            Dim sWarningMessage As String = Nothing
            For Each xEntity As EntityInModel In EntitiesToCheck
                sWarningMessage = sWarningMessage & xEntity.Name & "; "
            Next
            EvvezoTaskDialog.EvvezoMsgBox("Errors encountered while applying changes to " & sWarningMessage & vbLf & "See Session Log for details.", MsgBoxStyle.Exclamation, "Errors in Table Edit")
            FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = False
        End If
    End Sub

    Private Sub AcceptAllChanges() Implements ITableEditForm.AcceptAllChanges
        WriteTableToEntity()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' If the write throws, the form stays open and the error is reported.
            WriteTableToEntity()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            ' Cancel discards pending deletions. Nothing reaches the entities, because values are
            ' written only in WriteTableToEntity.
            Me.m_EntitiesSelectedForDeletion.Clear()
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Protected Overridable Sub SetupTable()
    End Sub

    ''' <summary>
    ''' Write some data from the editable table into one or more properties in the entity
    ''' </summary>
    ''' <param name="xRow">Row of the table
    ''' <remarks>Each class moving data from the table into entities will override this base method</remarks>
    ''' </param>
    Protected Overridable Sub WriteRowDataToEntity(ByVal xRow As DataGridViewRow)
        ' Remarks and Id live on the model entity, yet they are written once per visible scenario
        ' row. With several scenarios, the last such row in grid order wins. A cell whose Value is
        ' Nothing throws here; the caller logs it and carries on with the next row.
        Dim ModelEntity As EntityInModel = CType(xRow.Tag, EntityInScenario).ModelEntity
        ModelEntity.SetRemarksFromSingleLineString(xRow.Cells("Remarks").Value.ToString)
        'scenario entity name is just for convenient display; by changing entity name changes entity name in Model, hence non-scenario property
        ModelEntity.Id = xRow.Cells("Id").Value.ToString
    End Sub

    ''' <summary>
    ''' Read some data from one or more properties in the entity into the editable table's row.
    ''' </summary>
    ''' <param name="xRow"></param>
    ''' <param name="xEntity"></param>
    ''' <remarks>Each class moving data from entities into the table will override this if there are more columns than the default</remarks>
    Protected Overridable Sub ReadRowDataFromEntity(ByVal xRow As DataGridViewRow, ByVal xEntity As EntityInScenario)
        'make note of Entity to use later when reading properties from Datagrid into entities
        xRow.Tag = xEntity
        'for Id property read this from shared Model Properties
        xRow.Cells("Remarks").Value = xEntity.ModelEntity.RemarksAsSingleLineString
        xRow.Cells("Id").Value = xEntity.ModelEntity.Id
    End Sub

    Protected Overridable Sub CreateTableSpecificColumns()
        'by default has only the remarks and id properties
        AddColumn("Remarks", ColumnTypes.Text, "Remarks/Id")
        AddColumn("Id", ColumnTypes.Text, "Remarks/Id")
    End Sub

#End Region

#Region "Column creation,search, addition, edit, show, hide etc"
    ''' <summary>
    ''' The column type is stored in Column.Tag. Validation, error messages and DataError all switch
    ''' on it, so every column must be created through AddColumn.
    ''' </summary>
    Public Enum ColumnTypes
        ComboBox
        Text
        Check
        Number
        Fraction
        asDate
        BrowseDB
        ColorList
        ShapeList
    End Enum
    Public Enum DisabledStatus
        Disabled
        DisabledReadOnly
        RowDisabled
        RowDisabledReadOnly 'Like the use of a particular option for the kind of disposal, the field may be prohibited
    End Enum

    Protected Sub AddColumn(ByVal HeaderText As String, ByVal ColumnType As ColumnTypes, ByVal MenuGroupName As String, Optional ByVal UnitsText As String = "", Optional ByVal IsReadOnly As Boolean = False)
        Dim TableEditGrid As DataGridView = Me.DGVEditTable
        Dim Column As DataGridViewColumn

        'May be easier to let the program set the row width and heights automatically- will evaluate ease of use when we finalise
        Select Case ColumnType
            Case ColumnTypes.ComboBox  'user has to select one from a predefined list
                ' Sorted lists items alphabetically whatever order they are added in. DisplayStyle
                ' Nothing hides the drop-down button outside editing.
                Dim xColumn As DataGridViewComboBoxColumn = New DataGridViewComboBoxColumn With {.Sorted = True}
                Column = xColumn
                Column.Tag = ColumnTypes.ComboBox

                xColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.[Nothing]
            Case ColumnTypes.Check  'user can select true or false (indicated by a checkmark or not)
                Column = New DataGridViewCheckBoxColumn
                Column.Tag = ColumnTypes.Check
            Case ColumnTypes.asDate 'user has to enter a date
                Column = New DataGridViewCalendarColumn
                DirectCast(Column, DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateFormat
                Column.ValueType = GetType(Date) 'keeps warning about value entered may be wrong from appearing
                Column.Tag = ColumnTypes.asDate
            ' The range from 0 to 1 is enforced in IsEntryValid, not by the column itself.
            Case ColumnTypes.Fraction  'number between 0 and 1
                Column = New DataGridViewTextBoxColumn
                Column.ValueType = GetType(Double) 'might need to eliminate value warning
                Column.Tag = ColumnTypes.Fraction
            Case ColumnTypes.Number 'a number
                Column = New DataGridViewTextBoxColumn
                Column.ValueType = GetType(Double) 'might need to eliminate value warning
                Column.Tag = ColumnTypes.Number
            Case ColumnTypes.BrowseDB   'a text field but can only be populated by using a browse utility
                Column = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseDatabase)
                Column.ValueType = GetType(String)
                'Adds extra button in column (separate class/column type only) but won't trigger cellclick until make cell current by clicking into cell 2nd time
                Column.Tag = ColumnTypes.BrowseDB
            Case ColumnTypes.ColorList  'a text field but can only be populated by using a browse utility
                Column = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor)
                Column.ValueType = GetType(String)
                Column.Tag = ColumnTypes.ColorList
            Case ColumnTypes.ShapeList 'a text field but can only be populated by using a browse utility
                Column = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseShape)
                Column.ValueType = GetType(String)
                Column.Tag = ColumnTypes.ShapeList
            Case Else 'free type in text (to right of existing text)
                Column = New DataGridViewTextBoxColumn
                Column.ValueType = GetType(String)
                Column.Tag = ColumnTypes.Text
        End Select
        With Column
            If IsReadOnly Then
                .ReadOnly = IsReadOnly
                .ToolTipText = "This property cannot be edited in Table Edit mode."
                .DefaultCellStyle.ForeColor = Color.Gray
            End If
            .SortMode = DataGridViewColumnSortMode.Automatic
            If UnitsText = "" Then
                .HeaderText = HeaderText
            Else
                .HeaderText = HeaderText & Environment.NewLine & "(" & UnitsText & ")"
            End If
            ' Name is the bare header text without units. AddColumn("Depth", ColumnTypes.Number,
            ' "G", "ft") shows "Depth" and "(ft)" on two lines but is addressed as "Depth". The
            ' menu item text and the cell lookups in derived code rely on this name.
            .Name = HeaderText 'for now use same name as text to display in header

        End With
        TableEditGrid.Columns.Add(Column)

        ' "Frozen" is a reserved group name. Such columns are pinned on the left, show no
        ' selection highlight, and get no menu entry, toolbar button or column group.
        If MenuGroupName = "Frozen" Then
            Column.Frozen = True
            Column.DefaultCellStyle.SelectionBackColor = Column.DefaultCellStyle.BackColor
            Column.DefaultCellStyle.SelectionForeColor = Column.DefaultCellStyle.ForeColor
        Else
            'other columns get visibility options in the column menu
            Me.AddColumnToMenuList(HeaderText, Me.GetMenuGroup(MenuGroupName))
            Me.GetColumnGroup(MenuGroupName).AddColumn(Column)
        End If
    End Sub

    Private Function GetColumnGroup(ByVal columnGroupName As String) As DataGridViewColumnGroup
        Dim CurrentColumnGroup As DataGridViewColumnGroup = Me.DGVEditTable.ColumnGroupByName(columnGroupName)
        If CurrentColumnGroup Is Nothing Then
            CurrentColumnGroup = Me.DGVEditTable.AddColumnGroup(columnGroupName)
            CurrentColumnGroup.HeaderText = columnGroupName
            ' A new group is created on first use, and its header takes 0.33 of the column header
            ' height.
            CurrentColumnGroup.FractionOfHeaderHeight = 0.33
        End If
        Return CurrentColumnGroup
    End Function

    ''' <summary> Return or Add if not exists a drop down type menu item for grouping show/hide menu entries in drop-down menu
    ''' </summary>
    ''' <returns> Ref to drop down menu</returns>
    ''' <remarks>Also adds a similar button to toolstrip for the same menu group</remarks>
    Private Function GetMenuGroup(ByVal MenuGroupName As String) As ToolStripMenuItem
        Dim ColumnMenuGroup As ToolStripMenuItem
        ' The menu group is found by Name, which equals the group name. Its toolbar button is
        ' named group name plus "Button".
        If Me.mnuSelectColumns.DropDownItems.ContainsKey(MenuGroupName) Then
            ColumnMenuGroup = DirectCast(Me.mnuSelectColumns.DropDownItems.Item(MenuGroupName), ToolStripMenuItem)
        Else
            ColumnMenuGroup = Me.AddGroupToMenuList(MenuGroupName)
        End If
        Return ColumnMenuGroup
    End Function

    ''' <summary>
    ''' Adds Column to the appropriate sub-tables groups in the Column show/hide utility menu for GUI user.
    ''' </summary>
    ''' <param name="ItemName"></param>
    ''' <param name="MenuGroup">Ref to Group of columns</param>
    ''' <remarks></remarks>
    Protected Sub AddColumnToMenuList(ByVal ItemName As String, ByVal MenuGroup As ToolStripMenuItem)
        Dim ColumnMenuItem As New ToolStripMenuItem
        ColumnMenuItem.CheckOnClick = False 'manual checking in code as dealing with col groups separately
        ColumnMenuItem.Checked = True
        ColumnMenuItem.Text = ItemName
        AddHandler ColumnMenuItem.Click, AddressOf Me.ShowHideColumn
        MenuGroup.DropDownItems.Add(ColumnMenuItem)
    End Sub

    Private Function AddGroupToMenuList(ByVal GroupName As String) As ToolStripMenuItem
        Dim GroupNameMenuItem As New ToolStripMenuItem
        GroupNameMenuItem.CheckOnClick = False
        GroupNameMenuItem.Checked = True
        GroupNameMenuItem.Text = GroupName
        GroupNameMenuItem.Name = GroupName
        GroupNameMenuItem.DoubleClickEnabled = True
        AddHandler GroupNameMenuItem.DoubleClick, AddressOf Me.ShowHideGroup
        Me.mnuSelectColumns.DropDownItems.Add(GroupNameMenuItem)
        Dim GroupNameToolButton As New ToolStripButton
        GroupNameToolButton.Text = GroupName
        GroupNameToolButton.Name = GroupName & "Button"
        AddHandler GroupNameToolButton.Click, AddressOf Me.JumpToColumn
        Me.ToolStrip1.Items.Add(GroupNameToolButton)
        ' The tags cross-link the group's menu item and toolbar button. JumpToColumn reads the
        ' menu item from the button.
        GroupNameMenuItem.Tag = GroupNameToolButton
        GroupNameToolButton.Tag = GroupNameMenuItem 'link to level of subgroups below or raw columns
        Return GroupNameMenuItem
    End Function
    Private Sub JumpToColumn(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next            'In case user double clicked far left
        Dim xGrid As DataGridView = Me.DGVEditTable
        Dim GroupNameMenuItem As ToolStripMenuItem
        Dim GroupNameToolButton As ToolStripButton = TryCast(sender, ToolStripButton)
        If GroupNameToolButton Is Nothing Then Exit Sub
        GroupNameMenuItem = CType(GroupNameToolButton.Tag, ToolStripMenuItem)
        ' This jumps to the first column added to the group. Any failure, such as that column
        ' being hidden, is ignored by On Error Resume Next.
        Dim xColumnText As String = GroupNameMenuItem.DropDownItems(0).Text
        xGrid.FirstDisplayedScrollingColumnIndex = xGrid.Columns(xColumnText).Index
    End Sub

    Private Sub ShowHideColumn(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next            'In case user double clicked far left
        Dim xGrid As DataGridView = Me.DGVEditTable
        Dim ColumnMenuItem As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim DropDownGroupMenuItem As ToolStripMenuItem
        ' Checked is a property passed ByRef, so Visual Basic copies the toggled value back into
        ' it after the call; the same goes for ColumnHeader.Visible below. Toggle on a local copy
        ' would change nothing.
        Toggle(ColumnMenuItem.Checked)
        Dim ColumnHeader As DataGridViewColumn = xGrid.Columns.Item(ColumnMenuItem.Text)
        Toggle(ColumnHeader.Visible)
        DropDownGroupMenuItem = CType(ColumnMenuItem.OwnerItem, ToolStripMenuItem)
        ' The group item goes Indeterminate after any single-column toggle, even when all its
        ' columns end up matching again.
        DropDownGroupMenuItem.CheckState = CheckState.Indeterminate
    End Sub

    Protected Sub ShowHideGroup(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next                                         'In case user double clicked far left
        Dim xGrid As DataGridView = Me.DGVEditTable
        Dim DropDownGroupMenuItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If DropDownGroupMenuItem Is Nothing Then Exit Sub
        Dim SingleColumnMenuItem As ToolStripMenuItem
        Toggle(DropDownGroupMenuItem.Checked)
        Dim dropdown As ToolStripDropDownItem = DropDownGroupMenuItem
        ' A double-click on a group forces every column in it to the group's new state, overriding
        ' individual toggles.
        For Each SingleColumnMenuItem In dropdown.DropDownItems 'only makes change for whole group not single column
            If DropDownGroupMenuItem.Checked Then
                SingleColumnMenuItem.Checked = True
                xGrid.Columns.Item(SingleColumnMenuItem.Text).Visible = True
            Else
                SingleColumnMenuItem.Checked = False
                xGrid.Columns.Item(SingleColumnMenuItem.Text).Visible = False
            End If
        Next
    End Sub

    Protected Sub Toggle(ByRef ToggleThis As Boolean)
        ToggleThis = Not ToggleThis
    End Sub
#End Region

#Region "Enable/disable cells/rows & related color behavior"
    Public Sub ToggleRow(ByVal Enable As Boolean, ByVal RowIndex As Integer, ByVal SkipColumnIndex As Integer)
        If Enable Then
            Me.DGVEditTable.EnableRow(RowIndex, SkipColumnIndex)
        Else
            Me.DGVEditTable.DisableRow(RowIndex, SkipColumnIndex)
        End If
    End Sub

    Public Sub EnableCell(ByVal ColumnIndex As Integer, ByVal RowIndex As Integer)
        Me.DGVEditTable.EnableCell(ColumnIndex, RowIndex)
    End Sub

    Public Sub DisableCell(ByVal ColumnIndex As Integer, ByVal RowIndex As Integer)
        Me.DGVEditTable.DisableCell(ColumnIndex, RowIndex)
    End Sub
#End Region

#Region "Combobox column value setup and event handlers"

    Protected Sub SetupColumnComboBoxList(ByRef clmComboBox As DataGridViewComboBoxColumn, ByVal ListStringCSV As String)
        On Error Resume Next
        ' The list is split on commas only and spaces are kept, so "A, B" gives "A" and " B".
        ' Existing items are replaced, and errors are swallowed.
        Dim ComboBoxListItemsArray() As String = Split(ListStringCSV, ",")
        clmComboBox.Items.Clear()
        'Adds options in string array to combobox list of options
        clmComboBox.Items.AddRange(ComboBoxListItemsArray)
    End Sub

#End Region

#Region "General Cell and grid editing routines"

    Private Sub DataGridView1_SortCompare(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewSortCompareEventArgs) Handles m_dgvEditTable.SortCompare
        Try
            ' Dates are compared first, then numbers, so "10" sorts after "9". Mixed or
            ' non-numeric text falls back to String.Compare, which is culture-sensitive.
            If IsDate(e.CellValue1) And IsDate(e.CellValue2) Then
                e.SortResult = Date.Compare(CDate(e.CellValue1), CDate(e.CellValue2))
            ElseIf IsNumeric(e.CellValue1) And IsNumeric(e.CellValue2) Then
                Dim Value1 As Double = CDbl(e.CellValue1)
                Dim Value2 As Double = CDbl(e.CellValue2)
                If Value1 < Value2 Then
                    e.SortResult = -1
                ElseIf Value1 = Value2 Then
                    e.SortResult = 0
                Else
                    e.SortResult = 1
                End If
            ElseIf e.CellValue1 Is Nothing Then
                e.SortResult = -1
            ElseIf e.CellValue2 Is Nothing Then
                e.SortResult = 1
            Else
                e.SortResult = String.Compare(e.CellValue1.ToString, e.CellValue2.ToString)
            End If
            ' Without Handled the grid ignores SortResult and uses its default comparison.
            e.Handled = True
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvEditTable_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles m_dgvEditTable.CellEndEdit
        Try
            Me.DGVEditTable.Item(e.ColumnIndex, e.RowIndex).ErrorText = ""
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Should check for valid data types and formats.###will signal error event if detected###
    ''' <para>Does not change data value indicated by row and column indices</para>
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks>May not refresh color of other cells in the row to dependent before signalling an error by turning it red and autopopping up a dialog, if appropriate</remarks>
    Protected Overridable Sub dgvEditTable_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles m_dgvEditTable.CellValidating
        Try
            Dim xGrid As EvvezoDataGridView
            Dim xColumn As DataGridViewColumn
            Dim ErrorMessageToReport As String = ""
            Dim TypeOfControl As Type = sender.GetType
            If TypeOfControl Is GetType(EvvezoDataGridView) Then
                xGrid = CType(sender, EvvezoDataGridView)
                xColumn = xGrid.Columns(e.ColumnIndex)
            Else
                Exit Sub
            End If
            ' Typed blank entries skip validation. Blank pasted values do not, so a blank paste
            ' into a date column is rejected.
            If Trim(CType(e.FormattedValue, String)) = "" Then
                Exit Sub
            End If
            If Not Me.IsEntryValid(CType(e.FormattedValue, String), xGrid, e.ColumnIndex, e.RowIndex) Then
                'use this rather than direct message;formatting based only on column type
                Select Case CType(xColumn.Tag, ColumnTypes)
                    Case ColumnTypes.asDate
                        ErrorMessageToReport = "Please enter a valid date."
                    Case ColumnTypes.Fraction
                        ErrorMessageToReport = "Please enter a valid fraction between 0 and 1."
                    Case ColumnTypes.Number
                        ErrorMessageToReport = "Please enter a valid number."
                    Case ColumnTypes.Check
                        ErrorMessageToReport = "Check value not valid." 'really can't get here as true/false or null values only
                    Case ColumnTypes.ComboBox
                        ErrorMessageToReport = "Please select from the available options only." 'should never get here
                    Case Else 'text and numbers are subsets of text here
                        ErrorMessageToReport = "Invalid entry."
                End Select
                If ErrorMessageToReport > "" Then
                    EvvezoTaskDialog.EvvezoMsgBox(ErrorMessageToReport, MsgBoxStyle.Information, "Evvezo FUTURES")
                    ' Cancel keeps the cell in edit mode until a valid value is entered.
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Protected Sub dgvEditTable_CellPasteValidating(ByVal sender As Object, ByVal e As CellPasteValidatingEventArgs) Handles m_dgvEditTable.CellPasteValidating
        Dim xGrid As EvvezoDataGridView = Nothing
        Dim xCell As DataGridViewCell = Nothing
        Try
            Dim TypeOfControl As Type = sender.GetType
            If TypeOfControl Is GetType(EvvezoDataGridView) Then
                xGrid = CType(sender, EvvezoDataGridView)
                xCell = xGrid.Item(e.ColumnIndex, e.RowIndex)
            End If

            ' An invalid paste leaves the old value and marks the cell with ErrorText. CellEndEdit
            ' clears that text on the next edit.
            If Me.IsEntryValid(CType(e.ValueForPasting, String), xGrid, e.ColumnIndex, e.RowIndex) Then
                xCell.ErrorText = ""
            Else
                e.Cancel = True
                xCell.ErrorText = "Pasted value is invalid and has been ignored"
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Function IsEntryValid(ByVal ValueToCheck As String, ByVal DataGridViewTable As DataGridView, ByVal ColumnIndex As Integer, ByVal RowIndex As Integer) As Boolean
        Dim myColumn As DataGridViewColumn = DataGridViewTable.Columns(ColumnIndex)
        Dim ColumnType As ColumnTypes = CType(myColumn.Tag, ColumnTypes)
        Select Case ColumnType
            Case ColumnTypes.asDate
                'https://msdn.microsoft.com/en-us/library/27c54yhs(v=vs.110).aspx
                If Not IsDate(ValueToCheck) Then Return False
            Case ColumnTypes.Fraction, ColumnTypes.Number
                ' Empty text, or text containing "unchanged" in any case such as "(Unchanged)", is
                ' accepted for numeric columns.
                If Len(ValueToCheck) = 0 Or ValueToCheck.ToLower.Contains("unchanged") Then
                    Return True
                ElseIf Not IsNumeric(ValueToCheck) Then
                    Return False
                ElseIf CType(myColumn.Tag, ColumnTypes) = ColumnTypes.Fraction AndAlso (Val(ValueToCheck) > 1 Or Val(ValueToCheck) < 0) Then
                    Return False
                End If
            Case ColumnTypes.Check
                Dim CheckBool As Boolean
                ' Boolean.TryParse accepts only "True" or "False", in any case and with
                ' surrounding spaces. "1" and "yes" are rejected.
                If Not Boolean.TryParse(ValueToCheck, CheckBool) Then
                    Return False
                End If
            Case ColumnTypes.ComboBox
                Dim ComboBoxCell As DataGridViewComboBoxCell = CType(DataGridViewTable.Item(ColumnIndex, RowIndex), DataGridViewComboBoxCell)
                ' Matching is exact and case-sensitive against the cell's items. Derived classes
                ' may accept values that only appear after the list is filled.
                If Not ComboBoxCell.Items.Contains(ValueToCheck) Then
                    'can't handle all cases step by step in the text changed in cell event handler, so we wait until we have the entire item list completed 
                    Return Me.IsApparentlyInvalidEntryValidForComboBoxAfterCompleteFillOfItems(ValueToCheck, ComboBoxCell)
                End If
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Used by derived classes if need to allow the user can cycle through combobox options that might be valid if list is completely filled up independenty for all cases
    ''' </summary>
    ''' <param name="ValueToCheck"></param>
    ''' <param name="ComboBoxCell"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function IsApparentlyInvalidEntryValidForComboBoxAfterCompleteFillOfItems(ByVal ValueToCheck As String, ByVal ComboBoxCell As DataGridViewComboBoxCell) As Boolean
        ' The base class rejects any value not already in the list.
        Return False
    End Function

    Protected Overridable Sub dgvEditTable_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles m_dgvEditTable.CellValueChanged
        'Derived tables call this to update combobox cell with value from another cell.
        Try
            ' DBNull is turned into "" so later ToString calls in the write-back get an empty
            ' string.
            If TypeOf Me.DGVEditTable.Item(e.ColumnIndex, e.RowIndex).Value Is System.DBNull Then
                Me.DGVEditTable.Item(e.ColumnIndex, e.RowIndex).Value = ""
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub dgvEditTable_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles m_dgvEditTable.DataError
        Dim DataGridViewTable As DataGridView = CType(sender, DataGridView)
        Try
            'Error event generated when DBNull value found in a combobox column on going into edit (firing of error event unavoidable)
            If CType(DataGridViewTable.Columns(e.ColumnIndex).Tag, ColumnTypes) = ColumnTypes.ComboBox Then
                ' Handling DataError suppresses the grid's default error dialog for every column.
                ' Only combo columns also get their value reset to "".
                DataGridViewTable.Item(e.ColumnIndex, e.RowIndex).Value = ""
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            If Clipboard.ContainsText Then
                Me.PasteToolStripMenuItem.Enabled = True
            Else
                Me.PasteToolStripMenuItem.Enabled = False
            End If
            If Me.DGVEditTable.IsSelectionSingleColumn Then
                Me.EnterValueToolStripMenuItem.Enabled = True
            Else
                Me.EnterValueToolStripMenuItem.Enabled = False
            End If
            If Me.DGVEditTable.SelectedRows.Count > 0 Then
                Me.DeleteItemsToolStripMenuItem.Enabled = True
            Else
                Me.DeleteItemsToolStripMenuItem.Enabled = False
            End If
            Me.ViewChartToolStripMenuItem.Enabled = False
            ' The caption test comes first so AndAlso stops before Columns("Name of Entity"),
            ' which would throw on tables without that column. Only a single selected, non-empty
            ' cell in that column enables the chart.
            If Me.Text = "Wells Table" AndAlso Me.DGVEditTable.SelectedVisibleCells.Count = 1 AndAlso Me.DGVEditTable.SelectedVisibleCells(0).ColumnIndex = Me.DGVEditTable.Columns("Name of Entity").Index AndAlso CStr(Me.DGVEditTable.SelectedVisibleCells(0).Value) <> "" Then
                Me.ViewChartToolStripMenuItem.Enabled = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub ViewChartToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewChartToolStripMenuItem.Click
        Dim RowIndex As Integer
        Try
            Dim TableGrid As DataGridView = Me.DGVEditTable
            Dim xForm As frmFutureProfileChart = New frmFutureProfileChart()
            Try
                RowIndex = TableGrid.CurrentCell.RowIndex
                Dim ActualSpectre As DatabaseRun = Me.ParentModel.Database.DatabaseRunFromLongName(CType(TableGrid.Item("Name of Spectre", RowIndex).Value, String))

                If xForm.AddProfilesForOneEntity(ActualSpectre, CType(TableGrid.Item("Name of Entity", RowIndex).Value, String)) Then
                    xForm.ShowAsModalDialog(frmMainV2.Instance)

                End If
            Finally
                xForm.Dispose()
            End Try
            xForm = Nothing
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub AddItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddItemToolStripMenuItem.Click
        'will add a new default item object with associate property objects added to the editable table in normal fashion
        Try
            Dim ModelEntity As EntityInModel = frmMainV2.Instance.GUIAddNewEntity(Me.m_EntityType, Me.ParentModel, False)
            If ModelEntity IsNot Nothing AndAlso Not ModelEntity.IsDeleted Then
                Me.DGVEditTable.ClearSelection()
                Dim CurrentIndex As Integer
                Dim CurrentEntityInScenario As EntityInScenario
                For Each xUnsavedScenario As Scenario In Me.ScenariosCollection
                    CurrentEntityInScenario = ModelEntity.ScenarioEntity(xUnsavedScenario)

                    'New objects always added at end of datagrid view, even if change sort by user. 
                    CurrentIndex = Me.DGVEditTable.Rows.Add()
                    Me.ReadRowDataFromEntity(Me.DGVEditTable.Rows(CurrentIndex), CurrentEntityInScenario)
                    Me.DGVEditTable.Rows(CurrentIndex).Selected = True
                Next
            End If
            ModelEntity = Nothing
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try

    End Sub

    Private Sub DeleteItemsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItemsToolStripMenuItem.Click
        'Will delete all selected Tableobject and associate Tableproperty objects
        Try
            Dim ObjectListPrepareForDeletion As List(Of EntityInModel)
            ObjectListPrepareForDeletion = New List(Of EntityInModel)
            ' Only whole-row selections count. Cell selections do not, matching how the menu item
            ' is enabled.
            For Each xRow As DataGridViewRow In Me.DGVEditTable.SelectedRows
                'The entity will have been added to the selected row as its tag value when the row was read
                Dim RowEntity As EntityInModel = DirectCast(xRow.Tag, EntityInScenario).ModelEntity
                ' Each entity has one row per scenario, so the entity is listed once here even if
                ' several of its rows are selected. Entities already marked are not added again.
                If Not ObjectListPrepareForDeletion.Contains(RowEntity) And Not Me.m_EntitiesSelectedForDeletion.Contains(RowEntity) Then
                    ObjectListPrepareForDeletion.Add(RowEntity)
                End If
            Next
            Me.m_EntitiesSelectedForDeletion.AddRange(ObjectListPrepareForDeletion)

            Me.DGVEditTable.ClearSelection()
            'Do not want to completely remove the row, because then writing to entity properties of remaining rows.....read back issues
            For Each xRow As DataGridViewRow In Me.DGVEditTable.Rows
                If ObjectListPrepareForDeletion.Contains(DirectCast(xRow.Tag, EntityInScenario).ModelEntity) Then
                    xRow.Visible = False
                End If
            Next
            'entities selected for deletion are actually deleted in WriteTableToEntity
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

#End Region

    Protected Shared Sub FillComboBoxCellWithSingleValue(ByVal ComboBoxCell As DataGridViewComboBoxCell, ByVal ValueToUse As String)
        ' Value is cleared before Items, so the cell never holds a value missing from its list. A
        ' combo cell value not in Items raises DataError.
        ComboBoxCell.Value = Nothing
        ComboBoxCell.Items.Clear()
        ComboBoxCell.Items.Add(ValueToUse)
        ComboBoxCell.Value = ValueToUse
    End Sub

    Public Overloads Sub Dispose() Implements ITableEditForm.Dispose

        'detach handlers attached via AddressOf in addition to designer handlers to ensure that object is no longer being referred to by these handlers and can be garbage collected
        RemoveHandler Me.CopyToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.CopyToolStripMenuItem_Click
        RemoveHandler Me.PasteToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.PasteToolStripMenuItem_Click
        RemoveHandler Me.FillDownToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.FillDownToolStripMenuItem_Click
        RemoveHandler Me.EnterValueToolStripMenuItem.Click, AddressOf Me.m_dgvEditTable.FillMultipleCellsWithValueToolStripMenuItem_Click
        ' Only ToolStripButtons are added to ToolStrip1, which this typed loop relies on.
        For Each xToolButton As ToolStripButton In Me.ToolStrip1.Items
            RemoveHandler xToolButton.Click, AddressOf Me.JumpToColumn
        Next
        ' This runs the designer's Dispose(Boolean) through the base class.
        MyBase.Dispose()
    End Sub

    Public Overloads Function ShowDialog(ByVal owner As IWin32Window) As DialogResult Implements ITableEditForm.ShowDialog
        Return MyBase.ShowDialog(owner)
    End Function


End Class
