''' <summary>
''' Holds the pressure and rate curves for one date point, flow type and calculation type within a
''' DatabaseFlowPressureRelation, and provides labels and unit conversion for charting. The curves
''' are stored once through SetDataArrays in field units. Each accessor either returns the stored
''' array directly or, when metric is requested, returns a scaled copy built by
''' ConvertArrayToMetric. ShowBoundaryPressure combines an application setting with the flow and
''' calculation type to decide whether the boundary curve should be drawn. ChartSubString and
''' BoundarySubString build the label fragments for those curves.
''' </summary>
Public Class FPRDataArray

    Public Sub New(parentDBFPR As DatabaseFlowPressureRelation, datePoint As Date, flowType As FprFlowType, calculationType As String)
        m_DatePoint = datePoint
        m_CalcType = calculationType
        m_FlowType = flowType
        m_parentDBFPR = parentDBFPR
    End Sub

    Private m_DatePoint As Date
    Private m_CalcType As String
    Private m_FlowType As FprFlowType
    Private m_parentDBFPR As DatabaseFlowPressureRelation

    ''' <summary>
    ''' Stored in the units returned when useMetric is False. Each array stays Nothing until
    ''' SetDataArrays is called.
    ''' </summary>
    Private m_JunctionPressures() As Double
    Private m_BoundaryPressures() As Double
    Private m_OilPerOpDays() As Double
    Private m_TotalGasPerOpDays() As Double
    Private m_WaterPerOpDays() As Double
    Private m_LiftGasPerOpDays() As Double
    Private m_InjWaterPerOpDays() As Double
    Private m_InjGasPerOpDays() As Double

    Public ReadOnly Property ParentDatabaseFPR As DatabaseFlowPressureRelation
        Get
            Return m_parentDBFPR
        End Get
    End Property
    Public ReadOnly Property DatePoint As Date
        Get
            Return m_DatePoint
        End Get
    End Property

    Public ReadOnly Property CalcType As String
        Get
            Return m_CalcType
        End Get
    End Property

    Public ReadOnly Property FlowType As FprFlowType
        Get
            Return m_FlowType
        End Get
    End Property

    Public ReadOnly Property ShowBoundaryPressure As Boolean
        Get
            Dim outBool As Boolean = False

            ' The global setting must be on first. Pipe curves then always qualify. Reservoir
            ' curves qualify unless the calculation type is "AfterShutIns" or "Linear". Every
            ' other flow type returns False.
            If FUTUREApplication.Instance.CoreSettings.FprChart_ShowThp Then
                If FlowType = FprFlowType.Pipe Then
                    outBool = True
                ElseIf FlowType = FprFlowType.Reservoir Then
                    If Not (CalcType = "AfterShutIns" Or CalcType = "Linear") Then
                        outBool = True
                    End If
                End If
            End If

            Return outBool

        End Get
    End Property


    ''' <summary>
    ''' Builds a label from a flow name and an optional suffix. For example, Pipe with "Linear"
    ''' gives "VLP-Linear", Reservoir with "AfterShutIns" gives "IPR-Choked", and any other flow
    ''' type uses its enum name plus "-" and the calculation type, except when the type is
    ''' "VfpTable".
    ''' </summary>
    Public ReadOnly Property ChartSubString As String
        Get
            Dim outCalcType As String
            Dim outFlowStr As String
            Select Case FlowType
                Case FprFlowType.Pipe
                    outFlowStr = "VLP"
                    If CalcType = "Linear" Then
                        outCalcType = "-Linear"
                    End If
                Case FprFlowType.Reservoir, FprFlowType.Reservoir
                    outFlowStr = "IPR"
                    If CalcType = "Linear" Then
                        outCalcType = "-Linear"
                    ElseIf CalcType = "AfterShutIns" Then
                        outCalcType = "-Choked"
                    End If
                Case Else
                    outFlowStr = FlowType.ToString()
                    If CalcType <> "VfpTable" Then
                        outCalcType = "-" & CalcType
                    End If
            End Select
            ' When no suffix branch ran, outCalcType is still Nothing, which VB concatenates as an
            ' empty string, so Pipe with "VfpTable" gives just "VLP".
            Return outFlowStr & outCalcType
        End Get
    End Property

    ''' <summary>
    ''' The boundary label depends only on the flow type: Pipe gives "_THP_", Reservoir gives
    ''' "_Reservoir_", and every other type gives "_Boundary_".
    ''' </summary>
    Public ReadOnly Property BoundarySubString As String
        Get
            Select Case FlowType
                Case FprFlowType.Pipe
                    Return "_THP_"
                Case FprFlowType.Reservoir
                    Return "_Reservoir_"
                Case Else
                    Return "_Boundary_"
            End Select
        End Get
    End Property

    Public Sub SetDataArrays(JunctionPressure() As Double, BoundaryPressure() As Double, OilPerOpDay() As Double _
                             , TotalGasPerOpDay() As Double, WaterPerOpDay() As Double, LiftGasPerOpDay() As Double _
                             , InjWaterPerOpDay() As Double, InjGasPerOpDay() As Double)
        ' Array references are stored as passed, so the caller and this object share the same
        ' arrays.
        m_JunctionPressures = JunctionPressure
        m_BoundaryPressures = BoundaryPressure
        m_OilPerOpDays = OilPerOpDay
        m_TotalGasPerOpDays = TotalGasPerOpDay
        m_WaterPerOpDays = WaterPerOpDay
        m_LiftGasPerOpDays = LiftGasPerOpDay
        m_InjWaterPerOpDays = InjWaterPerOpDay
        m_InjGasPerOpDays = InjGasPerOpDay
    End Sub

    Private Function ConvertArrayToMetric(arrayToConvert() As Double, conversionFactor As Double) As Double()
        Dim outArray() As Double
        If arrayToConvert Is Nothing Then
            outArray = Nothing
        Else
            ' GetUpperBound returns the last index, so ReDim keeps the same length. An empty input
            ' gives -1, which produces an empty array and skips the loop.
            Dim arraySize As Integer = arrayToConvert.GetUpperBound(0)
            ReDim outArray(arraySize)
            For index As Integer = 0 To arraySize
                outArray(index) = arrayToConvert(index) * conversionFactor
            Next
        End If
        Return outArray
    End Function

    Public Function JunctionPressures(useMetric As Boolean) As Double()
        If useMetric Then
            ' Metric results are new arrays. Imperial results are the stored arrays themselves, so
            ' changing them changes this object's data.
            Return ConvertArrayToMetric(m_JunctionPressures, ftPSItoBAR)
        Else
            Return m_JunctionPressures
        End If
    End Function

    Public Function BoundaryPressures(useMetric As Boolean) As Double()
        If useMetric Then
            Return ConvertArrayToMetric(m_BoundaryPressures, ftPSItoBAR)
        Else
            Return m_BoundaryPressures
        End If
    End Function

    Public Function LiftGasPerOpDays(useMetric As Boolean) As Double()
        If useMetric Then
            Return ConvertArrayToMetric(m_LiftGasPerOpDays, ftKSCFtoKM3)
        Else
            Return m_LiftGasPerOpDays
        End If
    End Function

    Public Function TotalGasPerOpDays(useMetric As Boolean) As Double()
        If useMetric Then
            Return ConvertArrayToMetric(m_TotalGasPerOpDays, ftKSCFtoKM3)
        Else
            Return m_TotalGasPerOpDays
        End If
    End Function

    ''' <summary>
    ''' Subtracts lift gas from total gas point by point in the requested units. For example, totals
    ''' {10, 20} with lift {2, 5} give {8, 15}.
    ''' </summary>
    Public Function TotalGasLessLiftGasPerOpDays(useMetric As Boolean) As Double()
        Dim totalGasPerOpDay As Double() = TotalGasPerOpDays(useMetric)
        Dim lifGasPerOpDay As Double() = LiftGasPerOpDays(useMetric)
        If lifGasPerOpDay Is Nothing Then
            Return totalGasPerOpDay
        Else
            Dim arraySize As Integer = totalGasPerOpDay.GetUpperBound(0)
            ' If the two arrays differ in length, the points cannot be paired, so the unadjusted
            ' total is returned instead.
            If lifGasPerOpDay.GetUpperBound(0) <> arraySize Then
                Return totalGasPerOpDay
            Else
                Dim outArray(arraySize) As Double
                For index As Integer = 0 To arraySize
                    outArray(index) = totalGasPerOpDay(index) - lifGasPerOpDay(index)
                Next
                Return outArray
            End If
        End If
    End Function

    Public Function InjGasPerOpDays(useMetric As Boolean) As Double()
        If useMetric Then
            Return ConvertArrayToMetric(m_InjGasPerOpDays, ftKSCFtoKM3)
        Else
            Return m_InjGasPerOpDays
        End If
    End Function
    ''' <summary>
    ''' Water and oil rates, both injected and produced, share the ftSTBtoM3 factor. The gas rates
    ''' use ftKSCFtoKM3 and the pressures use ftPSItoBAR.
    ''' </summary>
    Public Function InjWaterPerOpDays(useMetric As Boolean) As Double()
        If useMetric Then
            Return ConvertArrayToMetric(m_InjWaterPerOpDays, ftSTBtoM3)
        Else
            Return m_InjWaterPerOpDays
        End If
    End Function

    Public Function WaterPerOpDays(useMetric As Boolean) As Double()
        If useMetric Then
            Return ConvertArrayToMetric(m_WaterPerOpDays, ftSTBtoM3)
        Else
            Return m_WaterPerOpDays
        End If
    End Function

    Public Function OilPerOpDays(useMetric As Boolean) As Double()
        If useMetric Then
            Return ConvertArrayToMetric(m_OilPerOpDays, ftSTBtoM3)
        Else
            Return m_OilPerOpDays
        End If
    End Function

End Class
