' Lets the user pick wells from a list whose contents depend on which of three radio options is
' checked: the current reservoir, the current node, or all reservoirs. GetEntityList chooses the
' source from the checked option. Changes to the options or to the status check boxes call
' UpdateListBox to rebuild the list, and UpdateLabels writes the current node and reservoir names
' into the option captions.
Imports FUTURES.Core
Friend Class SelectWellForm

    Public Enum filterOptions
        currentReservoir
        currentNode
        listAll
    End Enum
    Private Function GetWellListForCurrentReservoir() As List(Of Well)
        Dim wellList As New List(Of Well)
        ' With no current reservoir the list is simply empty.
        If GetReservoirForFilter IsNot Nothing Then
            wellList.AddRange(GetReservoirForFilter.WellSegments)
        End If
        Return wellList
    End Function
    Private Function GetWellListForAllReservoirs() As List(Of Well)
        Dim wellList As New List(Of Well)
        ' Reservoir lists are concatenated in order with no de-duplication.
        For Each reservoir As Reservoir In ParentRun.Reservoirs
            wellList.AddRange(reservoir.WellSegments)
        Next

        Return wellList
    End Function
    Private Function GetWellListForCurrentNode() As List(Of Well)
        Dim wellList As New List(Of Well)
        ' Only direct children are examined, not deeper descendants.
        For Each node As Node In GetNodeForFilter.ChildNodes
            ' DirectCast requires every child flagged NodeTypeIsBase to actually be a Well.
            If node.NodeTypeIsBase Then
                wellList.Add(DirectCast(node, Well))
            End If
        Next

        Return wellList
    End Function

    Protected Overrides Function GetEntityList() As System.Collections.Generic.List(Of EntityInModel)

        Dim allWells As List(Of Well)
        ' The list-all branch is the fallback whenever neither of the first two options is
        ' checked.
        If currentReservoirOption.Checked Then
            allWells = GetWellListForCurrentReservoir()
        ElseIf currentNodeOption.Checked Then
            allWells = GetWellListForCurrentNode()
        Else
            allWells = GetWellListForAllReservoirs()
        End If
        Dim filteredList As New List(Of EntityInModel)
        ' List(Of Well) cannot be returned as List(Of EntityInModel), so the wells are copied into
        ' a new list of the base type.
        filteredList.AddRange(allWells)
        Return filteredList
    End Function



    Private Sub ListFilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listAllOption.CheckedChanged, currentReservoirOption.CheckedChanged, currentNodeOption.CheckedChanged
        Try
            ' CheckedChanged fires on both the option being cleared and the one being set;
            ' reacting only to the checked one rebuilds the list once per switch.
            If DirectCast(sender, RadioButton).Checked Then
                UpdateListBox()
            End If
        Catch ex As Exception
            ' Exceptions are handed to ErrorsFromGUI so they do not escape the event handler.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub StatusFilterChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles showDisabledCheckBox.CheckedChanged, showEnabledCheckBox.CheckedChanged
        Try
            ' Either check box changing rebuilds the list, whatever its new state.
            UpdateListBox()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <param name="defaultFilter">Optional parameter - defaults to listAll</param>
    Public Sub New(Optional ByVal defaultFilter As filterOptions = filterOptions.listAll)

        ' This call is required by the designer.
        _initializing = True
        InitializeComponent()
        ApplyOSFont(Me)

        'Select default read option from filter options
        Select Case defaultFilter
            Case filterOptions.currentReservoir
                currentReservoirOption.Checked = True
            Case filterOptions.currentNode
                currentNodeOption.Checked = True
            ' Both listAll and any other value fall back to the list-all option.
            Case Else
                listAllOption.Checked = True
        End Select
        _initializing = False
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Sub UpdateLabels()
        currentNodeOption.Text = "List wells for current node (" & GetNodeForFilter.Name & ")"
        ' The reservoir caption is left unchanged when there is no current reservoir, while the
        ' node caption is always rewritten.
        If GetReservoirForFilter IsNot Nothing Then
            currentReservoirOption.Text = "List wells for current reservoir (" & GetReservoirForFilter.Name & ")"
        End If

    End Sub
End Class
