' Shows the profile runs of a parent DatabaseRun as grid rows that the user can tick or untick,
' and returns the ticked runs. Setting ParentDBRun rebuilds a sortable binding list of
' SelectableDBRun wrappers, binds it to the grid and shows a label when there are no rows. The
' menu items set every row at once, and a double-click toggles one row. All these changes go
' through IsSelected, whose PropertyChanged event keeps the bound grid in step.
' GetSelectedForecasts reads the wrappers back, so it reflects whatever list the last ParentDBRun
' assignment built.
Imports FUTURES.Core

Public Class EvvezoForecastProfilesSelection

    Private Class SelectableDBRun
        Implements ComponentModel.INotifyPropertyChanged
        ''' <summary>Used by the user control to support per-item selections. Two way binding </summary>
        Private m_DBRun As DatabaseRun
        Private m_Name As String
        ''' <summary>
        ''' Every row starts ticked, so GetSelectedForecasts returns all profile runs until the user
        ''' unticks some.
        ''' </summary>
        Private m_IsSelected As Boolean = True


        ''' <summary>
        ''' The display name is worked out once here, so later changes to the run's names are not
        ''' shown in the grid.
        ''' </summary>
        Public Sub New(dbRun As DatabaseRun)
            m_DBRun = dbRun
            m_Name = GetDisplayName(m_DBRun)
        End Sub

        Private Function GetDisplayName(dbRun As DatabaseRun) As String
            If m_DBRun Is Nothing Then Return String.Empty
            ' The name depends on the run type: a Scenario run shows ScenarioName, a Forecast run
            ' shows CaseName, and any other type shows Name. A Nothing run shows an empty string.
            Select Case m_DBRun.RunType
                Case DatabaseRun.RunTypes.Scenario
                    Return m_DBRun.ScenarioName
                Case DatabaseRun.RunTypes.Forecast
                    Return m_DBRun.CaseName
                Case Else
                    Return m_DBRun.Name
            End Select
        End Function

        Public ReadOnly Property DBRun As DatabaseRun
            Get
                Return m_DBRun
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return m_Name
            End Get
        End Property

        Public Property IsSelected As Boolean
            Get
                Return m_IsSelected
            End Get
            Set(value As Boolean)
                m_IsSelected = value

                ' The event lets the bound grid repaint the checkbox when code changes the value,
                ' as the all-rows menu items and the double-click do, rather than the user
                ' clicking the cell.
                RaiseEvent PropertyChanged(Me, New ComponentModel.PropertyChangedEventArgs("IsSelected"))
            End Set
        End Property

        Public Sub ToggleSelectedValue()
            IsSelected = Not IsSelected
        End Sub
        Public Event PropertyChanged As ComponentModel.PropertyChangedEventHandler Implements ComponentModel.INotifyPropertyChanged.PropertyChanged
    End Class
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Column auto-generation is turned off before any binding, so only the designer columns
        ' appear. The NameOf mappings below tie those columns to the wrapper's properties.
        InitializeDGV(Me.forecastsDGV)

        Me.ForecastNameColumn.DataPropertyName = NameOf(SelectableDBRun.DisplayName)
        Me.IsSelectedColumn.DataPropertyName = NameOf(SelectableDBRun.IsSelected)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>Call on a DGV to initialize it to a useful starting point for all of our DGV's</summary>
    ''' <param name="DGVToInitialize">The DGV to initialize to a baseline.</param>
    Private Sub InitializeDGV(DGVToInitialize As EvvezoDataGridView)
        DGVToInitialize.AutoGenerateColumns = False
        DGVToInitialize.AllowUserToAddRows = False
        DGVToInitialize.AllowUserToDeleteRows = False
        DGVToInitialize.AllowUserToResizeRows = False
        DGVToInitialize.AllowUserToResizeColumns = True
        DGVToInitialize.CellBorderStyle = DataGridViewCellBorderStyle.None
        DGVToInitialize.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DGVToInitialize.RowHeadersVisible = False
        DGVToInitialize.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        DGVToInitialize.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DGVToInitialize.DoubleBuffered(True)
    End Sub

    Private m_parentDBRun As DatabaseRun
    Private m_SubRunsBindingList As SortableBindingList(Of SelectableDBRun)
    Public Property ParentDBRun As DatabaseRun
        Get
            Return m_parentDBRun
        End Get
        Set(value As DatabaseRun)
            m_parentDBRun = value
            ' Every assignment rebuilds the rows, even when the same run is assigned again, so any
            ' ticks the user has changed are lost.
            Me.PopulateWithProfileRuns()
        End Set
    End Property

    Private Sub SetIsSelectedValueForAllRows(newValue As Boolean)
        ' Before any parent run is set there are no rows, so there is nothing to change.
        If m_SubRunsBindingList Is Nothing Then Return

        For Each selectableDBRunSearched As SelectableDBRun In m_SubRunsBindingList
            selectableDBRunSearched.IsSelected = newValue
        Next
    End Sub

    Public Function GetSelectedForecasts() As List(Of DatabaseRun)
        Dim retval As New List(Of DatabaseRun)
        ' Returns an empty list, never Nothing, when no parent run has been set.
        If m_SubRunsBindingList Is Nothing Then Return retval

        For Each selectableDBRunSearched As SelectableDBRun In m_SubRunsBindingList
            If selectableDBRunSearched.IsSelected Then
                retval.Add(selectableDBRunSearched.DBRun)
            End If
        Next

        Return retval
    End Function

    Private Sub PopulateWithProfileRuns()
        If ParentDBRun IsNot Nothing Then
            ' Each profile run gets a new wrapper, so each row starts ticked again.
            m_SubRunsBindingList = New SortableBindingList(Of SelectableDBRun)(ParentDBRun.GetProfileRuns.Select(Function(x) New SelectableDBRun(x)))
            Me.forecastsDGV.DataSource = m_SubRunsBindingList
        Else
            Me.forecastsDGV.DataSource = Nothing
            m_SubRunsBindingList = Nothing
        End If

        ' The label is shown both when no parent run is set and when the parent has no profile
        ' runs.
        If m_SubRunsBindingList Is Nothing OrElse m_SubRunsBindingList.Count = 0 Then
            Me.NoProfilesFoundLabel.Visible = True
        Else
            Me.NoProfilesFoundLabel.Visible = False
        End If

    End Sub

    Private Sub IncludeAllItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IncludeAllItemsToolStripMenuItem.Click
        Try
            SetIsSelectedValueForAllRows(True)

        Catch ex As Exception
            ' Errors are reported through ErrorsFromGUI instead of leaving the event handler.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RemoveAllItemsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveAllItemsToolStripMenuItem.Click
        Try
            SetIsSelectedValueForAllRows(False)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub forecastsDGV_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles forecastsDGV.CellDoubleClick
        Try
            ' A double-click on a header gives an index of -1, so header clicks are ignored here.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            ' The bound item is toggled rather than the cell, and the change reaches the grid
            ' through PropertyChanged.
            CType(Me.forecastsDGV.Rows(e.RowIndex).DataBoundItem, SelectableDBRun).ToggleSelectedValue()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
