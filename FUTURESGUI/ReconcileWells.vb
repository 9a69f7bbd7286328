Option Explicit On

Imports FUTURES.Core


''' <summary>
''' A form which allows the user to view and reconcile the Wells in several Runs.
''' </summary>
''' <remarks></remarks>
''' 
Public Class ReconcileWells
    Inherits frmReconcileEntities

    ''' 
    ''' <summary>
    ''' Initialises a new instance of ReconcileWells. The EntityTypeName property is set to "Wells".
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        EntityTypeName = "Wells"

    End Sub

    ''' <summary>
    ''' Populates the rows in the grid with the Wells of each Run.
    ''' </summary>
    ''' <remarks></remarks>
    ''' <seealso cref="frmReconcileEntities.PopulateRows()"/>
    Protected Overrides Sub PopulateRows()
        Try
            Dim xCurDataModel As Model
            Dim intCurRowIndex As Integer

            Dim xRes As Reservoir
            Dim xWell As Well

            ' The base call runs first. The loop below expects each column from 1 on to hold a
            ' Model in its Tag.
            MyBase.PopulateRows()

            With Me.dgvReconcileEntities

                Dim iCol As Integer

                'Starts in 1 to avoid adding data in the first column, which contains the tree structure
                For iCol = 1 To .ColumnCount - 1

                    xCurDataModel = CType(.Columns.Item(iCol).Tag, Model)

                    'Gather wells from this Model
                    For Each xRes In xCurDataModel.Reservoirs
                        For Each xWell In xRes.WellSegments


                            ' Rows are keyed by well name, so wells with the same name in
                            ' different runs share a row. A name repeated within one run lands
                            ' on the same cell, and the last well found stays in its Tag.
                            intCurRowIndex = FindNameInTable(xWell.Name)
                            If intCurRowIndex = -1 Then
                                .Rows.Add()
                                intCurRowIndex = .RowCount - 1
                                .Item("clmEntityName", intCurRowIndex).Value = xWell.Name
                            End If
                            With .Rows(intCurRowIndex)
                                ' True marks the well as present in this run. Runs without the
                                ' well leave the cell empty.
                                .Cells(iCol).Value = True
                                .Cells(iCol).Tag = xWell
                            End With

                        Next
                    Next

                Next iCol
            End With

        Catch ex As Exception
            ' Rows already added stay in the grid when an error is reported.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected Well
    ''' </summary>
    ''' <param name="xCell">DataGridViewCell which holds the Well to delete.</param>
    ''' <remarks></remarks>
    ''' <seealso cref="frmReconcileEntities.DeleteEntity(ByRef xCell As System.Windows.Forms.DataGridViewCell)"/>
    Protected Overrides Sub DeleteEntity(ByRef xCell As System.Windows.Forms.DataGridViewCell)
        MyBase.DeleteEntity(xCell)

        Dim Ent As Well = CType(xCell.Tag, Well)

        If Not Ent Is Nothing Then
            Ent.Delete(Nothing)
            Ent = Nothing
            ' Clearing Tag makes the cell read as empty. GetEntityName then returns an empty
            ' name, and CopyEntity no longer treats the cell as a target to delete.
            xCell.Tag = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Renames the selected Well
    ''' </summary>
    ''' <param name="xCell">DataGridViewCell which holds the Well to rename.</param>
    ''' <param name="newName">String with the new name.</param>
    ''' <remarks></remarks>
    ''' <seealso cref="frmReconcileEntities.RenameEntity(ByRef xCell As System.Windows.Forms.DataGridViewCell, ByRef newName As String)"/>
    Protected Overrides Sub RenameEntity(ByRef xCell As System.Windows.Forms.DataGridViewCell, ByRef newName As String)
        MyBase.RenameEntity(xCell, newName)
        ' The cell must hold a Well, because an empty Tag makes this line throw.
        CType(xCell.Tag, Well).Name = newName
    End Sub

    ''' <summary>
    ''' Copies the selected entity to the target cell.
    ''' </summary>
    ''' <param name="SourceCell">DataGridViewCell which holds the entity to copy.</param>
    ''' <param name="TargetCell">DataGridViewCell to which the entity, if at all possible.</param>
    ''' <remarks></remarks>
    ''' <seealso cref="frmReconcileEntities.CopyEntity(ByRef SourceCell As System.Windows.Forms.DataGridViewCell, ByRef TargetCell As System.Windows.Forms.DataGridViewCell)"/>

    Protected Overrides Sub CopyEntity(ByRef SourceCell As System.Windows.Forms.DataGridViewCell, ByRef TargetCell As System.Windows.Forms.DataGridViewCell)
        Dim retNode As Node

        MyBase.CopyEntity(SourceCell, TargetCell)

        Dim SourceWell As Well = CType(SourceCell.Tag, Well)
        Dim TargetWell As Well = CType(TargetCell.Tag, Well)
        Dim SourceRun As Model = CType(SourceCell.OwningColumn.Tag, Model)
        Dim TargetRun As Model = CType(TargetCell.OwningColumn.Tag, Model)
        Dim ParentRes As Reservoir
        Dim xParent As Node


        ' An empty source cell copies nothing and shows no message.
        If SourceWell Is Nothing = False Then
            'SourceWell exists
            xParent = SourceWell.ParentNode
            ParentRes = SourceWell.ParentReservoir

            'Find a corresponding Node in the target Run

            retNode = TargetRun.NodeFoundFromName(xParent.Name, False, False)
            If retNode Is Nothing = True Then
                EvvezoTaskDialog.EvvezoMsgBox("Parent node for well " & SourceWell.Name & " was not found in Run " & TargetRun.Name & ".", MsgBoxStyle.Exclamation, "Copy well " & SourceWell.Name)
                Exit Sub
            End If

            ' The reservoir is only checked to exist by name. It is not passed to the paste.
            If TargetRun.ReservoirFoundFromName(ParentRes.Name, False) Is Nothing = True Then
                EvvezoTaskDialog.EvvezoMsgBox("Parent reservoir for well " & SourceWell.Name & " was not found in Run " & TargetRun.Name & ".", MsgBoxStyle.Exclamation, "Copy well " & SourceWell.Name)
                Exit Sub
            End If

            ' The target well is deleted only after both parent checks pass, so a copy that
            ' cannot go ahead leaves it in place.
            If TargetWell Is Nothing = False Then
                'There is a target well to overwrite. Delete it.
                Me.DeleteEntity(TargetCell)
            End If

            'Now copy
            Dim UE As New FUTURES.Core.UserEdit(retNode.ParentModel, "Reconciling " & SourceWell.Name)

            ' The paste uses the application's current CutCopyStatus.
            SourceWell.PasteToEntity(retNode, FUTURES.Core.FUTUREApplication.Instance.CutCopyStatus, UE, True)
            UE.SubmitGroupToDbForUndoChanges()

            'Update the Cell's reference
            TargetWell = Nothing
            ' The cell's Tag is refreshed by name from the target run. It becomes Nothing if
            ' no well with that name is found.
            TargetWell = TargetRun.WellSegmentFoundFromName(SourceWell.Name, False)
            TargetCell.Tag = TargetWell
        End If

    End Sub


    ''' <summary>
    ''' Gets the name of the entity held in a DataGridViewCell.
    ''' </summary>
    ''' <param name="xCell">DataGridViewCell which holds the entity.</param>
    ''' <returns>String with the name of the entity represented by the DataGridViewCell.</returns>
    ''' <remarks></remarks>
    ''' <seealso cref="frmReconcileEntities.GetEntityName(ByRef xCell As System.Windows.Forms.DataGridViewCell)"/>
    Protected Overrides Function GetEntityName(ByRef xCell As System.Windows.Forms.DataGridViewCell) As String
        Dim wel As Well = CType(xCell.Tag, Well)
        If Not wel Is Nothing Then
            Return wel.Name
        Else
            ' Empty cells give an empty name rather than Nothing.
            Return ""
        End If
    End Function

End Class
