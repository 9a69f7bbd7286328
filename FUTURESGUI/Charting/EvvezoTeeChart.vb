' Extends the TeeChart chart control with a custom grid legend, an Unzoom button, an optional
' legend scrollbar and a lazily created second right axis. Callers fill ListOfLegendSeries with
' LegendSeries entries and then call InitializeLegend. InitializeLegend gives each entry a 1-based
' RowIndex (one row per PropertyName) and a ColumnIndex (one column per entity, case and model
' combination), and PruneUnusedColumns then removes empty columns. EnableCustomLegend creates or
' re-initializes m_Legend from the resulting captions, and DisableUnusedCells disables the cells
' that no shown series fills. Visibility changes made in m_Legend are raised again as
' SeriesVisibilityChangedFrom2DLegend, and Dispose releases the scrollbar, the legend entries and
' the legend before the base chart.
Option Strict Off
Imports Steema.TeeChart
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart.Tools
Imports VB = Microsoft.VisualBasic
Namespace Charting
Public Class EvvezoTeeChart
    Inherits TChart

    ''' <summary>
    ''' Stays Nothing until EnableCustomLegend is first called with non-empty lists, so members that
    ''' use it check for Nothing and otherwise fall back to the built-in Legend.
    ''' </summary>
    Private WithEvents m_Legend As TeeChartLegend
    Friend WithEvents UnzoomButton As System.Windows.Forms.Button

    Public Event SeriesVisibilityChangedFrom2DLegend(ByVal seriesChanged As Series)

    Private Sub m_Legend_SeriesVisibilityChanged(ByVal seriesChanged As Series) Handles m_Legend.SeriesVisibilityChanged
        ' Errors thrown by handlers of the re-raised event are reported through
        ' Utilities.ErrorsFromGUI with False, so they do not propagate back into the legend's
        ' event.
        Try
            RaiseEvent SeriesVisibilityChangedFrom2DLegend(seriesChanged)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Friend Sub SetLegendVisibility(ByVal IsVisible As Boolean)
        ' When the custom legend exists, it takes the requested flag and the built-in legend is
        ' always hidden, so the two legends never show together.
        If Not m_Legend Is Nothing Then
            m_Legend.Visible = IsVisible
            Legend.Visible = False
        ElseIf Not Legend Is Nothing Then
            Legend.Visible = IsVisible
        End If
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' MyBase.Dispose runs in Finally, so the base chart is disposed even if disposing the
        ' scrollbar, an entry or the legend throws.
        Try
            If Not m_LegendScrollbar Is Nothing Then
                m_LegendScrollbar.Dispose()
                m_LegendScrollbar = Nothing
            End If
            If Not ListOfLegendSeries Is Nothing Then
                ' ToArray gives a snapshot to loop over, so the loop stays valid even if disposing
                ' an entry changes ListOfLegendSeries.
                For Each legendEntry As LegendSeries In ListOfLegendSeries.ToArray()
                    legendEntry.Dispose()
                Next
                ListOfLegendSeries.Clear()
                ListOfLegendSeries = Nothing
            End If
            If Not m_Legend Is Nothing Then
                m_Legend.Dispose()
                m_Legend = Nothing
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Holds one LegendSeries per chart series shown in the custom legend. It is set to Nothing by
    ''' Dispose and ResetListOfLegendSeries, and InitializeLegend recreates it when it finds
    ''' Nothing.
    ''' </summary>
    Friend ListOfLegendSeries As New List(Of LegendSeries)

    ''' <summary>
    ''' Compares by reference (Is) and returns the first entry that wraps ChartSeries, or Nothing
    ''' when no entry does.
    ''' </summary>
    Friend Function GetLegendSeriesFromTeeChartSeries(ByVal ChartSeries As Steema.TeeChart.Styles.Series) As LegendSeries

        Dim LegendSeriesObject As LegendSeries = Nothing
        For Each legendEntry As LegendSeries In ListOfLegendSeries
            If ChartSeries Is legendEntry.ChartSeries Then
                LegendSeriesObject = legendEntry
                Exit For
            End If
        Next
        Return LegendSeriesObject
    End Function

    Public Sub EnableCustomLegend(ByVal rowLabels As System.Collections.Generic.IList(Of String), ByVal columnLabels As System.Collections.Generic.IList(Of String), ByVal rowColors As System.Collections.Generic.IList(Of System.Drawing.Color), ByVal columnImages As System.Collections.Generic.IList(Of System.Drawing.Image))
        ' If any list is Nothing or empty, it returns without touching an existing m_Legend, which
        ' keeps its previous content. Otherwise the legend is created once and re-initialized on
        ' every call.
        If (rowLabels Is Nothing OrElse rowLabels.Count = 0 OrElse columnLabels Is Nothing OrElse columnLabels.Count = 0 OrElse rowColors Is Nothing OrElse rowColors.Count = 0 OrElse columnImages Is Nothing OrElse columnImages.Count = 0) Then
            Return
        End If
        If (m_Legend Is Nothing) Then
            m_Legend = New TeeChartLegend
        End If
        m_Legend.Initialize(Me, rowLabels, columnLabels, rowColors, columnImages)
    End Sub

    ''' <summary>
    ''' A value set before m_Legend exists is dropped rather than stored for later.
    ''' </summary>
    Public WriteOnly Property UpdateLegendHighlightsWhenMouseHovers() As Boolean
        Set(ByVal value As Boolean)
            If Not m_Legend Is Nothing Then
                m_Legend.UpdateHighlightsWhenMouseHovers = value
            End If
        End Set
    End Property


    Dim m_SecondRightAxis As Axis

    ''' <summary>
    ''' The first read creates a custom axis and adds it to Axes.Custom, and later reads return the
    ''' same instance. Both its title and its labels copy the right axis's title font, and the title
    ''' is rotated 270 degrees.
    ''' </summary>
    Public ReadOnly Property SecondRightAxis() As Axis
        Get
            If m_SecondRightAxis Is Nothing Then
                m_SecondRightAxis = New Axis(False, True, Chart)
                Axes.Custom.Add(m_SecondRightAxis)
                m_SecondRightAxis.RelativePosition = 15
                m_SecondRightAxis.Grid.Visible = False
                m_SecondRightAxis.Title.Font = Axes.Right.Title.Font
                m_SecondRightAxis.Labels.Font = Axes.Right.Title.Font
                m_SecondRightAxis.Title.Angle = 270
            End If
            Return m_SecondRightAxis
        End Get
    End Property

    ''' <summary>
    ''' Overloads hides the base Refresh, so a call made through a TChart-typed reference redraws
    ''' the chart but skips the custom legend refresh.
    ''' </summary>
    Public Overloads Sub Refresh()
        MyBase.Refresh()

        If Not m_Legend Is Nothing Then
            m_Legend.Refresh()
        End If
    End Sub


    Public Sub EnsureLegendVisible()

        ' Does nothing when no custom legend has been created.
        If Not m_Legend Is Nothing Then
            Legend.Visible = False 'This will clear the visibility flag
            m_Legend.Visible = True
        End If
    End Sub

    Public Sub SyncVisibility()
        If Not m_Legend Is Nothing Then
            m_Legend.SyncVisibility()
        End If
    End Sub

    Public Sub New()

        'Make sure axes are black to avoid a Tee Chart bug. where legend symbols had grey borders.
        'Also this bug causes the axes to be grey which is an undersired effect
        Header.Font.Brush.Color = System.Drawing.Color.Black
        For index As Integer = 0 To Axes.Count - 1
            Dim chartAxis As Axis = Axes.Item(index)
            chartAxis.Labels.Font.Brush.Color = System.Drawing.Color.Black
            chartAxis.AxisPen.Visible = True
            chartAxis.AxisPen.Color = System.Drawing.Color.Black
            chartAxis.AxisPen.Width = 1
        Next

        ' The bottom axis shows a grid and the right axis does not; the left axis label size is
        ' allowed to vary.
        Axes.Bottom.Grid.Visible = True
        Axes.Right.Grid.Visible = False

        Axes.Left.FixedLabelSize = False

        Graphics3D.BufferStyle = Steema.TeeChart.Drawing.BufferStyle.DoubleBuffer

        ' The button sits at the top-left corner as a child control, and its Click is handled by
        ' UnzoomButton_Click through WithEvents.
        UnzoomButton = New System.Windows.Forms.Button
        With UnzoomButton
            .Location = New System.Drawing.Point(4, 4)
            .Size = New System.Drawing.Size(72, 25)
            .Text = "Unzoom"
        End With
        Controls.Add(UnzoomButton)
    End Sub

    Dim m_LegendScrollbar As LegendScrollBar

    ''' <summary>
    ''' Enabled means a scrollbar object exists. Enabling it a second time keeps the first
    ''' scrollbar, and disabling disposes it. It is drawn only when needed, with no brush, pen or
    ''' bevel, so only the ControlDark arrows and thumb show.
    ''' </summary>
    Public Property LegendScrollBarEnabled() As Boolean
        Get
            Return Not m_LegendScrollbar Is Nothing
        End Get
        Set
            If Value Then
                If m_LegendScrollbar Is Nothing Then
                    m_LegendScrollbar = New LegendScrollBar(Chart)
                    With m_LegendScrollbar
                        .Active = True
                        .DrawStyle = ScrollBarDrawStyle.WhenNeeded
                        .Brush.Visible = False
                        .Pen.Visible = False
                        .Bevel.Width = 0
                        .ArrowBrush.Color = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlDark)
                        .ThumbBrush.Color = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlDark)
                    End With
                End If
            Else
                If Not m_LegendScrollbar Is Nothing Then
                    m_LegendScrollbar.Dispose()
                    m_LegendScrollbar = Nothing
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True, so the Unzoom button also resets the axes unless a caller turns this off.
    ''' </summary>
    Dim m_UnzoomSetsAxesToAuto As Boolean = True
    Public Property UnzoomButtonSetsAxesToAuto() As Boolean
        Get
            Return m_UnzoomSetsAxesToAuto
        End Get
        Set(ByVal value As Boolean)
            m_UnzoomSetsAxesToAuto = value
        End Set
    End Property

    Private Sub UnzoomButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UnzoomButton.Click
        Try
            ' The zoom is undone first; then, if the option is on, the left, bottom and right axes
            ' are made automatic. Custom axes such as SecondRightAxis are not reset. Errors are
            ' reported with True.
            Zoom.Undo()
            If UnzoomButtonSetsAxesToAuto Then
                'we don't want to use "axes.fill" as that also adjusts the end to the end of available data not just the visible 
                Axes.Left.Automatic = True
                Axes.Bottom.Automatic = True
                Axes.Right.Automatic = True
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The old entries are disposed and a new empty list replaces the old one, so code holding the
    ''' old list reference no longer sees entries added later.
    ''' </summary>
    Public Sub ResetListOfLegendSeries()
        If Not ListOfLegendSeries Is Nothing Then
            For Each legendEntry As LegendSeries In ListOfLegendSeries.ToArray()
                legendEntry.Dispose()
            Next
            ListOfLegendSeries.Clear()
            ListOfLegendSeries = Nothing
        End If
        ListOfLegendSeries = New List(Of LegendSeries)
    End Sub

    Friend Function ClearAllSeries() As List(Of String)
        Dim VisibleSeriesList As List(Of String) = New List(Of String)
        For Each chartSeries As Series In Series
            ' Collects the titles of series whose legend entry is visible while the series itself
            ' is hidden, and returns them once all series are gone.
            If chartSeries.Legend.Visible AndAlso Not chartSeries.Visible Then
                VisibleSeriesList.Add(chartSeries.Title)
            End If
        Next
        ' Runs from the last index down, so index I - 1 stays valid if disposing a series removes
        ' it from the collection.
        For I As Integer = Series.Count To 1 Step -1
            Series.Item(I - 1).Dispose()
        Next
        ResetListOfLegendSeries()
        Return VisibleSeriesList
    End Function


    ''' <summary>
    ''' Rows are the distinct PropertyName values in first-seen order. Each row's color comes from
    ''' the first series with that property. The choice of column captions depends on how many
    ''' models, entities and cases occur. Example: A is (E1, Base, M) and B is (E2, Base, M). That
    ''' is one model, two entities and one case, so the captions are E1 and E2, with A in column 1
    ''' and B in column 2.
    ''' </summary>
    Public Sub InitializeLegend(Optional ByVal sortColumnHeaders As Boolean = True)
        Dim columnColors As New List(Of Color)
        Dim columnModels As New List(Of String)

        Dim columnEntities As New List(Of String)
        Dim columnCases As New List(Of String)
        Dim columnProperties As New List(Of String)

        ' The list is Nothing after Dispose or after an interrupted reset, so it is recreated
        ' before the loop.
        If ListOfLegendSeries Is Nothing Then ResetListOfLegendSeries()

        For Each EvvezoSeries As LegendSeries In ListOfLegendSeries
            ' Filtered entries add no rows or names and keep their previous RowIndex.
            If EvvezoSeries.IsFiltered Then Continue For

            If Not columnModels.Contains(EvvezoSeries.PropertyName) Then
                columnModels.Add(EvvezoSeries.PropertyName)
                columnColors.Add(EvvezoSeries.ChartSeries.Color)
                ' RowIndex is 1-based: the first property seen becomes row 1.
                EvvezoSeries.RowIndex = columnModels.Count
            Else
                EvvezoSeries.RowIndex = columnModels.FindIndex(Function(s) s = EvvezoSeries.PropertyName) + 1
            End If


            If Not columnEntities.Contains(EvvezoSeries.EntityName) Then
                columnEntities.Add(EvvezoSeries.EntityName)
            End If

            If Not columnCases.Contains(EvvezoSeries.CaseName) Then
                columnCases.Add(EvvezoSeries.CaseName)
            End If

            If Not columnProperties.Contains(EvvezoSeries.ModelName) Then
                columnProperties.Add(EvvezoSeries.ModelName)
            End If
        Next

        ' Sorting changes only the column order; row order stays first-seen because columnModels
        ' is never sorted.
        If (sortColumnHeaders) Then
            columnEntities.Sort()
            columnCases.Sort()
            columnProperties.Sort()
        End If

        Dim columnCaptions As New List(Of String)

        If columnProperties.Count = 1 Then
            'If there is only one model defined, then do not clutter legend with this redundant information.

            If columnEntities.Count = 1 Then
                'If there is only one model defined and only one entity, below code is better suited than the generic case below
                'Also not that in this senario, we cannot assume that EvvezoSeries.CaseName exists and is positive (can be a scalar). 

                'If there is only one model definition, then do not clutter legend with this redundant information
                columnCaptions = columnCases

                'column = case
                For Each EvvezoSeries As LegendSeries In ListOfLegendSeries
                    ' FindIndex returns -1 for no match, which gives ColumnIndex 0. This can
                    ' happen for a filtered entry whose case was not collected.
                    EvvezoSeries.ColumnIndex = columnCaptions.FindIndex(Function(s) s = EvvezoSeries.CaseName) + 1
                Next

            ElseIf columnCases.Count = 1 Then
                'If there is only one model definition, then do not clutter legend with this redundant information
                For Each entityName As String In columnEntities
                    columnCaptions.Add(entityName)
                Next

                'column = entity
                For Each pEvvezoSeries As LegendSeries In ListOfLegendSeries
                    pEvvezoSeries.ColumnIndex = columnCaptions.FindIndex(Function(s) s = pEvvezoSeries.EntityName) + 1
                Next


            Else
                'one model but multiple entities (and multiple cases?)
                For Each EntityName As String In columnEntities
                    For Each CaseName As String In columnCases
                        ' Builds the full cross product. Entities E1 and E2 with cases Base and
                        ' High give "E1 : Base", "E1 : High", "E2 : Base" and "E2 : High" even if
                        ' some pairs have no series; PruneUnusedColumns later drops those.
                        columnCaptions.Add(Concat(EntityName, CaseName))
                    Next
                Next
                For Each pEvvezoSeries As LegendSeries In ListOfLegendSeries
                    pEvvezoSeries.ColumnIndex = columnCaptions.FindIndex(Function(s) s = Concat(pEvvezoSeries.EntityName, pEvvezoSeries.CaseName)) + 1
                Next
            End If
        Else
            'here we must have multiple models or properties 

            If columnEntities.Count = 1 Then
                'multiple models but only one entity
                For Each ModelName As String In columnProperties
                    For Each CaseName As String In columnCases
                        ' The caption order here is case then model, for example "Base : M1".
                        columnCaptions.Add(Concat(CaseName, ModelName))
                    Next
                Next
                For Each EvvezoSeries As LegendSeries In ListOfLegendSeries
                    EvvezoSeries.ColumnIndex = columnCaptions.FindIndex(Function(s) s = Concat(EvvezoSeries.CaseName, EvvezoSeries.ModelName)) + 1
                Next

            Else
                'multiple models and multiple entities (and multiple cases?)
                For Each EntityName As String In columnEntities
                    For Each ModelName As String In columnProperties
                        For Each CaseName As String In columnCases
                            ' Nested Concat skips blank parts, so the caption is "E1 : Base : M1",
                            ' or "E1 : M1" when the case is blank.
                            columnCaptions.Add(Concat(EntityName, CaseName, ModelName))
                        Next
                    Next
                Next
                For Each EvvezoSeries As LegendSeries In ListOfLegendSeries
                    EvvezoSeries.ColumnIndex = columnCaptions.FindIndex(Function(s) s = Concat(EvvezoSeries.EntityName, EvvezoSeries.CaseName, EvvezoSeries.ModelName)) + 1
                Next
            End If

        End If
        'while there is no longer any currently visible series which displays this value, remove it by using <PruneUnusedColumns>
        PruneUnusedColumns(columnCaptions)

        ' A SortedList keyed by ColumnIndex yields Values in column order. The first non-filtered
        ' entry in each column supplies that column's gray image.
        Dim defined As New SortedList(Of Integer, Image)
        For Each curve As LegendSeries In ListOfLegendSeries
            If Not curve.IsFiltered AndAlso Not defined.ContainsKey(curve.ColumnIndex) Then
                defined.Add(curve.ColumnIndex, curve.GrayImage)
            End If
        Next

        ' Rows come from property names and colors; columns come from the pruned captions and the
        ' images.
        EnableCustomLegend(columnModels, columnCaptions, columnColors, defined.Values)

        If Not m_Legend Is Nothing Then
            ' EnableCustomLegend may have returned early and left m_Legend Nothing, which
            ' DisableUnusedCells cannot handle.
            DisableUnusedCells()
        End If

    End Sub

    Private Sub DisableUnusedCells()

        ' VB upper bounds are inclusive, so the array can be indexed from 1 to RowCount and 1 to
        ' ColumnCount. Row and column 0 are never copied to the legend. A non-filtered entry whose
        ' RowIndex or ColumnIndex is beyond these counts makes the fill loop throw.
        Dim CellIsFilled(m_Legend.RowCount, m_Legend.ColumnCount) As Boolean

        For R As Integer = 0 To m_Legend.RowCount
            For c As Integer = 0 To m_Legend.ColumnCount
                CellIsFilled(R, c) = False
            Next
        Next
        For Each curve As LegendSeries In ListOfLegendSeries
            If Not curve.IsFiltered Then
                CellIsFilled(curve.RowIndex, curve.ColumnIndex) = True
            End If
        Next

        ' Every cell that no non-filtered entry occupies is disabled, and every occupied cell is
        ' enabled.
        For R As Integer = 1 To m_Legend.RowCount
            For c As Integer = 1 To m_Legend.ColumnCount
                m_Legend.CellEnabled(R, c) = CellIsFilled(R, c)
            Next
        Next

    End Sub

    ''' <summary>
    ''' For each column defined prune unsued columns.
    ''' When there is only one model defined prune the column heading
    ''' corresponding to unused case-entity combitations while renumbering
    ''' the column indexes.
    ''' e.g. if all entities exist only in case=base, then remove columns 
    ''' case2:entity etc.
    ''' The input parameter columnCaptions will be identical to the set of column
    ''' indexes held in the LegendSeries object.
    ''' </summary>
    ''' <param name="columnCaptions"></param>
    ''' <remarks></remarks>
    Private Sub PruneUnusedColumns(ByVal columnCaptions As List(Of String))
        Dim uniqueCurves As New List(Of LegendSeries)
        Dim uniqueModels As New List(Of String)
        For Each legendEntry As LegendSeries In ListOfLegendSeries

            If legendEntry.IsFiltered Then Continue For

            uniqueCurves.Add(legendEntry)
            ' Entries with a blank entity or case still count as curves for pruning but add no
            ' model to uniqueModels.
            If String.IsNullOrWhiteSpace(legendEntry.EntityName) OrElse String.IsNullOrWhiteSpace(legendEntry.CaseName) Then
                'this applies for a chart created by simple mehtods like "cht.Seriesl.Add(x,y)"
            ElseIf Not uniqueModels.Contains(legendEntry.ModelName) Then
                uniqueModels.Add(legendEntry.ModelName)
            End If
        Next

        If uniqueCurves.Count = 0 Then Return

        ' With exactly one real model, its " : model" suffix is stripped, so "E1 : Base : M1"
        ' becomes "E1 : Base". The column indexes are unaffected.
        If uniqueModels.Count = 1 Then
            Dim CommonIndex As String = " : " & uniqueModels.Item(0)
            For I As Integer = 0 To columnCaptions.Count - 1
                columnCaptions(I) = columnCaptions(I).Replace(CommonIndex, String.Empty)
            Next
        End If

        Dim columnIndex As Integer = 0
        ' The index advances only when a column is kept; a removal re-checks the same position.
        ' Example: captions [A, B, C] with curves in columns 1 and 3. B is removed, the curve in
        ' column 3 becomes 2, and position 1 is then checked again and holds C. Only non-filtered
        ' entries are renumbered.
        Do While columnIndex < columnCaptions.Count
            'Is this column used by any curve in the currently visible set?
            If uniqueCurves.Any(Function(curve) curve.ColumnIndex = columnIndex + 1) Then
                columnIndex += 1
                Continue Do
            End If

            columnCaptions.RemoveAt(columnIndex)
            For Each curve As LegendSeries In uniqueCurves
                If curve.ColumnIndex > columnIndex Then
                    curve.ColumnIndex -= 1
                End If
            Next

        Loop
    End Sub

    ''' <summary>
    ''' Nothing or whitespace-only parts are dropped, and " : " is inserted only when both parts
    ''' remain. For example, ("E1", " ") gives "E1". Non-blank parts are returned untrimmed.
    ''' </summary>
    Private Shared Function Concat(ByVal strA As String, ByVal strB As String) As String
        If strA Is Nothing OrElse strA.Trim().Length = 0 Then
            If strB Is Nothing OrElse strB.Trim().Length = 0 Then
                Return String.Empty
            Else
                Return strB
            End If
        Else
            If strB Is Nothing OrElse strB.Trim().Length = 0 Then
                Return strA
            Else
                Return strA + " : " + strB
            End If
        End If
    End Function

    Private Shared Function Concat(ByVal strA As String, ByVal strB As String, ByVal strC As String) As String
        Return Concat(Concat(strA, strB), strC)
    End Function

    Public Sub SetSubHeaderLocation()
        ' Acts only when the control has a parent and the built-in legend is in use. Me.Refresh
        ' runs first so the legend bounds are current before they are read, and the sub-header is
        ' placed 6 pixels below the legend.
        If Not Parent Is Nothing Then
            If m_Legend Is Nothing Then
                Me.Refresh()
                SubHeader.Top = Legend.Top + Legend.Height + 6
                SubHeader.Left = Legend.Left

                ' A left position of zero or less is taken to mean the legend is hidden, so the
                ' sub-header goes to a fixed offset from the parent's bottom-right corner.
                ' Otherwise its left edge is clamped so a 140-pixel-wide sub-header stays inside
                ' the parent.
                If SubHeader.Left <= 0 Then
                    ' If the legend is not visible
                    SubHeader.Left = Parent.Width - 160
                    SubHeader.Top = Parent.Height - 140
                Else
                    Dim SubHeadderWidth As Integer = 140
                    ' Make sure subheadder doesn't go off screen
                    If SubHeader.Left + SubHeadderWidth >= Parent.Width Then
                        SubHeader.Left = Parent.Width - SubHeadderWidth
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub ShowChartEditorModal()
        ' The editor is disposed by Using when it closes. Afterwards, visibility is synced and the
        ' custom legend is rebuilt with sorted headers, since edits made in the editor can change
        ' the series.
        Using chartEditor As New Editor(Me)
            chartEditor.Title = "Edit FUTURES Chart Properties"
            chartEditor.ShowModal(Me)
        End Using
        SyncVisibility()
        InitializeLegend()
    End Sub
End Class
End Namespace
