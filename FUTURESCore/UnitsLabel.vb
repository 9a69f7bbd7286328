''' <summary>
''' Supplies the unit label strings shown next to values in the user interface, with one set for
''' metric units and one for field units. Assigning IsMetric, which the constructor always does,
''' overwrites every public label field from the matching private setter, so no label stays Nothing
''' after construction. Units reports the chosen system as a UnitsSystem value. GasRateInChart and
''' LiqRateInChart read the current rate labels each time they are called and add a calendar or
''' operating suffix chosen by IsCalendarDayInCharts. The labels are public fields: a caller may
''' overwrite one, and the next IsMetric assignment resets it.
''' </summary>
Public Class UnitsLabel
    Public LiqVolume As String
    Public GasVolume As String
    Public LiqRate As String
    Public GasRate_k As String
    Public GasRate_MM As String
    Public PressureAbs As String
    Public GasProductivityIndex As String
    Public LiquidProductivityIndex As String
    Public Area As String
    Public PresDependency As String
    Public Pressure As String
    Public Temperature As String

    Public LiqToLiqRatio As String
    Public LiqToGasRatio As String
    Public GasToLiqRatio As String
    Public perLiqVol As String
    Public per_MM_LiqVol As String
    Public perGasVol As String
    Public per_B_GasVol As String
    Public Compressibility As String
    Public OilDensity As String
    Public PressurePerLiquidRate As String
    Public PressurePerGasRate As String
    Public PressureToPressureRatio As String
    Public Gpp_A_Factor As String
    Public Gpp_F_Factor As String
    Public PowerRate As String
    Public perPowerProduced As String
    Public PowerPerLiquidRate As String
    Public PowerPerGasRate As String
    Public GasRatePerPower As String
    Public LiquidRatePerPower As String
    Public GhgPerLiquidVol As String
    Public GhgPerGasVol As String
    Public GhgRate As String
    Public perGHG As String
    Private m_IsMetric As Boolean
    ''' <summary>
    ''' Derived from IsMetric every time it is read, so it always agrees with the labels that were
    ''' last applied.
    ''' </summary>
    Public ReadOnly Property Units() As UnitsSystem
        Get
            If Me.IsMetric Then
                Return UnitsSystem.ftMetric
            Else
                Return UnitsSystem.ftField
            End If
        End Get
    End Property
    ''' <summary>
    ''' Only affects the two chart properties. The default of False gives the " (operating)" suffix.
    ''' </summary>
    Public IsCalendarDayInCharts As Boolean = False
    Public Sub New(Optional UseMetric As Boolean = False)
        Me.IsMetric = UseMetric
    End Sub
    ''' <summary>
    ''' Shared by both chart labels so that they always carry the same day basis.
    ''' </summary>
    Private Function ChartRateSuffix() As String
        If IsCalendarDayInCharts Then
            Return " (calendar)"
        Else
            Return " (operating)"
        End If
    End Function
    ''' <summary>
    ''' For example, with field units and IsCalendarDayInCharts True this returns "k scf/day
    ''' (calendar)". The result is rebuilt on each read, so it follows later unit or flag changes.
    ''' </summary>
    Public ReadOnly Property GasRateInChart() As String
        Get
            Return GasRate_k + ChartRateSuffix()
        End Get
    End Property
    Public ReadOnly Property LiqRateInChart() As String
        Get
            Return LiqRate + ChartRateSuffix()
        End Get
    End Property
    ''' <summary>
    ''' The setter applies the labels on every assignment, even when the value does not change.
    ''' Setting False again therefore restores any label fields a caller has overwritten.
    ''' </summary>
    Public Property IsMetric() As Boolean
        Get
            Return m_IsMetric
        End Get
        Set(ByVal value As Boolean)
            m_IsMetric = value
            If m_IsMetric Then
                SetToMetricUnits()
            Else
                SetToFieldUnits()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Every public label field is assigned here and in SetToFieldUnits, so switching systems
    ''' leaves no label from the other system behind.
    ''' </summary>
    Private Sub SetToMetricUnits()
        LiqVolume = "MM sm³"
        GasVolume = "B sm³"
        LiqRate = "sm³/day"
        GasRate_k = "k sm³/day"
        GasRate_MM = "MM sm³/day"
        PressureAbs = "bara"
        GasProductivityIndex = "k sm³/day/bar"
        LiquidProductivityIndex = "sm³/day/bar"
        ' Area stays in km² in both systems. The field setter assigns the same string.
        Area = "km²"
        PresDependency = "/1000 bar"
        Pressure = "bar"
        Temperature = "°C"
        LiqToLiqRatio = "rm³/sm³"
        GasToLiqRatio = "k sm³/sm³"
        LiqToGasRatio = "sm³/ksm³"
        perLiqVol = "per sm³"
        per_MM_LiqVol = "per MM sm³"
        perGasVol = "per k sm³"
        per_B_GasVol = "per B sm³"
        Compressibility = "V/V per bar"
        ' In field units this label becomes °API, a gravity scale rather than a mass per volume. A
        ' value shown under it is a different quantity, not a rescaled density.
        OilDensity = "kg/m³"
        PressurePerLiquidRate = "bar per sm³/day"
        PressurePerGasRate = "bar per k sm³/day"
        PressureToPressureRatio = "bar/bar"
        Gpp_A_Factor = "(bar².day)/(cp.ksm³)"
        Gpp_F_Factor = "(bar².day²)/(cp.(ksm³)²)"
        ' Power and greenhouse-gas rate labels are the same in both systems. Only the volume and
        ' rate parts of the combined labels differ.
        PowerRate = "kW"
        perPowerProduced = "per kWh"
        PowerPerLiquidRate = "kW per sm³/day"
        PowerPerGasRate = "kW per k sm³/day"
        GasRatePerPower = "k sm³/day per kW"
        LiquidRatePerPower = "sm³/day per kW"
        GhgPerLiquidVol = "tonne CO₂e per sm³"
        GhgPerGasVol = "tonne CO₂e per k sm³"
        GhgRate = "tonne CO₂e /day"
        perGHG = "per tonne CO₂e"
    End Sub
    ''' <summary>
    ''' The field counterpart of SetToMetricUnits. It assigns the same set of fields, keyed to stb,
    ''' scf and psi.
    ''' </summary>
    Private Sub SetToFieldUnits()
        LiqVolume = "MM stb"
        GasVolume = "B scf"
        LiqRate = "stb/day"
        GasRate_k = "k scf/day"
        GasRate_MM = "MM scf/day"
        PressureAbs = "psia"
        GasProductivityIndex = "kscf/day/psi"
        LiquidProductivityIndex = "stb/day/psi"
        Area = "km²"
        PresDependency = "/1000 psi"
        Pressure = "psi"
        Temperature = "°F"
        LiqToLiqRatio = "rb/stb"
        GasToLiqRatio = "kscf/stb"
        LiqToGasRatio = "stb/MMscf"
        perLiqVol = "per stb"
        per_MM_LiqVol = "per MM stb"
        perGasVol = "per kscf"
        per_B_GasVol = "per B scf"
        Compressibility = "V/V per psi"
        OilDensity = "°API"
        PressurePerLiquidRate = "psi per stb/day"
        PressurePerGasRate = "psi per kscf/day"
        PressureToPressureRatio = "psi/psi"
        Gpp_A_Factor = "(psi².day)/(cp.kscf)"
        Gpp_F_Factor = "(psi².day²)/(cp.(kscf)²)"
        PowerRate = "kW"
        perPowerProduced = "per kWh"
        PowerPerLiquidRate = "kW per stb/day"
        PowerPerGasRate = "kW per kscf/day"
        GasRatePerPower = "kscf/day per kW"
        LiquidRatePerPower = "stb/day per kW"
        GhgPerLiquidVol = "tonne CO₂e per stb"
        GhgPerGasVol = "tonne CO₂e per kscf"
        GhgRate = "tonne CO₂e /day"
        perGHG = "per tonne CO₂e"
    End Sub
End Class
