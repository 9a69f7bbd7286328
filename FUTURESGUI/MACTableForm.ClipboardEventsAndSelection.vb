' Keeps the summary and approval tables in step with the selection in the active grid, and lets a
' cut go ahead only when the selection is a single column in which every visible cell has a tag.
' Model events mark the form for a full reload when its structure may change, or for a content
' refresh otherwise. The selection queries take entities from the tags of the active grid's cells
' and fall back to the entities of the selected rows. Each event handler here passes exceptions to
' ErrorsFromGUI instead of letting them propagate.
Imports FUTURES.Core
Imports System.Drawing.Printing
Imports Syncfusion.WinForms.Spreadsheet
Imports SpreadsheetGear
Imports Syncfusion.DataSource.Extensions
Partial Class MACTableForm
    Inherits ModelViewControl

#Region "Form"


#End Region

#Region "Copy, Paste & Find"

    ''' <summary>
    ''' Key releases on any of the three grids trigger the same refresh as mouse releases, so
    ''' keyboard selection changes update the tables too.
    ''' </summary>
    Private Sub dgvMACTable_KeyUp(sender As Object, e As KeyEventArgs) Handles WellsDGV.KeyUp, NodesDGV.KeyUp, ModificationsDGV.KeyUp
        Try
            UpdateSummaryAndApprovalTables(GetActiveDGV)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub dgvMACTable_MouseUp(sender As Object, e As MouseEventArgs) Handles WellsDGV.MouseUp, NodesDGV.MouseUp, ModificationsDGV.MouseUp
        Try
            UpdateSummaryAndApprovalTables(GetActiveDGV)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Friend Overrides Function IsCutAllowed() As Boolean
        ' The base permission is checked first; when it refuses, False is returned without showing
        ' a message here.
        If MyBase.IsCutAllowed Then
            'only allow cutting (and the associated copy) if items of only of one type are selected
            Dim dgv As EvvezoDataGridView = GetActiveDGV()
            If dgv.IsSelectionSingleColumn Then
                For Each SelectedCell In dgv.SelectedVisibleCells
                    ' A cell with no Tag has no entity behind it, so one such cell makes the whole
                    ' cut fail.
                    If SelectedCell.Tag Is Nothing Then
                        EvvezoTaskDialog.EvvezoMessageBox.Show("The selection contains items that cannot be sent To the clipboard.", "Cut Operation Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Return False
                    End If
                Next

                Return True
            Else
                EvvezoTaskDialog.EvvezoMessageBox.Show("Please select items of the same type.", "Cut Operation Failed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If

        Return False
    End Function

    Friend Overrides Function GetDataForWindowsClipboard() As DataObject
        Dim dgv As EvvezoDataGridView = GetActiveDGV()
        ' The copied data comes straight from the active grid, so it matches that grid's own
        ' clipboard formatting.
        Return dgv.GetClipboardContent()
    End Function

#End Region

#Region " Update Reservoir Table"

    Private Sub IncludeDisabledWellsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles IncludeDisabledWellsCheckBox.CheckedChanged
        Try
            ' Both checkboxes only rebuild the reservoir summary table; the main grids are left
            ' untouched.
            UpdateReservoirSummaryTable()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub DisplayFieldCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DisplayFieldCheckBox.CheckedChanged
        Try

            UpdateReservoirSummaryTable()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Events"

    Private Sub m_Model_ModelPropertiesEdited(e As FUTURESEventArgs) Handles m_Model.ModelPropertiesEdited


        Try
            SetFullRefreshRequired()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub

    Private Sub m_Model_ScenariosEdited(e As FUTURESEventArgs) Handles m_Model.ScenariosEdited


        Try
            SetFullRefreshRequired()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub

    Private Sub m_Model_EntityChangedAddedOrRemoved(e As FUTURESEventArgs) Handles m_Model.EntityChanged, m_Model.EntityAdded, m_Model.EntityRemoved
        Try
            ' Select Case True is used as a type switch: only a categorisation forces a full
            ' reload, and every other entity type triggers a content refresh.
            Select Case True
                Case TypeOf e.ModelEntity Is Categorisation
                    SetFullRefreshRequired() 'reload form as model structure has changed when categorisations are added or removed
                Case Else
                    SetRefreshRequired() 'tables' contents needs updating
            End Select
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

    Private Sub ReadSettingsFromSavedScenarioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReadSettingsFromSavedScenarioToolStripMenuItem.Click
        Try
            Using CopyRunToScenarioForm As New CopyRunToScenario(ParentModel)
                ' A SortedSet drops duplicate names and keeps them ordered, so two selected
                ' entities with the same name are preselected once.
                Dim DefaultNames As New SortedSet(Of String)
                For Each Entity In Me.SelectedEntitiesInColumn
                    DefaultNames.Add(Entity.Name)
                Next
                CopyRunToScenarioForm.NamesToBeSelectedAtFormLoad = DefaultNames


                CopyRunToScenarioForm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#Region "Selection"

    Friend Overrides ReadOnly Property GetSelectedEntities As List(Of EntityInModel)
        Get
            Dim dgv As EvvezoDataGridView = GetActiveDGV()
            If dgv.IsSelectionSingleColumn Then
                ' Only the first selected cell's tag decides the path. If it is an entity, later
                ' cells without an entity tag are skipped rather than causing the row fallback;
                ' for example, cells tagged A, Nothing, A, B give the list A, B.
                Dim FirstTag As Object = dgv.SelectedVisibleCells.First.Tag
                If FirstTag IsNot Nothing AndAlso GetType(EntityInModel).IsAssignableFrom(FirstTag.GetType) Then
                    Dim Entities As New List(Of EntityInModel)
                    For Each SelectedCell In dgv.SelectedVisibleCells
                        Dim Entity As EntityInModel = TryCast(SelectedCell.Tag, EntityInModel)
                        If Entity IsNot Nothing AndAlso Not Entities.Contains(Entity) Then
                            Entities.Add(Entity)
                        End If
                    Next
                    Return Entities
                Else
                    Return GetSelectedRowEntities()
                End If
            Else
                Return GetSelectedRowEntities()
            End If
        End Get
    End Property

    Friend Overrides Property ActiveEntity As EntityInModel
        Get
            Dim dgv As EvvezoDataGridView = GetActiveDGV()
            If dgv.CurrentCell IsNot Nothing Then
                ' The current cell's own entity takes priority, and the current row's tag is used
                ' only when the cell has none; that row tag may also yield Nothing.
                Dim Entity As EntityInModel = TryCast(dgv.CurrentCell.Tag, EntityInModel)
                If Entity IsNot Nothing Then
                    Return Entity
                Else
                    Entity = TryCast(dgv.CurrentRow.Tag, EntityInModel)
                    Return Entity
                End If
            Else
                Return Nothing
            End If
        End Get
        Set(value As EntityInModel)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Groups the companion controls and filter names tied to one entity grid. Because this is a
    ''' Structure it is copied on assignment, but its reference fields still point to the same
    ''' controls and list.
    ''' </summary>
    Private Structure DGVInfo
        Public EntityTypeAsString As String
        Public HeaderDGV As EvvezoDataGridView
        Public filterList As List(Of String)
        Public SplitPanel As EvvezoCollapsibleSplitContainer
        Public LegendDGV As EvvezoDataGridView
        Public ApprovalsDGV As EvvezoDataGridView
        Public ApprovalsLabel As Label
    End Structure

End Class
