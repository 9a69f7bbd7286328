''' <summary>
''' Lets the user compare and reconcile one kind of named entity across every loaded model (run) in
''' a grid. Load adds one checkbox column per model, tagged with that model, and a matching "Copy
''' from" menu item; PopulateRows (overridden by subclasses) then fills the rows. A cell's Tag holds
''' that run's entity, and Nothing means the run lacks it. The context menu handlers call the
''' overridable DeleteEntity, RenameEntity, CopyEntity and GetEntityName hooks, and every handler
''' ends with RefreshTable to resync the checkboxes, row visibility and empty rows. OK marks each
''' model column's model as changed and raises its completion event.
''' </summary>
Public Class frmReconcileEntities
    Inherits FutureBaseModalForm

    ''' <summary>
    ''' Set to True by each handler once it has called a delete, rename or copy hook.
    ''' </summary>
    Private TableChanged As Boolean = False

    ''' <summary>
    ''' Time of day captured at load and turned into text by CStr.
    ''' </summary>
    Private UndoTimeStamp As String
    ''' <summary>
    ''' Read once at load to build the captions, so subclasses must assign it before the form is
    ''' shown.
    ''' </summary>
    Protected EntityTypeName As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call FormTools.ApplyOSFont(Me)

    End Sub
    ''' <summary>
    ''' Builds the model columns before PopulateRows runs, so an override can fill a Tag in each
    ''' model column.
    ''' </summary>
    Private Sub frmReconcileEntities_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            With Me.dgvReconcileEntities

                Me.Text = "Reconcile " & EntityTypeName
                Me.HideCommonEntitiesCheckBox.Text = "Hide " & EntityTypeName & " that exist in all runs"
                Me.CopyToEmptyRunsToolStripMenuItem.Text = "Runs with missing " & EntityTypeName
                Me.CopyToAllRunsToolStripMenuItem.Text = "All Runs (overwrite existing " & EntityTypeName & ")"

                ' With no application instance or no model list, no run columns or "Copy from"
                ' items are added, and the grid keeps only its designer columns.
                If Not FUTURES.Core.FUTUREApplication.Instance Is Nothing AndAlso Not FUTURES.Core.FUTUREApplication.Instance.Models Is Nothing Then

                    For Each xModel As FUTURES.Core.Model In FUTURES.Core.FUTUREApplication.Instance.Models
                        'also add model names to the from list
                        Dim dgvCol As New DataGridViewCheckBoxColumn
                        With dgvCol
                            ' The "clm" prefix plus the model name is also how CopyFrom finds a
                            ' column, using the menu text set below.
                            .Name = "clm" & xModel.Name
                            .HeaderText = xModel.Name
                            .Tag = xModel
                            .SortMode = DataGridViewColumnSortMode.Automatic
                        End With
                        .Columns.Add(dgvCol)
                        Dim newmnu As New ToolStripMenuItem
                        newmnu.Tag = xModel
                        newmnu.Text = xModel.Name
                        newmnu.Name = "mnu" & xModel.Name
                        ' Every per-model item shares CopyFrom, which tells runs apart by the
                        ' clicked item's Text.
                        AddHandler newmnu.Click, AddressOf CopyFrom
                        Me.CopyFromToolStripMenuItem.DropDownItems.Add(newmnu)
                    Next
                End If
                Call Me.PopulateRows()

                ' Sized after PopulateRows so the widths fit the entity names as well as the
                ' headers.
                .AutoResizeColumns()
            End With

            Me.UndoTimeStamp = CStr(TimeOfDay)

            If Not FUTURES.Core.FUTUREApplication.Instance Is Nothing AndAlso Not FUTURES.Core.FUTUREApplication.Instance.Models Is Nothing Then
                For Each xModel As FUTURES.Core.Model In FUTURES.Core.FUTUREApplication.Instance.Models

                    Dim undoDescription As String = xModel.Name & ": " & Me.EntityTypeName & " reconciled at " & Me.UndoTimeStamp
                Next
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Closes after a message box and never raises the per-model completion event that OK raises.
    ''' </summary>
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        Try

            With Me.dgvReconcileEntities

            End With

            Call EvvezoTaskDialog.EvvezoMsgBox("To update to new undo functionality", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs whether or not anything was edited; each model is flagged as changed either way.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click

        Try

            With Me.dgvReconcileEntities

                ' Starts at 1 because column 0 holds entity names and each later column's Tag is a
                ' Model.
                For pCol As Integer = 1 To .ColumnCount - 1
                    With CType(.Columns(pCol).Tag, FUTURES.Core.Model)
                        .ChangesMadeButNotSaved = True
                        ' Passes the form as the source of the notification.
                        .RaiseUserActionCompletedEvent(Me)
                    End With
                Next

            End With

            Me.Close()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub HideCommonEntitiesCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles HideCommonEntitiesCheckBox.CheckedChanged
        Try
            Call Me.RefreshTable()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A right-click on a cell outside the current selection makes that cell the only selection, so
    ''' the context menu acts on it. A right-click inside a multi-cell selection leaves the
    ''' selection as it is.
    ''' </summary>
    Private Sub dgvReconcileEntities_MouseDown(sender As Object, e As MouseEventArgs) Handles dgvReconcileEntities.MouseDown

        On Error Resume Next

        With CType(sender, DataGridView)

            If e.Button = MouseButtons.Right Then
                Dim hti As DataGridView.HitTestInfo = .HitTest(e.X, e.Y)

                ' Clicks on headers give a negative index and are ignored.
                If hti.ColumnIndex >= 0 And hti.RowIndex >= 0 Then
                    If Not .Item(hti.ColumnIndex, hti.RowIndex).Selected Then
                        .ClearSelection()
                        .CurrentCell = .Item(hti.ColumnIndex, hti.RowIndex)
                        .Item(hti.ColumnIndex, hti.RowIndex).Selected = True
                    End If
                End If
            End If

        End With

    End Sub

    ''' <summary>
    ''' Enables every item, then switches items off by selection shape. Rename needs all selected
    ''' cells in one row. Any name-column cell switches off Delete, Copy To, Copy From and Rename,
    ''' but not Rename All or Delete From All Runs. Copy To and Copy From need a single column, and
    ''' Copy To also needs every selected cell to hold an entity.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

        On Error Resume Next

        With Me.dgvReconcileEntities

            Me.RenameAllToolStripMenuItem.Enabled = True
            Me.RenameToolStripMenuItem.Enabled = True
            Me.DeleteToolStripMenuItem.Enabled = True
            Me.DeleteFromAllRunsToolStripMenuItem.Enabled = True
            Me.CopyToToolStripMenuItem.Enabled = True
            Me.CopyFromToolStripMenuItem.Enabled = True

            Dim iRow As Integer = .SelectedCells(0).RowIndex
            For Each pCell As DataGridViewCell In .SelectedCells
                If iRow <> pCell.RowIndex Then
                    Me.RenameAllToolStripMenuItem.Enabled = False
                    Me.RenameToolStripMenuItem.Enabled = False
                    Exit For
                End If
            Next
            ' Example: two cells selected in row 3, one in the name column and one in run A,
            ' leaves Rename All on but Rename off.
            For Each pCell As DataGridViewCell In .SelectedCells
                If pCell.ColumnIndex = .Columns("clmEntityName").Index Then
                    Me.DeleteToolStripMenuItem.Enabled = False
                    Me.CopyToToolStripMenuItem.Enabled = False
                    Me.CopyFromToolStripMenuItem.Enabled = False
                    Me.RenameToolStripMenuItem.Enabled = False
                    Exit For
                End If
            Next
            Dim iCol As Integer = .SelectedCells(0).ColumnIndex
            For Each pCell As DataGridViewCell In .SelectedCells
                If iCol <> pCell.ColumnIndex Then
                    Me.CopyToToolStripMenuItem.Enabled = False
                    Me.CopyFromToolStripMenuItem.Enabled = False
                    Exit For
                End If
            Next
            If Me.CopyToToolStripMenuItem.Enabled Then
                For Each pCell As DataGridViewCell In .SelectedCells
                    If pCell.Tag Is Nothing Then
                        Me.CopyToToolStripMenuItem.Enabled = False
                        Exit For
                    End If
                Next
            End If
            ' Re-enables every source run, then disables the one whose name matches the selected
            ' column's header, so a run cannot copy from itself.
            If Me.CopyFromToolStripMenuItem.Enabled Then
                Dim mnus As New Collection
                For Each mnu As ToolStripMenuItem In Me.CopyFromToolStripMenuItem.DropDownItems
                    mnu.Enabled = True
                Next
                For Each mnu As ToolStripMenuItem In Me.CopyFromToolStripMenuItem.DropDownItems
                    If mnu.Text = .Columns.Item(.SelectedCells.Item(0).ColumnIndex).HeaderText Then
                        mnu.Enabled = False
                        Exit For
                    End If
                Next
            End If

        End With


    End Sub

    ''' <summary>
    ''' Every selected cell stands for its whole row. Each run's entity in that row is deleted, so
    ''' selecting any cell, even the name cell, deletes the item everywhere.
    ''' </summary>
    Private Sub DeleteFromAllRunsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFromAllRunsToolStripMenuItem.Click

        Try

            With Me.dgvReconcileEntities

                Dim exCell As DataGridViewCell

                Call EvvezoTaskDialog.EvvezoMsgBox("do confirmation", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")

                If .SelectedCells.Count = 0 Then Exit Sub

                For Each pCell As DataGridViewCell In .SelectedCells
                    Dim Row As Integer = pCell.RowIndex
                    ' Only cells whose Tag is set reach DeleteEntity.
                    For iCol As Integer = 1 To .ColumnCount - 1
                        exCell = .Item(iCol, Row)
                        If Not exCell.Tag Is Nothing Then
                            Me.DeleteEntity(exCell)
                            Me.TableChanged = True
                        End If

                    Next
                Next

                Call Me.RefreshTable()

            End With
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes only the selected runs' copies; RefreshTable then removes a row once no run holds
    ''' the entity.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click

        Try

            With Me.dgvReconcileEntities

                For Each pCell As DataGridViewCell In .SelectedCells
                    If Not pCell.Tag Is Nothing Then
                        Call DeleteEntity(pCell)
                        Me.TableChanged = True
                    End If
                Next

                Call Me.RefreshTable()

            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Renames the entity in every run of the first selected cell's row. The menu is only enabled
    ''' when all selected cells share one row.
    ''' </summary>
    Private Sub RenameAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameAllToolStripMenuItem.Click

        Try

            With Me.dgvReconcileEntities

                Dim iRow As Integer = .SelectedCells(0).RowIndex
                Dim oldName As String = CStr(.Item("clmEntityName", iRow).Value)
                Dim newName As String = InputBox("Enter new name:", "Rename", oldName)

                ' Cancelling InputBox returns an empty string, so Cancel and an unchanged name
                ' both stop here.
                If newName = oldName Or newName = "" Then Exit Sub

                For iCol As Integer = 1 To .ColumnCount - 1
                    Dim exCell As DataGridViewCell = .Item(iCol, iRow)
                    If Not exCell.Tag Is Nothing Then
                        Call RenameEntity(exCell, newName)
                        ' Moves the renamed entity's Tag to the row carrying its new name. The old
                        ' row is left with no entities, and RefreshTable drops it.
                        Call Me.MoveEntityOnTable(exCell)
                        Me.TableChanged = True
                    End If
                Next

                Call Me.RefreshTable()
            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Same as Rename All but limited to the selected run cells. Unselected runs keep the old name
    ''' in the original row.
    ''' </summary>
    Private Sub RenameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenameToolStripMenuItem.Click

        Try

            With Me.dgvReconcileEntities

                Dim iRow As Integer = .SelectedCells(0).RowIndex
                Dim oldName As String = CStr(.Item("clmEntityName", iRow).Value)
                Dim newName As String = InputBox("Enter new name:", "Rename", oldName)

                If newName = oldName Or newName = "" Then Exit Sub

                For Each pCell As DataGridViewCell In .SelectedCells
                    If Not pCell.Tag Is Nothing Then
                        Call RenameEntity(pCell, newName)
                        Call Me.MoveEntityOnTable(pCell)
                        Me.TableChanged = True
                    End If
                Next

                Call Me.RefreshTable()

            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Example with runs A, B and C: a selected cell in run A, with B filled and C empty, copies
    ''' A's entity into C only. Selected empty cells are counted, not copied.
    ''' </summary>
    Private Sub CopyToEmptyRunsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToEmptyRunsToolStripMenuItem.Click
        Try

            With Me.dgvReconcileEntities

                Dim xRow As Integer
                Dim NoCopied As Integer = 0

                For Each pCell As DataGridViewCell In .SelectedCells
                    If pCell.Tag Is Nothing Then
                        NoCopied = NoCopied + 1
                    Else
                        xRow = pCell.RowIndex
                        For iCol As Integer = 1 To .ColumnCount - 1
                            Dim xCell As DataGridViewCell = .Item(iCol, xRow)
                            ' Only empty targets are passed to CopyEntity, so existing entities in
                            ' other runs are never overwritten here.
                            If xCell.Tag Is Nothing Then
                                Call CopyEntity(pCell, xCell)
                                Me.TableChanged = True
                            End If
                        Next
                    End If
                Next

                Call Me.RefreshTable()

                If NoCopied > 0 Then
                    Call EvvezoTaskDialog.EvvezoMsgBox(CStr(NoCopied) & " empty cell(s) were ignored.", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
                End If

            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation, copies each selected entity over every other run in its row. Selected
    ''' empty cells can then be turned into a whole-row delete.
    ''' </summary>
    Private Sub CopyToAllRunsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CopyToAllRunsToolStripMenuItem.Click

        Try

            With Me.dgvReconcileEntities

                Dim NoCopied As Integer = 0

                Dim xRow As Integer
                If EvvezoTaskDialog.EvvezoMsgBox("This will overwrite any existing items in the other Runs. Do you wish to continue", MsgBoxStyle.YesNo, "Copy to other Runs") = MsgBoxResult.No Then Exit Sub

                For Each pCell As DataGridViewCell In .SelectedCells
                    If pCell.Tag Is Nothing Then
                        NoCopied = NoCopied + 1
                    Else
                        xRow = pCell.RowIndex
                        For iCol As Integer = 1 To .ColumnCount - 1
                            Dim xCell As DataGridViewCell = .Item(iCol, xRow)
                            ' Compares by reference so that only the source cell is skipped.
                            If Not xCell Is pCell Then
                                Call CopyEntity(pCell, xCell)
                                Me.TableChanged = True
                            End If
                        Next
                    End If
                Next

                If NoCopied > 0 Then
                    If EvvezoTaskDialog.EvvezoMsgBox(CStr(NoCopied) & " empty cell(s) selected. Do you wish to delete these items?", MsgBoxStyle.YesNo, "Evvezo FUTURES") = MsgBoxResult.Yes Then
                        For Each pCell As DataGridViewCell In .SelectedCells
                            If pCell.Tag Is Nothing Then
                                xRow = pCell.RowIndex
                                ' Every run cell in the row is passed to DeleteEntity, including
                                ' cells whose Tag is Nothing, so overrides must accept an empty
                                ' cell.
                                For iCol As Integer = 1 To .ColumnCount - 1
                                    Dim xCell As DataGridViewCell = .Item(iCol, xRow)
                                    Call DeleteEntity(xCell)
                                    Me.TableChanged = True
                                Next
                            End If
                        Next
                    End If
                End If

                Call Me.RefreshTable()

            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Source run is the clicked item's text. For each selected cell, the entity in the same row of
    ''' the source column is copied into the selected cell. Example: selecting run B's row 4 with
    ''' source A copies A's row-4 entity into B's row 4.
    ''' </summary>
    Private Sub CopyFrom(sender As Object, e As EventArgs)

        Try

            With Me.dgvReconcileEntities

                Dim ColName As String = CType(sender, ToolStripMenuItem).Text
                Dim xRow As Integer
                Dim xCell As DataGridViewCell
                Dim NoCopied As Integer = 0

                If EvvezoTaskDialog.EvvezoMsgBox("This will overwrite any existing items in the selected Run. Do you wish to continue", MsgBoxStyle.YesNo, "Copy to other Runs") = MsgBoxResult.No Then Exit Sub

                For Each pCell As DataGridViewCell In .SelectedCells
                    xRow = pCell.RowIndex
                    ' Depends on the "clm" naming from Load; a model name that does not match a
                    ' column name makes this lookup fail.
                    xCell = .Item("clm" & ColName, xRow)
                    If xCell.Tag Is Nothing Then
                        NoCopied = NoCopied + 1
                    Else
                        Call CopyEntity(xCell, pCell)
                        Me.TableChanged = True
                    End If
                Next

                ' Source-empty rows are skipped at first. On Yes, the selected target cells in
                ' those rows are deleted, so the target ends up matching the source.
                If NoCopied > 0 Then
                    If EvvezoTaskDialog.EvvezoMsgBox(CStr(NoCopied) & " cell(s) in the source Run were empty. Do you wish to delete the corresponding items?", MsgBoxStyle.YesNo, "Evvezo FUTURES") = MsgBoxResult.Yes Then
                        For Each pCell As DataGridViewCell In .SelectedCells
                            xRow = pCell.RowIndex
                            xCell = .Item("clm" & ColName, xRow)
                            If xCell.Tag Is Nothing Then
                                Call DeleteEntity(pCell)
                                Me.TableChanged = True
                            End If
                        Next
                    End If
                End If

                Call Me.RefreshTable()

            End With

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resyncs the grid with the cell Tags. Each checkbox shows whether its Tag is set, and a row
    ''' with every run filled counts as common. Example: Tags in A and B but not C give True, True,
    ''' False; the row is not common and stays visible.
    ''' </summary>
    Protected Sub RefreshTable()

        With Me.dgvReconcileEntities

            Dim xcell As DataGridViewCell
            Dim xRowDeleted As Boolean
            Dim xCommonRow As Boolean
            Dim xRowIndex As Integer = 0
            ' The row count is read on each pass because rows are removed inside the loop.
            Do Until xRowIndex = .RowCount
                xRowDeleted = True
                xCommonRow = True
                For iCol As Integer = 1 To .ColumnCount - 1
                    xcell = .Item(iCol, xRowIndex)
                    If xcell.Tag Is Nothing Then
                        xcell.Value = False
                        xCommonRow = False
                    Else
                        xcell.Value = True
                        xRowDeleted = False
                    End If
                Next
                ' Visibility is set both ways, so unchecking the box shows common rows again.
                If xCommonRow And Me.HideCommonEntitiesCheckBox.Checked Then
                    .Rows(xRowIndex).Visible = False
                Else
                    .Rows(xRowIndex).Visible = True
                End If
                ' A row with no entity in any run is removed, and the index is not advanced
                ' because the next row shifts into this slot.
                If xRowDeleted Then
                    .Rows.RemoveAt(xRowIndex)
                Else
                    xRowIndex = xRowIndex + 1
                End If

            Loop

        End With

    End Sub

    ''' <summary>
    ''' Moves a cell's entity to the row whose name matches the entity's current name, as reported
    ''' by GetEntityName. When no row matches, a new row is inserted just below and given that name.
    ''' The Tag is copied to the target row's cell in the same column and cleared here; the caller's
    ''' RefreshTable tidies the leftover row.
    ''' </summary>
    Protected Sub MoveEntityOnTable(ByRef xCell As DataGridViewCell)
        'This routine will check if the entity name occurs on other columns in the table and if not, move it to the same row

        With Me.dgvReconcileEntities

            Dim xEntityName As String
            Dim xRow As Integer

            If Not xCell.Tag Is Nothing Then
                xEntityName = Me.GetEntityName(xCell)
                xRow = Me.FindNameInTable(xEntityName)
                If xRow = -1 Then
                    xRow = xCell.RowIndex + 1
                    .Rows.Insert(xRow)
                    .Item("clmEntityName", xRow).Value = xEntityName
                End If

                If xRow <> xCell.RowIndex Then
                    .Item(xCell.ColumnIndex, xRow).Tag = xCell.Tag
                    xCell.Tag = Nothing
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' Linear scan returning the index of the first row whose name cell equals the given text, or
    ''' -1 if none does.
    ''' </summary>
    Protected Function FindNameInTable(EntityName As String) As Integer

        Dim xRow As DataGridViewRow
        Dim xRowIndex As Integer = -1

        For Each xRow In Me.dgvReconcileEntities.Rows
            If CStr(xRow.Cells("clmEntityName").Value) = EntityName Then
                xRowIndex = xRow.Index
                Exit For
            End If
        Next

        Return xRowIndex

    End Function

    ''' <summary>
    ''' Base version only clears the rows, so overrides should call it or clear the rows themselves
    ''' before adding rows and setting cell Tags.
    ''' </summary>
    Protected Overridable Sub PopulateRows()
        Me.dgvReconcileEntities.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Hook for removing the entity held in the cell's Tag from that column's model; the base does
    ''' nothing.
    ''' </summary>
    Protected Overridable Sub DeleteEntity(ByRef xCell As DataGridViewCell)
    End Sub

    ''' <summary>
    ''' Base version only checks the new name against the column's model and reports a clash; it
    ''' does not change the entity. Overrides perform the actual rename.
    ''' </summary>
    Protected Overridable Sub RenameEntity(ByRef xCell As DataGridViewCell, ByRef newName As String)

        With CType(xCell.OwningColumn.Tag, FUTURES.Core.Model)

            Dim testName As String = newName
            ' A cell with no entity has nothing to check.
            If xCell.Tag Is Nothing Then Exit Sub

            On Error Resume Next
            ' Any error raised by NameCheck is caught by On Error Resume Next and reported as the
            ' name being already in use.
            .NameCheck(testName, xCell.Tag, False)
            If Err.Number <> 0 Then
                Call EvvezoTaskDialog.EvvezoMsgBox("The name " & newName & " is already in use.", MsgBoxStyle.Exclamation, .Name)
            End If
            On Error GoTo 0

        End With

    End Sub

    ''' <summary>
    ''' Hook for copying the source cell's entity into the target cell's model; the base does
    ''' nothing.
    ''' </summary>
    Protected Overridable Sub CopyEntity(ByRef SourceCell As DataGridViewCell, ByRef TargetCell As DataGridViewCell)
    End Sub

    ''' <summary>
    ''' Base returns an empty string, which MoveEntityOnTable would then look up as a row name, so
    ''' subclasses are expected to override it.
    ''' </summary>
    Protected Overridable Function GetEntityName(ByRef xCell As DataGridViewCell) As String
        Return ""
    End Function
End Class
