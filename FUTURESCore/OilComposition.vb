''' <summary>
''' Stores surface oil density per calculation step in metric units. OilDensityAtSurface_API
''' converts to and from field units on every access, while OilDensityAtSurface_Metric reads and
''' writes the stored value directly. Initialise must size the array before steps above 0 are used.
''' </summary>
Public Class OilComposition
    Inherits HCComposition

    Private m_OilDensityAtSurface_Metric(0) As Double
    Default Public Property OilDensityAtSurface_API(ByVal TimeStepIndex As Integer) As Double
        Get
            Dim OilDensityAtSurface_Metric = m_OilDensityAtSurface_Metric(TimeStepIndex)
            Dim theResult = ConversionUtilities.ConvertUnit(OilDensityAtSurface_Metric, PhysicalQuantityList.ftOilDensity, UnitsSystem.ftMetric, UnitsSystem.ftField)
            ' Values within 1e-10 of zero, or above 200 after conversion, are reported as 0.
            If Math.Abs(theResult) < 0.0000000001 Then theResult = 0
            If theResult > 200 Then theResult = 0
            Return theResult
        End Get
        Set(ByVal Value As Double)
            m_OilDensityAtSurface_Metric(TimeStepIndex) = ConversionUtilities.ConvertUnit(Value, PhysicalQuantityList.ftOilDensity, UnitsSystem.ftField, UnitsSystem.ftMetric)
        End Set
    End Property

    Public Property OilDensityAtSurface_Metric(ByVal TimeStepIndex As Integer) As Double
        Get
            Return m_OilDensityAtSurface_Metric(TimeStepIndex)
        End Get
        Set(ByVal Value As Double)
            m_OilDensityAtSurface_Metric(TimeStepIndex) = Value
        End Set
    End Property

    Friend Sub Initialise()
        ' Preserve keeps the step 0 value set by the constructor while the array grows to
        ' NumberOfCalcSteps + 1 slots.
        ReDim Preserve m_OilDensityAtSurface_Metric(Me.NumberOfCalcSteps)
    End Sub

    Public Sub New(Parent_Entity As Entity)
        MyBase.New(Parent_Entity)
        ' The default goes through the API setter, so step 0 stores the metric equivalent of 30.
        Me.OilDensityAtSurface_API(0) = 30
    End Sub
End Class
