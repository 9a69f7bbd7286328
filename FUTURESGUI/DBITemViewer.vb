' A dockable viewer that shows one database item in a grid, with a list for filtering rows and a
' combo box for choosing units. UpdateDBItemToView runs the overridable steps in a fixed order:
' headers, filter box, grid data, then item properties. Grid edits and rows added or removed set a
' dirty flag, except while m_UpdatingTable is set. Changing units reads everything again through
' UpdateDBItemToView, asking first if the grid is dirty and putting the old choice back on cancel.
' m_initializing stops that reload while the units are set in code.
Imports FUTURES.Core
Imports EvvezoTaskDialog
Public Class DBItemViewer : Inherits FutureGUIDockableControl
    Protected m_DBItemToView As DatabaseItem 'read only
    Private m_DataGridRecordSet As FutureRecordSet
    Private m_DataChanged As Boolean
    Protected m_UpdatingTable As Boolean
    Private m_AllowOverwrite As Boolean = False
    Private m_DGVFilterColumn As DataGridViewColumn
    Protected m_initializing As Boolean
    ''' <summary>
    ''' The units handler puts this value back into the combo box when the user cancels, so the
    ''' combo box matches the grid.
    ''' </summary>
    Private m_UnitsShown As Object 'the units choice the grid was last read in

    Public ReadOnly Property DBItemToView() As DatabaseItem
        Get
            Return m_DBItemToView
        End Get
    End Property
    Public ReadOnly Property DBItemID() As String
        Get
            Return m_DBItemToView.ID
        End Get
    End Property

    Public ReadOnly Property DBItemDataBase() As FUTUREDatabase
        Get
            Return m_DBItemToView.Database
        End Get
    End Property

    Private Property DataChanged() As Boolean
        Get
            Return m_DataChanged
        End Get
        Set(value As Boolean)
            m_DataChanged = value
        End Set
    End Property

    ''' <summary>
    ''' The selected item is upper-cased before it is returned, so a "Field" entry compares as
    ''' "FIELD".
    ''' </summary>
    Public ReadOnly Property DisplayUnits() As String
        Get
            If UnitsDropDownComboBox.SelectedItem Is Nothing Then UnitsDropDownComboBox.SelectedItem = "Field"
            Return UnitsDropDownComboBox.SelectedItem.ToString.ToUpper
        End Get
    End Property

    Public ReadOnly Property IsMetric() As Boolean
        Get
            ' Every choice except FIELD counts as metric; for example "Metric" becomes "METRIC",
            ' which is not "FIELD", so the result is True.
            Return DisplayUnits <> "FIELD"
        End Get
    End Property


    'abstract gui form methods
    Protected Overridable Sub UpdateFormHeadersAndLabels()
        ' The title is changed only when an item is set; otherwise the old text stays.
        If (DBItemToView IsNot Nothing) Then Me.Text = DBItemToView.LongName
    End Sub
    ''' <summary>
    ''' Clearing the filter column makes the filter handler return at once, so the list does nothing
    ''' until a filter column is set.
    ''' </summary>
    Protected Overridable Sub UpdateFilterBox()
        'updates the filter box potentially based on the units
        EntitiesListBox.Items.Clear()
        EntitiesListBox.Enabled = False
        m_DGVFilterColumn = Nothing
    End Sub
    Protected Overridable Sub ReadDataFromDB()
    End Sub
    Protected Overridable Sub ReadDBItemProperties()
    End Sub

    'combination of all the previous
    Protected Sub UpdateDBItemToView()
        UpdateFormHeadersAndLabels()

        If (DBItemDataBase IsNot Nothing) Then
            DataChanged = False
            UpdateFilterBox()
            ReadDataFromDB()
            ' The units are recorded after the read, so m_UnitsShown matches what the grid now
            ' holds.
            m_UnitsShown = UnitsDropDownComboBox.SelectedItem
            ReadDBItemProperties()
        End If

    End Sub

    Private Sub EntitiesListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles EntitiesListBox.SelectedIndexChanged
        Try
            ' With no selection or no filter column there is nothing to filter on.
            If (EntitiesListBox.SelectedItem Is Nothing OrElse m_DGVFilterColumn Is Nothing) Then Return
            Dim answer As String = EntitiesListBox.SelectedItem.ToString
            Dim cursorState As Cursor = Cursors.WaitCursor

            SetMicePointers(cursorState)
            DBItemDataGridView.CurrentCell = Nothing 'to avoid issues with committing new values
            Dim myDataView As DataView = CType(DBItemDataGridView.DataSource, DataView)
            ' The flag lets the row-added and row-removed handlers ignore rows that appear or
            ' vanish through refiltering, so a filter change is not taken as an edit.
            m_UpdatingTable = True
            If (answer = "All") Then
                myDataView.RowFilter = ""
            Else
                ' Single quotes are doubled for the DataView expression; for example column Zone
                ' with entry A'1 gives Zone = 'A''1'. "All" clears the filter instead.
                myDataView.RowFilter = m_DGVFilterColumn.Name & " = '" & answer.Replace("'", "''") & "'"
            End If
            m_UpdatingTable = False
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The flag and the default cursor are restored here even when setting the filter
            ' throws.
            m_UpdatingTable = False
            Dim cursorState As Cursor = Cursors.Default
            SetMicePointers(cursorState)
        End Try
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        ApplyOSFont(Me)
        With DBItemDataGridView
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
        End With

    End Sub

    ''' <summary>
    ''' Despite its name, this runs on every visibility change, so both showing and hiding the
    ''' control clear the dirty flag.
    ''' </summary>
    Private Sub DBItemViewer_Shown(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        Try
            DataChanged = False
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' In Visual Basic, Nothing = "" is True, so a null string also gives "N/A".
    ''' </summary>
    Protected Function GetLabelText(ByVal DBString As String) As String
        If (DBString = "") Then
            Return "N/A"
        Else
            Return DBString
        End If
    End Function

    ''' <summary>
    ''' Cell edits mark the data dirty even while m_UpdatingTable is set, unlike added or removed
    ''' rows.
    ''' </summary>
    Private Sub DBItemDataGridView_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DBItemDataGridView.CellValueChanged
        Try
            DataChanged = True
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' This shows a message whenever the grid cannot commit or format a value.
    ''' </summary>
    Private Sub DBItemDataGridView_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DBItemDataGridView.DataError
        Try
            EvvezoMessageBox.Show("Invalid Data Entry.", "DBItem Edit", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DBItemDataGridView_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DBItemDataGridView.RowsAdded
        Try
            ' Rows added by the user set the dirty flag; rows the grid adds during filtering do
            ' not.
            If (Not m_UpdatingTable) Then DataChanged = True
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any error here is ignored, unlike the other handlers, which report through ErrorsFromGUI.
    ''' </summary>
    Private Sub DBItemDataGridView_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DBItemDataGridView.RowsRemoved
        Try
            If (Not m_UpdatingTable) Then DataChanged = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CopyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click
        Try
            DBItemDataGridView.CopySelectedCellsToClipboard(Nothing)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub PasteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click
        Try
            DBItemDataGridView.PasteFromClipBoard()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click
        Try
            DBItemDataGridView.DeleteAllSelectedRows()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UnitsDropDownComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles UnitsDropDownComboBox.SelectedIndexChanged
        Try
            ' This skips the reload while the units are set in code: by a subclass during setup, or
            ' put back below.
            If (m_initializing) Then Return
            ' The user is asked only when there are unsaved changes; a clean grid reloads straight
            ' away.
            If (DataChanged) Then
                Dim answer As DialogResult = EvvezoMessageBox.Show("Data changes will not be reflected until the data is saved. Continue anyway?", "Changes Not Saved", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
                If (answer = DialogResult.Cancel) Then
                    ' The grid is not read again, so the choice goes back to the units it shows.
                    m_initializing = True
                    UnitsDropDownComboBox.SelectedItem = m_UnitsShown
                    m_initializing = False
                    Return
                End If
            End If
            ' Reloading reads the item again in the newly chosen units, resets DataChanged and
            ' records the new units in m_UnitsShown.
            UpdateDBItemToView()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
