''' <summary>
''' Exposes an inter-tank flow and its scenario properties to the GUI as strings and flags.
''' Reservoir names are resolved through the parent model, and flow indexes are converted between
''' field units and GUI unit strings. The calculation start point maps to and from two fixed labels.
''' Model-level links are read from ModelEntity, and scenario settings from ScenarioEntity.
''' </summary>
Public Class InterTankFlowPresentationModel
    Inherits EntityPresentationModel

    Public Sub New()
        MyBase.New()
    End Sub

    Private ReadOnly Property MyInterTankFlow As InterTankFlow
        Get
            Return CType(ModelEntity, InterTankFlow)
        End Get
    End Property

    ''' <summary>
    ''' Picking the current end reservoir as the source swaps the pair instead of linking one
    ''' reservoir to both ends; any other choice just replaces the source.
    ''' </summary>
    Public Property SourceReservoirName As String
        Get
            If MyInterTankFlow.SourceReservoir IsNot Nothing Then
                Return MyInterTankFlow.SourceReservoir.Name
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            Dim xNewSource As Reservoir = ParentModel.ReservoirFoundFromName(value, True)
            If xNewSource Is MyInterTankFlow.EndReservoir Then
                MyInterTankFlow.SwopSourceAndEndReservoirs()
            Else
                MyInterTankFlow.SourceReservoir = xNewSource
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the source setter: picking the current source swaps the two reservoirs.
    ''' </summary>
    Public Property EndReservoirName As String
        Get
            If MyInterTankFlow.EndReservoir IsNot Nothing Then
                Return MyInterTankFlow.EndReservoir.Name
            Else
                Return ""
            End If
        End Get
        Set(value As String)
            Dim xNewEndRes As Reservoir = ParentModel.ReservoirFoundFromName(value, True)
            If xNewEndRes Is MyInterTankFlow.SourceReservoir Then
                MyInterTankFlow.SwopSourceAndEndReservoirs()
            Else
                MyInterTankFlow.EndReservoir = xNewEndRes
            End If
        End Set
    End Property

    Private ReadOnly Property MyInterTankFlowProperties As InterTankFlowProperties
        Get
            Return CType(ScenarioEntity, InterTankFlowProperties)
        End Get
    End Property

    Public ReadOnly Property IsValidWithSourceAndEndMaterialBalances As Boolean
        Get
            Return MyInterTankFlowProperties.IsValidWithSourceAndEndMaterialBalances
        End Get
    End Property

    ''' <summary>
    ''' Any text other than the exact label "From Initial Equilibrium" selects starting from the
    ''' prediction start.
    ''' </summary>
    Public Property CalculationStartPoint As String
        Get
            If MyInterTankFlowProperties.StartFromInitialEquilibrium Then
                Return "From Initial Equilibrium"
            Else
                Return "From Prediction Start"
            End If
        End Get
        Set(value As String)
            Select Case value
                Case "From Initial Equilibrium"
                    MyInterTankFlowProperties.StartFromInitialEquilibrium = True
                Case Else
                    MyInterTankFlowProperties.StartFromInitialEquilibrium = False
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Boolean view of the same setting that CalculationStartPoint shows as text.
    ''' </summary>
    Public Property IsPressureCalculatedFromInitialEquilibrium As Boolean
        Get
            Return MyInterTankFlowProperties.StartFromInitialEquilibrium
        End Get
        Set(value As Boolean)
            MyInterTankFlowProperties.StartFromInitialEquilibrium = value
        End Set
    End Property

    ''' <summary>
    ''' When starting from initial equilibrium, the drop is derived, so the getter shows "#NA" and
    ''' the setter ignores input. Otherwise the value is converted in pressure units.
    ''' </summary>
    Public Property HydrostaticPressureDrop As String
        Get
            If MyInterTankFlowProperties.StartFromInitialEquilibrium Then
                Return "#NA"
            Else
                Return ConvertFromFieldToGuiUnitsString(MyInterTankFlowProperties.HydrostaticPressureDrop, PhysicalQuantityList.ftPressure)
            End If
        End Get
        Set(value As String)
            If MyInterTankFlowProperties.StartFromInitialEquilibrium Then
                'Do nothing.
            Else
                MyInterTankFlowProperties.HydrostaticPressureDrop = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftPressure)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Oil and water both use the liquid productivity-index unit.
    ''' </summary>
    Public Property OilFlowIndex As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyInterTankFlowProperties.OilFlowIndex, PhysicalQuantityList.ftLiquidProdIndex)
        End Get
        Set(value As String)
            MyInterTankFlowProperties.OilFlowIndex = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidProdIndex)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the liquid indexes, gas passes an extra factor: 0.001 on display and the reciprocal,
    ''' 1000, on entry.
    ''' </summary>
    Public Property GasFlowIndex As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyInterTankFlowProperties.GasFlowIndex, PhysicalQuantityList.ftGasProdIndex, 0.001)
        End Get
        Set(value As String)
            MyInterTankFlowProperties.GasFlowIndex = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftGasProdIndex, 1000)
        End Set
    End Property

    Public Property WaterFlowIndex As String
        Get
            Return ConvertFromFieldToGuiUnitsString(MyInterTankFlowProperties.WaterFlowIndex, PhysicalQuantityList.ftLiquidProdIndex)
        End Get
        Set(value As String)
            MyInterTankFlowProperties.WaterFlowIndex = ConvertFromGuiStringToFieldUnits(value, PhysicalQuantityList.ftLiquidProdIndex)
        End Set
    End Property

End Class
