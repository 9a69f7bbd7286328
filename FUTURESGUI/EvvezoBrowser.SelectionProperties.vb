' Exposes the browser's current selection in its tree view and list view, and picks the icon index
' for a database item. A folder is looked up from the selected tree node's Name, and list items
' are read from each row's Tag as a DatabaseItem. SelectedFolder depends on SelectedNodeID, and it
' reloads the data and throws when that id no longer resolves to a folder. Changing TypeToOpen
' also reloads the data unless the caller turns that off.
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports FUTURES.Core.ExtensionsAndUtilities
Imports FUTURES.Core.IPhasianConstants
Imports FUTURES.Core.TaskListDatabaseItem
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Net.Mail
Imports SpreadsheetGear.Advanced.ConditionalFormatting
Imports FUTURES.GUI.TabbedDocumentControl
Imports FUTURES.Core

Partial Public Class EvvezoBrowser
    Inherits System.Windows.Forms.UserControl

    Private WithEvents m_Database As FUTURES.Core.FUTUREDatabase
    Public Property IndexOfListViewColumnForInitialSorting As Integer
        Get
            ' A stored index past the last column falls back to column 0. For example, a stored 5
            ' with 3 columns returns 0. Negative values are not caught here.
            If (m_IndexOfListViewColumnForInitialSorting < ListView.Columns.Count) Then
                Return m_IndexOfListViewColumnForInitialSorting
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            ' The value is stored without checking; the column range is only applied when read.
            m_IndexOfListViewColumnForInitialSorting = value
        End Set
    End Property
    Public ReadOnly Property SelectedDatabaseItems As List(Of FUTURES.Core.DatabaseItem)
        Get
            'returns a list with all databaseitems that are selected in the listview
            Dim ReturnArrayList As New List(Of FUTURES.Core.DatabaseItem)
            ' Rows with no Tag are skipped, so the count can be lower than SelectedItems.Count.
            For Counter As Integer = 0 To ListView.SelectedItems.Count - 1
                If Not ListView.SelectedItems(Counter).Tag Is Nothing Then
                    ' Each Tag is passed through GetCurrentDbItemWithMyLongName, so the list holds
                    ' that call's result rather than the Tag object itself.
                    Dim SelectedDatabaseItem As FUTURES.Core.DatabaseItem = CType(ListView.SelectedItems(Counter).Tag, FUTURES.Core.DatabaseItem).GetCurrentDbItemWithMyLongName
                    ReturnArrayList.Add(SelectedDatabaseItem)
                End If
            Next
            Return ReturnArrayList
        End Get
    End Property
    Public Function FindListViewImageIndexForDBitem(DBitem As FUTURES.Core.DatabaseItem) As Integer
        ' Returned when a run type or item type string matches none of the cases below.
        Dim ReturnImageIndex As Integer = 12 'default if nothing found 

        ' This is an exact type comparison, so a subclass of DatabaseRun falls through to the
        ' string-based branch.
        If DBitem.GetType Is GetType(FUTURES.Core.DatabaseRun) Then

            Select Case CType(DBitem, FUTURES.Core.DatabaseRun).RunType
                Case FUTURES.Core.DatabaseRun.RunTypes.Model
                    ReturnImageIndex = 1
                Case FUTURES.Core.DatabaseRun.RunTypes.Scenario
                    ReturnImageIndex = 10
                Case FUTURES.Core.DatabaseRun.RunTypes.Forecast
                    ReturnImageIndex = 11
                Case FUTURES.Core.DatabaseRun.RunTypes.Spectre
                    ReturnImageIndex = 2
                Case FUTURES.Core.DatabaseRun.RunTypes.SPECTRE
                    ReturnImageIndex = 7
                Case FUTURES.Core.DatabaseRun.RunTypes.HISTORICALSPECTRE
                    ReturnImageIndex = 7
            End Select

        Else
            ' Unmatched type strings keep the default index of 12.
            Select Case DBitem.DatabaseItemType
                Case "Folder"
                    ReturnImageIndex = 0
                Case "UserGroup"
                    ReturnImageIndex = 5
                Case "Asset"
                    ReturnImageIndex = 6
                Case "Spreadsheet"
                    ReturnImageIndex = 13
                Case "Image"
                    ReturnImageIndex = 14
                Case "Pipeline"
                    ReturnImageIndex = 15
                Case "AutoImport"
                    ReturnImageIndex = 16
            End Select

        End If

        Return ReturnImageIndex

    End Function

    ''' <summary>
    ''' Returns the selected Folder object
    ''' </summary>
    Public ReadOnly Property SelectedFolder() As FUTURES.Core.DatabaseFolder
        Get
            ' When no tree node is selected, SelectedNodeID supplies the top node's Name, or an
            ' empty string if there is no top node.
            Dim ReturnFolder As FUTURES.Core.DatabaseFolder = Database.DatabaseFolderFromId(SelectedNodeID)
            If ReturnFolder Is Nothing Then
                ' The tree and list are reloaded before throwing, so a retry by the user sees the
                ' current folders. Callers must expect an ApplicationException from this getter.
                ReloadData(False, False)
                Throw New ApplicationException("There has been a change in Folder structure or naming. Please try again.")
                'update treeview and listview values,
                'eventually throw error message that data have been recently changed
            End If
            Return ReturnFolder
        End Get
    End Property

    Public ReadOnly Property SelectedDatabaseItem As FUTURES.Core.DatabaseItem
        Get
            Dim SelectedItem As FUTURES.Core.DatabaseItem = Nothing
            ' The focused row is used only if it is also selected. If that row has no Tag, the
            ' result is Nothing even when other selected rows have Tags.
            If Not (ListView.FocusedItem Is Nothing) AndAlso ListView.FocusedItem.Selected = True Then
                If Not ListView.FocusedItem.Tag Is Nothing Then
                    SelectedItem = CType(ListView.FocusedItem.Tag, FUTURES.Core.DatabaseItem)
                End If
            ElseIf ListView.SelectedItems.Count > 0 AndAlso Not ListView.SelectedItems(0).Tag Is Nothing Then
                ' Otherwise the first selected row is used, giving Nothing when nothing is
                ' selected.
                SelectedItem = CType(ListView.SelectedItems(0).Tag, FUTURES.Core.DatabaseItem)
            End If
            Return SelectedItem
        End Get
    End Property

    Public ReadOnly Property SelectedNodeID() As String
        Get
            If Not TreeView.SelectedNode Is Nothing Then
                ' The node's Name is used as the folder id by SelectedFolder.
                Return TreeView.SelectedNode.Name
            Else
                If Not TreeView.TopNode Is Nothing Then
                    Return TreeView.TopNode.Name
                Else
                    'give back "" (empy identifier) assuming that no name is empty...
                    Return ""
                End If
            End If
        End Get
    End Property

    Public Property TypeToOpen(Optional refreshData As Boolean = True) As TypesToOpen
        Get
            Return m_TypeToOpen
        End Get
        Set(value As TypesToOpen)
            ' Setting the current value again does nothing, so no reload happens.
            If Not m_TypeToOpen = value Then
                m_TypeToOpen = value
                ' Passing refreshData as False lets a caller change the type without the reload.
                If refreshData Then
                    ReloadData(False, False)
                End If

            End If
        End Set
    End Property
End Class
