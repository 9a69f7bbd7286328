' Represents one chart series that a legend filter can hide. Creating it registers it in the
' parent chart's ListOfLegendSeries, and setting IsFiltered adds or removes ChartSeries, plus any
' annotation points, from that chart's series collection. SetNames fills in the entity, case and
' model names that LegendFilter groups series by. Dispose releases the series objects this class
' holds but leaves the parent chart alone.
Imports FUTURES.Core
Imports Steema.TeeChart.Styles
Imports Steema.TeeChart.Drawing

Namespace Charting
Friend Class LegendSeries
    Implements IDisposable

    Private m_SourceFlowPressureRelation As DatabaseFlowPressureRelation
    Friend ParentTeeChart As EvvezoTeeChart
    ''' <summary>
    ''' SetUpAnnotationPoints reads this series' color and, when it is a FastLine, its pen width.
    ''' </summary>
    Friend ChartSeries As New Series
    Private m_AnnotationPoints As Points

    Friend ReadOnly Property AnnotationPoints As Points
        Get
            Return m_AnnotationPoints
        End Get
    End Property
    ''' <summary>
    ''' Creates the points only once; color and pen width are copied from ChartSeries at that
    ''' moment, so later changes to the series color are not carried over. The points join the chart
    ''' only when ApplyFilteringToChart next runs, which happens when IsFiltered changes value.
    ''' </summary>
    Friend Sub SetUpAnnotationPoints()
        If m_AnnotationPoints Is Nothing Then
            m_AnnotationPoints = New Points
            With m_AnnotationPoints
                .Pointer.Style = PointerStyles.DiagCross
                .Pointer.VertSize = 8
                .Pointer.HorizSize = 8
                .Pointer.Pen.Color = ChartSeries.Color
                If TypeOf ChartSeries Is FastLine Then
                    .Pointer.Pen.Width = DirectCast(ChartSeries, FastLine).LinePen.Width
                Else
                    .Pointer.Pen.Width = 2
                End If
                .Pointer.Brush.Color = ChartSeries.Color
                .Marks.Visible = False
                .Legend.Visible = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Starts True so a new series stays off the chart until a filter clears it.
    ''' </summary>
    Private m_IsFiltered As Boolean = True

    Public Property RowIndex As Integer
    Public Property ColumnIndex As Integer

    Private m_PropertyName As String

    Public Property PropertyName As String
        Get
            Return m_PropertyName
        End Get
        Set(value As String)
            m_PropertyName = value
        End Set
    End Property

    Public Property ColumnName As String
        Get
            Return m_ColumnName
        End Get
        Set(value As String)
            m_ColumnName = value
        End Set
    End Property

    ''' <summary>
    ''' Names stay blank until one of these overloads runs, and blank names pass every LegendFilter
    ''' filter.
    ''' </summary>
    Public Sub SetNames(
            seriesEntityName As String,
            seriesModelName As String,
            seriesCaseName As String
        )
        m_EntityName = seriesEntityName
        m_ModelName = seriesModelName
        m_CaseName = seriesCaseName
    End Sub
    ''' <summary>
    ''' Leaves the names unchanged when the profile or its run is missing.
    ''' </summary>
    Public Sub SetNames(sourceProdProfile As DatabaseProductionProfile)
        If sourceProdProfile Is Nothing Then Exit Sub
        Dim ThisRun As DatabaseRun = sourceProdProfile.ParentRun

        If ThisRun Is Nothing Then Exit Sub
        m_EntityName = sourceProdProfile.EntityName
        With ThisRun
            ' A forecast run is labelled by its case name, and any other run by its own name.
            If .RunType = DatabaseRun.RunTypes.Forecast Then
                m_CaseName = .CaseName
            Else
                m_CaseName = .Name
            End If
        End With
        ' A forecast's model is its parent run's name; a run that is not a forecast, or a forecast
        ' without a parent, is its own model, so a non-forecast run named X gives case X and model
        ' X.
        With ThisRun
            If .RunType = DatabaseRun.RunTypes.Forecast AndAlso
                Not .ParentRun Is Nothing Then
                m_ModelName = .ParentRun.Name
            Else
                m_ModelName = .Name
            End If
        End With
    End Sub

    Public Property SourceFlowPressureRelation As DatabaseFlowPressureRelation
        Get
            Return m_SourceFlowPressureRelation
        End Get
        Set(value As DatabaseFlowPressureRelation)
            m_SourceFlowPressureRelation = value
        End Set
    End Property

    Private m_EntityName As String

    Public ReadOnly Property EntityName As String
        Get
            Return m_EntityName
        End Get
    End Property

    Private m_CaseName As String

    Public ReadOnly Property CaseName As String
        Get
            Return m_CaseName
        End Get
    End Property

    Private m_ModelName As String

    Public ReadOnly Property ModelName As String
        Get
            Return m_ModelName
        End Get
    End Property

    Private m_ColumnName As String

    Private _UseStairs As Boolean

    Public Property UseStairs As Boolean
        Get
            Return _UseStairs
        End Get
        Set(value As Boolean)
            _UseStairs = value
        End Set
    End Property

    Public Property IsFiltered As Boolean
        Get
            Return m_IsFiltered
        End Get
        Set(value As Boolean)
            ' Only a change of value touches the chart, so setting the same value twice does not
            ' add the series twice.
            If m_IsFiltered <> value Then
                m_IsFiltered = value
                ApplyFilteringToChart()
            End If
        End Set
    End Property

    Public Sub New(Parent_Chart As EvvezoTeeChart)

        ParentTeeChart = Parent_Chart
        ParentTeeChart.ListOfLegendSeries.Add(Me)
        ' -1 marks indices that have not been assigned yet.
        RowIndex = -1
        ColumnIndex = -1

        ' With IsFiltered still at its initial True, this removes the series from any chart it is
        ' already on and otherwise leaves it off.
        ApplyFilteringToChart()

    End Sub
    ''' <summary>
    ''' Keeps chart membership in step with IsFiltered: a filtered series is removed and its Chart
    ''' cleared, while an unfiltered one is added to the parent chart only if it is not already on a
    ''' chart. Annotation points follow the same rule when they exist.
    ''' </summary>
    Private Sub ApplyFilteringToChart()
        If IsFiltered Then
            If ChartSeries.Chart IsNot Nothing Then
                ChartSeries.Chart.Series.Remove(ChartSeries)
                ChartSeries.Chart = Nothing
            End If
        ElseIf ChartSeries.Chart Is Nothing Then
            ParentTeeChart.Chart.Series.Add(ChartSeries)
        End If
        If Not AnnotationPoints Is Nothing Then
            If IsFiltered Then
                If AnnotationPoints.Chart IsNot Nothing Then
                    AnnotationPoints.Chart.Series.Remove(m_AnnotationPoints)
                    m_AnnotationPoints.Chart = Nothing
                End If
            ElseIf m_AnnotationPoints.Chart Is Nothing Then
                ParentTeeChart.Chart.Series.Add(m_AnnotationPoints)
            End If
        End If
    End Sub

    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The cleanup runs once; later calls only set the flag again.
        If Not Me.disposedValue Then
            If disposing Then
                ' Dispose managed state (managed objects) here 
                If ChartSeries IsNot Nothing Then
                    ChartSeries.Dispose()
                    ChartSeries = Nothing
                End If
                If m_AnnotationPoints IsNot Nothing Then
                    m_AnnotationPoints.Dispose()
                    m_AnnotationPoints = Nothing
                End If
                ParentTeeChart = Nothing
                ' end. Do not dispose of ParentTeeChart as that is not owned by LegendSeries
            End If
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub

    Friend ReadOnly Property GrayImage As Image
        Get
            Return ChartSeries.GetImage(True, 16)
        End Get
    End Property

    Friend ReadOnly Property ColoredImage As Image
        Get
            Return ChartSeries.GetImage(False, 16)
        End Get
    End Property

End Class
End Namespace
