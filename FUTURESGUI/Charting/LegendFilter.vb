' Builds a drop-down of legend filters from the series of every registered chart, and hides or
' shows chart series to match the selected filter. Charts are added with Register. Initialize then
' collects the distinct entity, case and model names of their LegendSeries, creates one
' SeriesFilter per name or entity-case pair, drops filters that would hide every series and binds
' the rest to FilterComboBox. A selection change runs UpdateCharts, which sets IsFiltered on each
' LegendSeries so that each series attaches to or detaches from its chart. m_Initializing and
' Visible both gate UpdateCharts, so Initialize must complete before selections have any effect.
Namespace Charting
Public Class LegendFilter

    ''' <summary>
    ''' Limit on entity count times case count; above it the "(All)" entry is left out and the list
    ''' starts on a specific filter.
    ''' </summary>
    Private Const LongListThreshold As Integer = 20
    Private ReadOnly m_Charts As New List(Of EvvezoTeeChart)
    Private ReadOnly m_Filters As New List(Of SeriesFilter)
    Private m_Initializing As Boolean = True

    ''' <summary>
    ''' Subscribers are attached directly to the combo box's SelectedIndexChanged, so they run on
    ''' every selection change, including the one Initialize makes when it selects the first filter.
    ''' </summary>
    Public Custom Event Changed As EventHandler
        AddHandler(value As EventHandler)
            AddHandler FilterComboBox.SelectedIndexChanged, value
        End AddHandler
        RemoveHandler(value As EventHandler)
            RemoveHandler FilterComboBox.SelectedIndexChanged, value
        End RemoveHandler
        RaiseEvent(sender As Object, e As EventArgs)
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Assigning a different index changes the combo box selection, which runs UpdateCharts and
    ''' notifies Changed subscribers.
    ''' </summary>
    Property SelectedIndex As Integer
        Get
            Return FilterComboBox.SelectedIndex
        End Get
        Set(value As Integer)
            If value <> FilterComboBox.SelectedIndex Then
                FilterComboBox.SelectedIndex = value
            End If
        End Set
    End Property

    ReadOnly Property Count As Integer
        Get
            Return m_Filters.Count
        End Get
    End Property

    Private Sub FilterComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FilterComboBox.SelectedIndexChanged
        Try
            UpdateCharts()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Charts must be registered before Initialize, which reads only the charts already in this
    ''' list.
    ''' </summary>
    Sub Register(chart As EvvezoTeeChart)
        m_Charts.Add(chart)
    End Sub

    Sub Initialize(Optional forceFiltering As Boolean = False)

        m_Initializing = True

        With FilterComboBox
            .DataSource = Nothing
            .Items.Clear()
            .DisplayMember = "Caption"
            .ValueMember = "ComparisonValue"
            .DataSource = m_Filters
        End With

        m_Filters.Clear()

        ' Distinct, non-blank names in first-seen order, sorted afterwards so each group of
        ' filters is listed alphabetically.
        Dim entityNames As New List(Of String)
        Dim forecastNames As New List(Of String)
        Dim modelNames As New List(Of String)

        For Each chart In m_Charts
            For Each item In chart.ListOfLegendSeries
                Dim name As String = item.EntityName
                If Not String.IsNullOrWhiteSpace(name) AndAlso
                    Not entityNames.Contains(name) Then
                    entityNames.Add(name)
                End If
                name = item.CaseName
                If Not String.IsNullOrWhiteSpace(name) AndAlso
                    Not forecastNames.Contains(name) Then
                    forecastNames.Add(name)
                End If
                name = item.ModelName
                If Not String.IsNullOrWhiteSpace(name) AndAlso
                    Not modelNames.Contains(name) Then
                    modelNames.Add(name)
                End If
            Next
        Next

        entityNames.Sort()
        forecastNames.Sort()
        modelNames.Sort()

        ' With no entity name or no case name there is nothing to group by, so every series is
        ' shown and the control is hidden.
        If entityNames.Count < 1 OrElse forecastNames.Count < 1 Then
            ShowAll()
            Visible = False
            Exit Sub
        End If

        Dim useFiltering As Boolean
        ' For example, 3 entities and 8 cases give 24 combinations, more than 20, so filtering is
        ' used and no "(All)" entry is offered; 2 entities and 5 cases give 10, and the list
        ' starts with "(All)".
        If entityNames.Count > 1 And entityNames.Count * forecastNames.Count > LongListThreshold Then
            useFiltering = True
        Else
            useFiltering = False
        End If
        If forceFiltering Then useFiltering = True

        If Not useFiltering Then
            m_Filters.Add(New NullFilter())
        End If

        ' A group of single-entity or single-case filters is only built when there is more than
        ' one name to choose from.
        If entityNames.Count > 1 Then
            For Each nameText In entityNames
                m_Filters.Add(New EntityFilter(nameText))
            Next
        End If

        If forecastNames.Count > 1 Then
            For Each nameText In forecastNames
                m_Filters.Add(New ForecastFilter(nameText))
            Next
        End If

        If entityNames.Count > 1 AndAlso forecastNames.Count > 1 Then
            For Each entityText In entityNames
                For Each forecastText In forecastNames
                    m_Filters.Add(New EntityForecastFilter(entityText, forecastText))
                Next
            Next
        End If

        ' When filtering is in effect, model filters are added even for a single model name.
        If modelNames.Count > 1 Or useFiltering Then
            For Each modelText In modelNames
                m_Filters.Add(New ModelFilter(modelText))
            Next
        End If

        PruneUnusedFilters()

        ' One filter or none leaves nothing to choose between, so all series are shown and the
        ' control is hidden.
        If m_Filters.Count <= 1 Then
            ShowAll()
            Visible = False
            Exit Sub
        End If

        With FilterComboBox
            .DisplayMember = "Caption"
            .ValueMember = "ComparisonValue"
            ' The filters are bound through a new BindingSource so the combo box picks up the
            ' rebuilt list; selecting index 0 raises SelectedIndexChanged, which UpdateCharts
            ' ignores while m_Initializing is still True.
            Dim bs As New BindingSource
            bs.DataSource = m_Filters
            .DataSource = bs
            .SelectedIndex = 0
            .ResizeDropDownWidthToFitItems()
        End With

        ' m_Initializing is cleared only here, so an early exit above leaves UpdateCharts inert
        ' until a later Initialize completes; once the control is shown, the first filter is
        ' applied explicitly.
        m_Initializing = False
        Visible = True
        UpdateCharts()

    End Sub

    ''' <summary>
    ''' Clears filtering on every series of every chart and rebuilds each legend; used when no
    ''' filter list is offered.
    ''' </summary>
    Private Sub ShowAll()
        For Each chart In m_Charts
            For Each item In chart.ListOfLegendSeries
                item.IsFiltered = False
            Next
            chart.InitializeLegend(True)
        Next
    End Sub

    Private Sub UpdateCharts()
        If m_Initializing OrElse Not Visible OrElse FilterComboBox.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim filter As SeriesFilter = FilterComboBox.Items(FilterComboBox.SelectedIndex)

        For Each chart In m_Charts
            ' Drawing is suspended per chart while IsFiltered adds and removes series, and resumed
            ' after the legend is rebuilt.
            chart.SuspendDrawing()
            For Each item In chart.ListOfLegendSeries
                item.IsFiltered = filter.IsFiltered(item)
            Next
            chart.InitializeLegend(True)
            chart.ResumeDrawing()
        Next

    End Sub

    ''' <summary>
    ''' Walks the filters backwards so RemoveAt does not shift filters not yet checked; a filter
    ''' stays if at least one series across all charts passes it, so NullFilter always stays.
    ''' </summary>
    Private Sub PruneUnusedFilters()

        Dim AllItems As New List(Of LegendSeries)
        For Each chart In m_Charts
            For Each item In chart.ListOfLegendSeries
                AllItems.Add(item)
            Next
        Next
        If AllItems.Count = 0 Then
            Return
        End If

        For FilterIndex As Integer = m_Filters.Count - 1 To 0 Step -1
            Dim filter As SeriesFilter = m_Filters(FilterIndex)
            Dim IsUsed As Boolean = False

            For Each item In AllItems
                If Not filter.IsFiltered(item) Then
                    IsUsed = True
                    Exit For
                End If
            Next

            If Not IsUsed Then
                m_Filters.RemoveAt(FilterIndex)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Caption is the text the list displays, and ComparisonValue is what a series' name must equal
    ''' for the series to stay visible.
    ''' </summary>
    Private MustInherit Class SeriesFilter
        Private _Caption As String
        Private _ComparisonValue As String

        Public MustOverride Function IsFiltered(info As LegendSeries) As Boolean

        Public Property Caption As String
            Get
                Return _Caption
            End Get

            Set(value As String)
                _Caption = value
            End Set
        End Property

        Public Property ComparisonValue As String
            Get
                Return _ComparisonValue
            End Get

            Set(value As String)
                _ComparisonValue = value
            End Set
        End Property

        Sub New(captionText As String,
            comparisonText As String
        )
            Caption = captionText
            ComparisonValue = comparisonText
        End Sub

        ''' <summary>
        ''' A blank name never hides a series, so series without an entity, case or model name pass
        ''' every filter; otherwise the series is hidden unless the name equals ComparisonValue
        ''' exactly.
        ''' </summary>
        Protected Function IsFiltered(text As String) As Boolean
            If String.IsNullOrWhiteSpace(text) Then
                Return False
            Else
                Return text <> ComparisonValue
            End If
        End Function

    End Class

    Private Class NullFilter
        Inherits SeriesFilter

        Sub New()
            MyBase.New("(All)", String.Empty)
        End Sub

        Overrides Function IsFiltered(info As LegendSeries) As Boolean
            Return False
        End Function

    End Class

    Private Class EntityFilter
        Inherits SeriesFilter

        Sub New(text As String)
            MyBase.New(text, text)
        End Sub

        Overrides Function IsFiltered(info As LegendSeries) As Boolean
            Return MyBase.IsFiltered(info.EntityName)
        End Function

    End Class

    Private Class ForecastFilter
        Inherits SeriesFilter

        Sub New(text As String)
            MyBase.New(text, text)
        End Sub

        Overrides Function IsFiltered(info As LegendSeries) As Boolean
            Return MyBase.IsFiltered(info.CaseName)
        End Function

    End Class

    Private Class ModelFilter
        Inherits SeriesFilter

        Sub New(text As String)
            MyBase.New(text, text)
        End Sub

        Overrides Function IsFiltered(info As LegendSeries) As Boolean
            Return MyBase.IsFiltered(info.ModelName)
        End Function

    End Class

    ''' <summary>
    ''' Matches both names at once by comparing joined "entity - case" text built the same way for
    ''' the filter and for each series, so entity "A" with case "Base" matches only a series with
    ''' exactly those names.
    ''' </summary>
    Private Class EntityForecastFilter
        Inherits SeriesFilter

        Sub New(entityName As String, forecastName As String)
            MyBase.New(entityName & " - " & forecastName,
                       entityName & " - " & forecastName)
        End Sub

        Overrides Function IsFiltered(info As LegendSeries) As Boolean
            Return MyBase.IsFiltered(info.EntityName & " - " & info.CaseName)
        End Function

    End Class
End Class
End Namespace
