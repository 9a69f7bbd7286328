Imports System.ComponentModel
Imports FUTURES.Core

Partial Public Class TableEditFormDataBound
    Inherits FutureBaseModalForm
    Implements ITableEditForm

    'this form manages editing of tables that show data taken directly from the database.
    'The editing of these tables allows sending a message to the database to update values of objects,
    'but no changes are made to the in-memory program itself. 

    Protected Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ApplyOSFont(Me)
        ' Only this parameterless constructor sets the flag, so Load and Shown exit early for the
        ' designer instance. The field initializer below runs before this body, so it does not
        ' reset the value.
        m_CreatedInDesigner = True              'use this temporary piece of code
        ' so properties and methods in designer are run
    End Sub

    Private m_CreatedInDesigner As Boolean = False  'used to allow running form_load routines when
    'they are being executed in the designer.

    Private ReadOnly _ScenariosCollection As New List(Of Scenario)

    Public ReadOnly Property ScenariosCollection As List(Of Scenario)
        Get
            Return _ScenariosCollection
        End Get
    End Property

    Private ReadOnly _EntitiesCollection As New List(Of EntityInModel)

    Public ReadOnly Property EntitiesCollection As List(Of EntityInModel)
        Get
            Return _EntitiesCollection
        End Get
    End Property

    Private ReadOnly _ScenarioEntitiesCollection As New List(Of EntityInScenario)

    Public ReadOnly Property ScenarioEntitiesCollection As List(Of EntityInScenario)
        Get
            Return _ScenarioEntitiesCollection
        End Get
    End Property

    Private m_EntityType As Type

    Private m_EntityTypeName As String

    Private PMSourceList As IDataList

    Protected m_UnitLabel As New UnitsLabel(False)
    Protected ParentModel As Model
    Private m_GroupEdit As UserEdit

    Private m_IndividualEdits As New Dictionary(Of EntityInModel, UserEdit)
    Private m_IsClosingFromButton As Boolean = False

    ''' <summary>
    ''' Constructor for generic table edit
    ''' </summary>
    ''' <param name="Parent_Model"> the parent model to which this table applies </param>
    ''' <param name="entityType">Type of entity to be edited</param>
    ''' <param name="entityTypeFriendlyName">Optional - A friendly name for the entity type.
    ''' If this parameter is not specified, the entity type name is shown in the title and context menu.
    ''' If it is specified, this name is shown instead.
    ''' For example, a friendly name for "Mooring Condition" could be "Mooring Scenarios"
    ''' </param>
    Public Sub New(Parent_Model As Model, entityType As Type, Optional entityTypeFriendlyName As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ApplyOSFont(Me)

        ParentModel = Parent_Model
        m_EntityType = entityType
        If String.IsNullOrWhiteSpace(entityTypeFriendlyName) Then
            'type name is used for all operations
            m_EntityTypeName = m_EntityType.Name
        Else
            m_EntityTypeName = entityTypeFriendlyName
        End If
        ' ContextMenuStrip1_Opening compares this title with "Wells Table". The chart item can
        ' therefore be enabled only when the entity name, friendly or type name, is "Well".
        Me.Text = EntityTypeName & "s Table"

        ' All editable scenarios are the default until UserSelectsScenarios clears and refills the
        ' list.
        ScenariosCollection.AddRange(Parent_Model.GetEditableScenarios)

        With Me.DGVEditTable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .AutoGenerateColumns = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
            .DoubleBuffered(True)
            .AutoCommitCheckBoxOnChange = True
            .AutoCommitBrowseDialogOnChange = True
            .AutoCommitComboBoxOnChange = True
            .AutoDropDownComboBoxOnBeginEdit = True

            .AutoSizeColumnOnEndEdit = True

            ' Only the exact string "Metric" selects metric labels; any other value gives
            ' non-metric.
            If ParentModel.Units = "Metric" Then
                m_UnitLabel.IsMetric = True
            Else
                m_UnitLabel.IsMetric = False
            End If
        End With

        UpdateContextMenuLabelWithEntityType()

        m_GroupEdit = New UserEdit(ParentModel, $"{EntityTypeName} Table Edit")

        ' Column errors are reported and construction continues, so the form can open with only
        ' some columns.
        Try
            CreateTableSpecificColumns()
            InitializeColumns()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try

        ' These handlers are removed again in Dispose, so the same four must stay in both places.
        AddHandler CopyToolStripMenuItem.Click, AddressOf m_DGVEditTable.CopyToolStripMenuItem_Click
        AddHandler PasteToolStripMenuItem.Click, AddressOf m_DGVEditTable.PasteToolStripMenuItem_Click
        AddHandler FillDownToolStripMenuItem.Click, AddressOf m_DGVEditTable.FillDownToolStripMenuItem_Click
        AddHandler EnterValueToolStripMenuItem.Click, AddressOf m_DGVEditTable.FillMultipleCellsWithValueToolStripMenuItem_Click

        ' The list manager is GenericPMListManager built for the presentation model type of
        ' EntityType, created by reflection.
        CreateSourceListForDGV()
    End Sub

    Private Sub CreateSourceListForDGV()
        Dim listType = EntityPresentationModel.GetPMType(EntityType)
        PMSourceList = CType(Activator.CreateInstance(GetType(GenericPMListManager(Of )).MakeGenericType(listType)), IDataList)
    End Sub

    Friend Sub UserSelectsScenarios()
        ScenariosCollection.Clear()
        Dim editableScenarios = ParentModel.GetEditableScenarios
        ' The picker is shown only when the user setting asks for it and there is more than one
        ' editable scenario to choose from.
        If frmMainV2.Instance.MyFutureUserSettings.SelectScenariosWhenEditingTableOfEntities And editableScenarios.Count > 1 Then
            'when there is more than one editable scenario and user has a preference to have a choice, then let the user select scenarios
            Dim MyForm As New PickScenario(ParentModel)
            MyForm.ShowDialog(frmMainV2.Instance)
            For i = 0 To MyForm.ScenariosListBox.SelectedItems.Count - 1
                ' Selected names are mapped back to scenarios in the order they appear in the
                ' list's selection.
                ScenariosCollection.Add(ParentModel.ScenarioFoundFromName(CStr(MyForm.ScenariosListBox.SelectedItems(i))))
            Next
            MyForm.Close()
            MyForm.Dispose()
        End If
        ' If nothing was picked, or the picker was not shown, all editable scenarios are used.
        If ScenariosCollection.Count = 0 Then
            'if user left the form with no selected scenarios, or this is automated, then add all editable scenarios
            ScenariosCollection.AddRange(editableScenarios)
        End If
    End Sub

    ''' <summary>
    ''' explicit implementation of interface to avoid having public method in this class
    ''' </summary>
    Private Sub InterfaceUserSelectsScenarios() Implements ITableEditForm.UserSelectsScenarios
        UserSelectsScenarios()
    End Sub

    Private ReadOnly Property EntityType As Type
        Get
            Return m_EntityType
        End Get
    End Property


    Private ReadOnly Property EntityTypeName As String
        Get
            Return m_EntityTypeName
        End Get
    End Property

    ''' <summary>
    ''' explicit implementation of interface to avoid having public method in this class
    ''' </summary>
    Private ReadOnly Property EntitiesCollectionInterface As List(Of EntityInModel) Implements ITableEditForm.EntitiesCollection
        Get
            Return EntitiesCollection
        End Get
    End Property

    ''' <summary>
    ''' explicit implementation of interface to avoid having public method in this class
    ''' </summary>
    Private ReadOnly Property ScenarioEntitiesCollectionInterface As List(Of EntityInScenario) Implements ITableEditForm.ScenarioEntitiesCollection
        Get
            Return ScenarioEntitiesCollection
        End Get
    End Property

    ''' <summary>
    ''' the dgv for this form. This is a property to allow derived forms 
    ''' to modify the actual DGV type as long as it still inherits from datagridview
    ''' </summary>

    Public ReadOnly Property DGVEditTable As EvvezoDataGridView Implements ITableEditForm.DGVEditTable
        Get
            Return m_DGVEditTable
        End Get
    End Property

    ''' <summary>
    ''' Derived classes for different tables of different entities may define their own columns
    ''' in addition to the ones here specified, using this method
    ''' </summary>
    Protected Overridable Sub CreateTableSpecificColumns()
        Dim remarksIdGroup As String = "Remarks/Id"
        AddColumn("RemarksAsSingleString", "Remarks", ColumnTypes.Text, remarksIdGroup)
        AddColumn("ID", "Id", ColumnTypes.Text, remarksIdGroup)
    End Sub

    ''' <summary> Fills the lists of the combo-box columns once they exist; derived tables override it. </summary>
    Protected Overridable Sub InitializeColumns()
    End Sub

    Protected Sub TableEditForm_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        'this handles form load

        Try
            If m_CreatedInDesigner Then Exit Sub

            If EntitiesCollection.Count > 0 OrElse ScenarioEntitiesCollection.Count > 0 Then
                ' A grid that already has a DataSource was bound before the form loaded and is not
                ' repopulated.
                If DGVEditTable.DataSource Is Nothing Then
                    'when adding an empty entity there must not be cursors changes and the text must stay the same in parent form
                    frmMainV2.Instance.UpdateStatusBarText("Generating table...")
                    Utilities.SetMicePointers(Cursors.WaitCursor)
                    PopulateRows()
                    frmMainV2.Instance.UpdateStatusBarText("Ready")
                End If
            Else
                'some tables may be empty and only size can be edited on load, adding cells inside the table.
                PopulateRows()
                EvvezoTaskDialog.EvvezoMessageBox.Show("The selected table is empty. You can use right-click context menu to add items.")
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        Finally
            ' The cursor is reset on every path, including errors and the empty-table path.
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    ''' <summary>
    ''' Whichever collection is empty is derived from the other. If both are already filled, neither
    ''' is rebuilt. Rows are bound from ScenarioEntitiesCollection, so there is one row per entity
    ''' and scenario pair; for example, 3 entities in 2 scenarios give 6 rows. The return value is
    ''' always 0.
    ''' </summary>
    Public Function PopulateRows() As Integer Implements ITableEditForm.PopulateRows

        'first locate the data to populate with - either the model or the scenarios
        If ScenarioEntitiesCollection.Count = 0 Then
            FillScenarioEntitiesCollection()
        ElseIf EntitiesCollection.Count = 0 Then
            FillModelEntitiesCollection()
        End If
        ' The hook runs after both collections are filled and before binding.
        DerivedTableSpecificActionsBeforePopulatingRows()
        PMSourceList.BindToDataGridView(DGVEditTable, ScenarioEntitiesCollection)
        Return 0
    End Function

    Protected Overridable Sub DerivedTableSpecificActionsBeforePopulatingRows()
    End Sub

    Private Sub TableEditForm_Shown(sender As System.Object, e As System.EventArgs) Handles Me.Shown
        Try
            If Me.m_CreatedInDesigner Then Exit Sub

            With Me.DGVEditTable
                'Resize Columns such that they fit the data
                .AutoResizeColumnHeadersHeight()
                ' The header is made half again as tall after fitting its text; for example, 40
                ' pixels becomes 60.
                .ColumnHeadersHeight = CInt(.ColumnHeadersHeight * 1.5)
                .AutoResizeColumns(DataGridViewAutoSizeColumnsMode.DisplayedCells)
            End With
            ' The menu strip is hidden once shown, so mnuSelectColumns is not reachable from the
            ' form.
            Me.MenuStrip1.Visible = False
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Protected Sub BtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancel.Click
        Try
            CancelAllChanges()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        Finally
            ' The flag is set in Finally before Close, so FormClosing never asks the save question
            ' after Cancel, even if undoing failed.
            m_IsClosingFromButton = True
            Me.Close()
        End Try
    End Sub

    Private Sub CancelAllChanges()
        Try
            Utilities.SetMicePointers(Cursors.WaitCursor)
            ' The group undo reverts every individual edit attached to m_GroupEdit. This includes
            ' added entities and deletions made through Delete(m_GroupEdit).
            m_GroupEdit.Undo()
            NotifyChanges()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        Finally
            Utilities.SetMicePointers(Cursors.Default)
        End Try
    End Sub

    Protected Overridable Sub BtnOk_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        Try
            AcceptAllChangesAndSendNotifications()
            m_IsClosingFromButton = True
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
            ' On failure the flag stays False. Any close that follows, including the one from the
            ' button's DialogResult, goes through the save prompt in FormClosing.
            m_IsClosingFromButton = False
        End Try
    End Sub

    ''' <summary>
    ''' This is a convenience method to make this class also implement the AcceptAllChanges of the interface
    ''' </summary>
    Private Sub AcceptAllChangesAndSendNotifications() Implements ITableEditForm.AcceptAllChanges
        ' A pending cell edit is committed first, so the bound entity property holds the new value
        ' before notification. (Mono's DataGridView never sets IsCurrentCellDirty.)
        If DGVEditTable.IsCurrentCellInEditMode Then
            ' This will allow the model entity property (not formatted by dgv, but bound) to be modified.
            DGVEditTable.EndEdit()
        End If
        NotifyChanges()
    End Sub

    Private Sub NotifyChanges()
        'this will notify all entities that changed
        ' and all forms linked to the model currently open that may need to update values shown on screen.
        ' it also notifies the parent model that changes were made and need to be saved
        For Each MyEntity In EntitiesCollection
            ' Deleted entities are not notified.
            If Not MyEntity.IsDeleted Then
                MyEntity.NotifyPropertyChanged("NotifyChanges") 'primarily used to tell the model to update database
            End If
        Next
        ' The model is marked as changed on every notification, including the one after an undo.
        ParentModel.ChangesMadeButNotSaved = True
        ParentModel.RaiseUserActionCompletedEvent(Me)
    End Sub

    Private Sub UpdateContextMenuLabelWithEntityType()
        Me.AddItemToolStripMenuItem.Text = "Add New " & EntityTypeName
        Me.DeleteItemsToolStripMenuItem.Text = "Delete Selected " & EntityTypeName & "(s)"
    End Sub

    Public Enum ColumnTypes
        [ComboBox]
        [Text]
        [Check]
        [Number]
        [Fraction]
        [asDate]
        [BrowseDB]
        [ColorList]
        [ShapeList]
        [Font]
    End Enum

    ''' <summary>
    ''' adds a column to the DGVEditTable table,
    ''' optionally adding it also to one of the ColumnGroups defined by the dervied class
    ''' </summary>
    ''' <param name="DataPropertyName">name of property binded for this column </param>
    ''' <param name="HeaderText">Text shown in header</param>
    ''' <param name="ColumnType">Type of values shown in column. "ComboBox" column can only be used for single-parameter columns</param>
    ''' <param name="columnGroupName">The column group to which this column belongs</param>
    ''' <param name="IsReadOnly"></param>
    ''' <returns>column index</returns>
    ''' <remarks></remarks>
    Protected Function AddColumn(DataPropertyName As String, HeaderText As String, ColumnType As TableEditFormDataBound.ColumnTypes, columnGroupName As String, Optional UnitsText As String = "", Optional IsReadOnly As Boolean = False) As Integer
        ' Columns in the group "Frozen" are frozen instead of grouped. DataGridView freezes every
        ' column to the left of a frozen one, so frozen columns belong at the start.
        With Me.DGVEditTable
            'add column to table
            Dim MyCol As DataGridViewColumn
            Select Case ColumnType
                Case ColumnTypes.ComboBox
                    Dim myComboBoxCol As New DataGridViewComboBoxColumn With {.Sorted = True}
                    MyCol = myComboBoxCol
                    ' Every column carries its ColumnTypes value in Tag. Validation and error
                    ' messages cast Tag back, so a column added without a Tag would not be checked
                    ' correctly.
                    MyCol.Tag = ColumnTypes.ComboBox
                    ' The drop-down button stays hidden until editing begins.
                    ' AutoDropDownComboBoxOnBeginEdit then opens the list.
                    myComboBoxCol.DisplayStyle = DataGridViewComboBoxDisplayStyle.[Nothing]

                Case ColumnTypes.Check
                    MyCol = New DataGridViewCheckBoxColumn
                    MyCol.Tag = ColumnTypes.Check
                Case ColumnTypes.asDate
                    MyCol = New DataGridViewCalendarColumn
                    CType(MyCol, DataGridViewCalendarColumn).CustomFormatString = FUTUREApplication.Instance.StoredDateFormat
                    MyCol.ValueType = GetType(Date)
                    MyCol.Tag = ColumnTypes.asDate
                Case ColumnTypes.Fraction
                    MyCol = New DataGridViewTextBoxColumn
                    MyCol.ValueType = GetType(Double)
                    MyCol.Tag = ColumnTypes.Fraction
                Case ColumnTypes.Number
                    MyCol = New DataGridViewTextBoxColumn
                    MyCol.ValueType = GetType(Double)
                    MyCol.Tag = ColumnTypes.Number
                Case ColumnTypes.BrowseDB
                    MyCol = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseDatabase)
                    MyCol.ValueType = GetType(String)
                    MyCol.Tag = ColumnTypes.BrowseDB
                Case ColumnTypes.ColorList
                    MyCol = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseColor)
                    MyCol.ValueType = GetType(String)
                    MyCol.Tag = ColumnTypes.ColorList
                Case ColumnTypes.ShapeList
                    MyCol = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.BrowseShape)
                    MyCol.ValueType = GetType(String)
                    MyCol.Tag = ColumnTypes.ShapeList
                Case ColumnTypes.Font
                    MyCol = New DataGridViewTextBoxBrowseColumn(DataGridViewTextBoxBrowseColumn.BrowseButtonTypes.Font)
                    MyCol.ValueType = GetType(String)
                    MyCol.Tag = ColumnTypes.Font
                Case Else 'Text
                    MyCol = New DataGridViewTextBoxColumn
                    MyCol.ValueType = GetType(String)
                    MyCol.Tag = ColumnTypes.Text
            End Select
            With MyCol
                .ReadOnly = IsReadOnly
                .SortMode = DataGridViewColumnSortMode.Automatic
                If UnitsText = "" Then
                    .HeaderText = HeaderText
                Else    'include units in header text
                    .HeaderText = HeaderText & Environment.NewLine & "(" & UnitsText & ")"
                End If
                ' Without a property name the column is unbound and is found by its header text.
                If String.IsNullOrWhiteSpace(DataPropertyName) Then
                    .Name = HeaderText
                Else
                    .Name = DataPropertyName
                    .DataPropertyName = DataPropertyName
                End If
            End With

            'add column to table
            Dim InsertedColIndex As Integer = .Columns.Add(MyCol)

            'Now insert the column into the columngroup contained in the ColumnGroups dictionary
            'using columntext as key to locate the columngroup to insert into
            If columnGroupName = "Frozen" Then
                'if a column group is named "Frozen", then the columns in that group are "frozen" to the left
                'and do not show as grouped
                MyCol.Frozen = True
            Else
                'find the columngroup that matches the group the column belongs to
                Dim MyColumnGroup As DataGridViewColumnGroup = DGVEditTable.ColumnGroupByName(columnGroupName)
                ' Only the first column of a new group creates the jump button. The button
                ' therefore scrolls to that column's index.
                If MyColumnGroup Is Nothing Then
                    ' this column group does not yet exist. Create it now and use it.
                    MyColumnGroup = CreateColumnGroup(columnGroupName)
                    'also create a button in the toolstrip
                    CreateJumpButton(columnGroupName, MyCol.Index)
                End If

                MyColumnGroup.AddColumn(MyCol)
            End If
            Return InsertedColIndex

        End With

    End Function

    Private Function CreateColumnGroup(columnGroupName As String) As DataGridViewColumnGroup
        Dim MyColumnGroup As DataGridViewColumnGroup = DGVEditTable.AddColumnGroup(columnGroupName)

        MyColumnGroup.HeaderText = columnGroupName
        MyColumnGroup.FractionOfHeaderHeight = 0.33

        Return MyColumnGroup
    End Function

    Private Sub CreateJumpButton(GroupName As String, firstColumnIndex As Integer)
        Dim jumpButton As New ToolStripButton()
        jumpButton.Text = GroupName
        jumpButton.Name = GroupName & "Button"
        ' The index is taken when the group's first column is added and is not updated afterwards.
        jumpButton.Tag = firstColumnIndex ''used to locate the first column in the matching group
        AddHandler jumpButton.Click, AddressOf JumpToColumn
        ToolStrip1.Items.Add(jumpButton)
    End Sub

    Private Sub JumpToColumn(sender As Object, e As EventArgs)
        Try
            Dim jumpButton As ToolStripButton = TryCast(sender, ToolStripButton)
            If jumpButton IsNot Nothing Then
                ' Setting the first scrolling column fails for a frozen or hidden column. Such
                ' errors are reported through ErrorsFromGUI.
                DGVEditTable.FirstDisplayedScrollingColumnIndex = CInt(jumpButton.Tag)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicking. If row is read-only, in not-working level or cell is overridden to
    ''' be read-only, then clicking will not enable editing of the cell.
    ''' </summary>
    Protected Overridable Sub DGVEditTable_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles m_DGVEditTable.CellBeginEdit, m_DGVEditTable.CellBeginPaste
        '  Performed when cell initiates an edit

        Try
            ' First find entity from datagridview object
            Dim MyPresentationModel = CType(DGVEditTable.Rows(e.RowIndex).DataBoundItem, EntityPresentationModel)
            ' Cells showing "#NA" never enter edit mode. ApplyReadOnlyFormat greys them out the
            ' same way.
            If CStr(DGVEditTable.Item(e.ColumnIndex, e.RowIndex).Value) = "#NA" Then
                e.Cancel = True
            ElseIf Not MyPresentationModel.IsAtWorkingLevel Then
                'entity is not in working level
                e.Cancel = True
            Else
                'test that cell is not overridden to be read only
                e.Cancel = IsCellSupposedToBeReadOnly(e.RowIndex, e.ColumnIndex)
            End If

            If Not e.Cancel Then
                ' The row's entity is registered with the group undo before the cell changes. That
                ' way the undo record captures the values as they were before this edit.
                AddToOrUpdateGroupUndo(e.RowIndex)
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub CellEndEditOrPasteEventHandler(sender As Object, e As DataGridViewCellEventArgs) Handles m_DGVEditTable.CellEndEdit, m_DGVEditTable.CellEndPaste
        ' used to notify model entities to change names
        Try
            ' Only edits in the column named "Name" refresh the undo record, so the stored new
            ' object name follows renames.
            If e.ColumnIndex = m_DGVEditTable.Columns("Name").Index Then
                AddToOrUpdateGroupUndo(e.RowIndex)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub AddToOrUpdateGroupUndo(rowIndexEdited As Integer)
        Dim EditedEntity = (CType(m_DGVEditTable.Rows(rowIndexEdited).DataBoundItem, EntityPresentationModel)).ModelEntity

        AddEntityToGroupUndo(EditedEntity, False)
    End Sub

    Private Sub AddEntityToGroupUndo(entityAddedOrEdited As EntityInModel, isNewEntity As Boolean)
        Dim EntityIndividualEdit As UserEdit
        ' On the first edit of an entity the UserEdit is created and stores the undo values. Later
        ' edits only refresh the name and end time.
        If m_IndividualEdits.TryGetValue(entityAddedOrEdited, EntityIndividualEdit) Then
            'update existing individualedit to group edit
            'the undo values were already recorded when a new useredit was created. Now just update new values.
            EntityIndividualEdit.NewObjectName = entityAddedOrEdited.Name
            EntityIndividualEdit.TimeAtEndOfEdit = Now()
        Else
            EntityIndividualEdit = New UserEdit(entityAddedOrEdited, m_GroupEdit)
            m_IndividualEdits.Add(entityAddedOrEdited, EntityIndividualEdit)
            ' The new-entity flag is set only on creation, so later edits of an added entity keep
            ' it.
            EntityIndividualEdit.NewlyCreatedEntityFlag = isNewEntity
        End If
        ' The whole group is resubmitted after every addition or update of an individual edit.
        m_GroupEdit.SubmitGroupToDbForUndoChanges()
    End Sub

    Protected Overridable Sub DGVEditTable_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles m_DGVEditTable.CellValidating
        Try
            ' Only a cell in edit whose edited value differs from the one shown is validated (Mono's
            ' DataGridView never sets IsCurrentCellDirty). Leaving an unchanged cell never raises the
            ' error message.
            If Not DGVEditTable.IsCurrentCellInEditMode OrElse CStr(e.FormattedValue) = CStr(DGVEditTable.Item(e.ColumnIndex, e.RowIndex).FormattedValue) Then Exit Sub

            ' cancel validation if cell is read-only
            If DGVEditTable.Item(e.ColumnIndex, e.RowIndex).ReadOnly OrElse DGVEditTable.Columns(e.ColumnIndex).ReadOnly Then Exit Sub

            'look for errors and show error style. Note: ReadOnly cells are not checked
            If m_DGVEditTable.IgnoreErrorOnInvalidParameter AndAlso CStr(e.FormattedValue) = "#NA" Then Exit Sub

            Dim ErrorMessage As String = ""
            Dim EditedTable As EvvezoDataGridView
            Dim MyColumn As DataGridViewColumn
            ' This is an exact type test, so a grid of a type derived from EvvezoDataGridView is
            ' not validated here.
            If sender.GetType Is GetType(EvvezoDataGridView) Then
                EditedTable = CType(sender, EvvezoDataGridView)
                MyColumn = EditedTable.Columns(e.ColumnIndex)
            Else
                Exit Sub
            End If

            If Not IsEntryValid(CStr(e.FormattedValue), EditedTable, e.ColumnIndex, e.RowIndex) Then
                Select Case CType(MyColumn.Tag, ColumnTypes)
                    Case ColumnTypes.asDate
                        ErrorMessage = "Please enter a valid date."
                    Case ColumnTypes.Fraction
                        ErrorMessage = "Please enter a valid fraction between 0 and 1."
                    Case ColumnTypes.Number
                        ErrorMessage = "Please enter a valid number."
                    Case ColumnTypes.Check
                        ErrorMessage = "Check value not valid."
                    Case ColumnTypes.ComboBox
                        ErrorMessage = "Please select from the available options only."
                    Case Else
                        ErrorMessage = "Invalid entry."
                End Select

                If ErrorMessage > "" Then
                    EvvezoTaskDialog.EvvezoMsgBox(ErrorMessage, MsgBoxStyle.Information, "Evvezo FUTURES")
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Protected Sub DGVEditTable_CellPasteValidating(sender As Object, e As CellPasteValidatingEventArgs) Handles m_DGVEditTable.CellPasteValidating
        Try
            Try
                ' A value equal to the current one needs no check. A Nothing pasted value throws
                ' here and falls through to the normal validation.
                If e.ValueForPasting.Equals(m_DGVEditTable.Item(e.ColumnIndex, e.RowIndex).Value) Then
                    Exit Sub
                End If
            Catch ex As Exception
                'just in case value copied and pasted is of different types
            End Try
            Dim EditedTable As EvvezoDataGridView
            Dim PastedCell As DataGridViewCell
            If sender.GetType Is GetType(EvvezoDataGridView) Then
                EditedTable = CType(sender, EvvezoDataGridView)
                PastedCell = EditedTable.Item(e.ColumnIndex, e.RowIndex)
            End If

            If IsEntryValid(CStr(e.ValueForPasting), EditedTable, e.ColumnIndex, e.RowIndex) Then
                PastedCell.ErrorText = ""
            Else
                e.Cancel = True
                PastedCell.ErrorText = "Pasted value is invalid and has been ignored"

            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Function IsEntryValid(ValueToCheck As String, DataGridViewTable As EvvezoDataGridView, ColumnIndex As Integer, RowIndex As Integer) As Boolean
        Dim MyColumn As DataGridViewColumn = DataGridViewTable.Columns(ColumnIndex)
        Select Case CType(MyColumn.Tag, ColumnTypes)
            Case ColumnTypes.asDate
                Dim MyDate As Date
                If Not Date.TryParse(ValueToCheck, MyDate) Then
                    Return False
                End If
            Case ColumnTypes.Number, ColumnTypes.Fraction
                'Condition 1:Check value is numeric or has zero length or contains the lowercase substring unchanged
                If Len(ValueToCheck) = 0 Or ValueToCheck.ToLower.Contains("unchanged") Then
                    'do nothing
                ElseIf Not IsNumeric(ValueToCheck) Then
                    Return False
                ElseIf CInt(MyColumn.Tag) = ColumnTypes.Fraction AndAlso (Val(ValueToCheck) > 1 Or Val(ValueToCheck) < 0) Then
                    Return False
                End If
            Case ColumnTypes.Check
                Dim checkValue As Boolean
                ' Boolean.TryParse accepts only "True" or "False", ignoring case and surrounding
                ' spaces. "1" or "yes" are rejected.
                If Not Boolean.TryParse(ValueToCheck, checkValue) Then
                    Return False
                End If
            Case ColumnTypes.ComboBox
                'Condition 3. The new value entered shall be a member of valuesList
                Dim MyComboBoxCell As DataGridViewComboBoxCell = CType(DataGridViewTable.Item(ColumnIndex, RowIndex), DataGridViewComboBoxCell)
                ' The typed text is looked up among the cell's items by equality. It matches only
                ' items that are strings equal to that text.
                If Not MyComboBoxCell.Items.Contains(ValueToCheck) Then
                    Return False
                End If
        End Select

        Return True
    End Function

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As CancelEventArgs) Handles ContextMenuStrip1.Opening
        Try
            'disable paste if clipboard has no text
            If Clipboard.ContainsText Then
                PasteToolStripMenuItem.Enabled = True
            Else
                PasteToolStripMenuItem.Enabled = False
            End If

            'disable enterValue if cell is not in a single-column
            If DGVEditTable.IsSelectionSingleColumn Then
                EnterValueToolStripMenuItem.Enabled = True
            Else
                EnterValueToolStripMenuItem.Enabled = False
            End If

            'disable delete when no row is selected
            If DGVEditTable.AreAllCellsSelected(False) OrElse DGVEditTable.SelectedRows.Count > 0 Then
                DeleteItemsToolStripMenuItem.Enabled = True
            Else
                DeleteItemsToolStripMenuItem.Enabled = False
            End If

            'disable View chart
            ViewChartToolStripMenuItem.Enabled = False
            ' The title test comes first and AndAlso stops on it. Other tables never look up the
            ' "Name of Entity" column, which they may not have.
            If Me.Text = "Wells Table" AndAlso
                DGVEditTable.SelectedVisibleCells.Count = 1 AndAlso
                DGVEditTable.SelectedVisibleCells(0).ColumnIndex = DGVEditTable.Columns("Name of Entity").Index AndAlso
                CStr(DGVEditTable.SelectedVisibleCells(0).Value) <> "" Then
                'if current cell is a cell in the list of wells, then allow viewing the chart of profiles of selected well(s) vs water depth if selected case had this type of spectre                
                ViewChartToolStripMenuItem.Enabled = True
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub ViewChartToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewChartToolStripMenuItem.Click
        Try
            Dim TableDGV As DataGridView = DGVEditTable
            Dim MyFutureProfileChart As New frmFutureProfileChart
            Try
                'get the case and spectre from the current row
                Dim rowIndex As Integer = TableDGV.CurrentCell.RowIndex
                ' The run is taken from the "Name of Spectre" cell of the current row.
                Dim MyDatabaseRun As DatabaseRun = ParentModel.Database.DatabaseRunFromLongName(CStr(TableDGV.Item("Name of Spectre", rowIndex).Value))
                If MyFutureProfileChart.AddProfilesForOneEntity(MyDatabaseRun, CStr(TableDGV.Item("Name of Entity", rowIndex).Value)) Then
                    MyFutureProfileChart.ShowAsModalDialog(frmMainV2.Instance)
                End If
            Finally
                ' The chart form is disposed whether or not profiles were found and shown.
                MyFutureProfileChart.Dispose()
                MyFutureProfileChart = Nothing
            End Try
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    'Delegate Sub to set the initial parameters of added entities
    Public Property SetInitialParametersForAddedEntity As Action(Of EntityInModel)

    Private Sub AddItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddItemToolStripMenuItem.Click
        Try
            Dim NewEntity As EntityInModel = frmMainV2.Instance.GUIAddNewEntity(EntityType, ParentModel, False)
            ' Nothing means no entity was created, and the table is left unchanged.
            If NewEntity IsNot Nothing Then
                'set the initial values of the newly added entity
                SetInitialParametersForAddedEntity?.Invoke(NewEntity)

                ' The entity is recorded as new in the group undo before its rows exist, so a
                ' group undo can remove it again.
                AddEntityToGroupUndo(NewEntity, True)
                ' Selection is cleared and then one new row per scenario is selected. With 2
                ' scenarios in the table, 2 rows end up selected.
                DGVEditTable.ClearSelection()
                EntitiesCollection.Add(NewEntity)
                For Each MyScenario In ScenariosCollection
                    'update or create the EntityInScenario to store the Approval status change
                    Dim entityInSpecifiedScenario = NewEntity.ScenarioEntity(MyScenario)
                    ScenarioEntitiesCollection.Add(entityInSpecifiedScenario)
                    Dim indexOfentityInSpecifiedScenario = PMSourceList.AddScenarioEntityPM(entityInSpecifiedScenario)
                    DGVEditTable.Rows(indexOfentityInSpecifiedScenario).Selected = True
                Next
            End If
            NewEntity = Nothing
            ' This is raised even when no entity was added.
            ParentModel.RaiseUserActionCompletedEvent(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub DeleteItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteItemsToolStripMenuItem.Click
        Try
            'Delete all the selected rows

            Dim ListOfEntitiesToDelete As New List(Of EntityInModel)
            Dim MyEntity As EntityInModel
            'create a list of entities to delete from the list of selected indexes
            For Each MyRow As DataGridViewRow In DGVEditTable.SelectedRows
                MyEntity = (CType(MyRow.DataBoundItem, EntityPresentationModel)).ModelEntity
                ' An entity appears once per scenario, so several selected rows can share it. For
                ' example, 3 selected rows of one entity give a single deletion.
                If Not ListOfEntitiesToDelete.Contains(MyEntity) Then ListOfEntitiesToDelete.Add(MyEntity)
            Next

            'now delete all the entities in the list
            For Each MyEntity In ListOfEntitiesToDelete

                ' remove myentity from the lists of entities of this table
                EntitiesCollection.Remove(MyEntity)

                Dim MyEntityInScenario As EntityInScenario
                ' All model scenarios are checked, not only those shown. Only pairs actually in
                ' this table are removed from the list and the grid.
                For Each MyScenario As Scenario In ParentModel.Scenarios
                    MyEntityInScenario = MyEntity.ScenarioEntity(MyScenario)
                    If ScenarioEntitiesCollection.Contains(MyEntityInScenario) Then
                        ScenarioEntitiesCollection.Remove(MyEntityInScenario)
                        PMSourceList.RemoveScenarioEntityPM(MyEntityInScenario)
                    End If
                Next
                'flag the item for deletion
                MyEntity.Delete(m_GroupEdit)
            Next
            ' The group is submitted once, after all entities of the selection are flagged.
            m_GroupEdit.SubmitGroupToDbForUndoChanges()
            ParentModel.RaiseUserActionCompletedEvent(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Derived classes will use this function to override settings of which cells are to be locked for editing
    ''' </summary>
    Protected Overridable Function IsCellSupposedToBeReadOnly(rowIndex As Integer, columnIndex As Integer) As Boolean
        'in base class, no cells are ever forced to be read-only
        Return False
    End Function

    ''' <summary>
    ''' Handles formatting of cells to show read-only and approved status
    ''' </summary>
    Private Sub DGVEditTable_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles m_DGVEditTable.CellFormatting
        Try
            ' Read-only shading is applied first and approval colours second. A submitted,
            ' approved or endorsed row therefore keeps its approval background, while read-only
            ' cells in it still get the dim grey text.
            ApplyReadOnlyFormat(e)
            ApplyApprovalStatusFormat(e)
        Catch ex As Exception
            ErrorsFromGUI(False, ex)
        End Try
    End Sub

    Private Sub ApplyReadOnlyFormat(ByRef e As DataGridViewCellFormattingEventArgs)
        'Values in range are not editable when one or more cells are read-only.
        If DGVEditTable.Item(e.ColumnIndex, e.RowIndex).ReadOnly _
            OrElse DGVEditTable.Rows(e.RowIndex).ReadOnly _
            OrElse DGVEditTable.Columns(e.ColumnIndex).ReadOnly _
            OrElse CStr(DGVEditTable.Item(e.ColumnIndex, e.RowIndex).Value) = "#NA" _
            OrElse IsCellSupposedToBeReadOnly(e.RowIndex, e.ColumnIndex) Then
            With e.CellStyle
                .BackColor = Color.LightGray
                .ForeColor = Color.DimGray
                .SelectionBackColor = Color.Gray
            End With
        End If
    End Sub

    Private Sub ApplyApprovalStatusFormat(ByRef e As DataGridViewCellFormattingEventArgs)
        'Different approval status have colors defined in Entityinmodel
        Dim MyPresentationModel = CType(DGVEditTable.Rows(e.RowIndex).DataBoundItem, EntityPresentationModel)

        With e.CellStyle
            ' The row's presentation model sets the colour of every cell in that row.
            Select Case MyPresentationModel.ApprovalStatus
                Case EntityInModel.ApprovalStates.Submitted
                    .BackColor = EntityInModel.ApprovalColors.Submitted
                    .SelectionBackColor = FUTUREApplicationInGui.ShadeColor(EntityInModel.ApprovalColors.Submitted, -0.3!)
                Case EntityInModel.ApprovalStates.Approved
                    .BackColor = EntityInModel.ApprovalColors.Approved
                    .SelectionBackColor = FUTUREApplicationInGui.ShadeColor(EntityInModel.ApprovalColors.Approved, -0.3!)
                Case EntityInModel.ApprovalStates.Endorsed
                    .BackColor = EntityInModel.ApprovalColors.Endorsed
                    .SelectionBackColor = FUTUREApplicationInGui.ShadeColor(EntityInModel.ApprovalColors.Endorsed, -0.3!)
                ' Status -1, and any status not listed, keeps the default or read-only colours.
                Case -1
                    ' No color
            End Select
        End With
    End Sub

    Private Sub FillModelEntitiesCollection()
        For Each MyEntityInScenario As EntityInScenario In ScenarioEntitiesCollection
            Dim MyEntity = MyEntityInScenario.ModelEntity
            ' Each model entity is added once, in the order it first appears.
            If Not EntitiesCollection.Contains(MyEntity) Then EntitiesCollection.Add(MyEntity)
        Next
    End Sub

    Protected Sub FillScenarioEntitiesCollection()
        'Collect entities in Model that match the scenario requirements (type)
        ScenarioEntitiesCollection.Clear()
        For Each MyEntity In EntitiesCollection
            For Each MyScenario In ScenariosCollection
                ScenarioEntitiesCollection.Add(MyEntity.ScenarioEntity(MyScenario))
            Next
        Next
    End Sub

    ''' <summary>Implements the Dispose of the interface.</summary>
    Public Overloads Sub Dispose() Implements ITableEditForm.Dispose

        ' event handlers defined here must be removed so that they do not cause form to stay in memory.
        RemoveHandler Me.CopyToolStripMenuItem.Click, AddressOf Me.m_DGVEditTable.CopyToolStripMenuItem_Click
        RemoveHandler Me.PasteToolStripMenuItem.Click, AddressOf Me.m_DGVEditTable.PasteToolStripMenuItem_Click
        RemoveHandler FillDownToolStripMenuItem.Click, AddressOf Me.m_DGVEditTable.FillDownToolStripMenuItem_Click
        RemoveHandler EnterValueToolStripMenuItem.Click, AddressOf Me.m_DGVEditTable.FillMultipleCellsWithValueToolStripMenuItem_Click
        ' Every item in ToolStrip1 is expected to be a jump button from CreateJumpButton. Any
        ' other item type would make this loop's cast fail.
        For Each jumpButton As ToolStripButton In Me.ToolStrip1.Items
            RemoveHandler jumpButton.Click, AddressOf JumpToColumn
        Next
        MyBase.Dispose()
    End Sub

    Public Overloads Function ShowDialog(owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult Implements ITableEditForm.ShowDialog
        ' This overload exists so that ShowDialog can satisfy the ITableEditForm interface.
        Return MyBase.ShowDialog(owner)
    End Function

    Protected Overridable Sub m_DGVEditTable_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles m_DGVEditTable.CellValueChanged
        Try
            ' The whole grid is repainted, because a value change can alter the formatting of
            ' other cells in the row.
            m_DGVEditTable.Invalidate()
        Catch ex As Exception
            ErrorsFromGUI(False, ex)
        End Try
    End Sub

    Private Sub TableEditFormDataBound_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Closing through OK or Cancel has already accepted or undone the edits, so no
            ' question is asked. Under Mono the OK button's DialogResult closes the form before
            ' its Click handler (which accepts the edits) runs.
            If m_IsClosingFromButton OrElse DialogResult = DialogResult.OK Then Exit Sub
            Dim userAction As DialogResult =
                EvvezoTaskDialog.EvvezoMessageBox.Show($"Do you want to save the current edits on {Me.Text}?", Me.Text, MessageBoxButtons.YesNoCancel)
            Select Case userAction
                ' Yes accepts and returns OK, No undoes and returns Cancel, and Cancel keeps the
                ' form open.
                Case DialogResult.Yes
                    AcceptAllChangesAndSendNotifications()
                    Me.DialogResult = DialogResult.OK
                Case DialogResult.No
                    CancelAllChanges()
                    Me.DialogResult = DialogResult.Cancel
                Case DialogResult.Cancel
                    e.Cancel = True
            End Select
        Catch ex As Exception
            ErrorsFromGUI(True, ex)
        End Try
    End Sub

End Class
