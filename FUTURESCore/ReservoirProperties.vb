' Holds one reservoir's settings within a scenario: its production model, material balance, gas
' and oil compositions, and the per-unit values for oil, water, gas, injected water and gas, and
' lift gas. Reservoir pressure and the gas Z-factor come from the material balance when it is
' flagged for reservoir pressure. Otherwise they come from a fixed, non-adjustable table profile,
' or from constant fallbacks. The same set of fields moves three ways: CopySettingsTo clones it
' into another instance, GetSqlInsertion declares the GUIReservoirs columns that
' WritePropertiesToSqlInsertion then fills, and ReadPropertiesFromRecordSet restores it from a
' record set with a default for each null. Well-level totals are summed over the reservoir's well
' segments as seen in the parent scenario, while cumulative-at-prediction-start figures are
' forwarded to the underlying Reservoir model entity.
Option Strict On
Imports System.Data.Common
Imports SpreadsheetGear.Shapes
Imports FutureUtilities

Public Class ReservoirProperties
    Inherits EntityInScenario
    Implements IProductionSource

    ''' <summary>
    ''' The per-unit values start at oil 1, water 0, gas 0.1, water and gas injection 0.1 and lift
    ''' gas 0.01. ReadPropertiesFromRecordSet uses different defaults for null columns: oil 1 and
    ''' every other value 0.
    ''' </summary>
    Private m_OilValue As Double = 1
    Private m_WaterValue As Double = 0
    Private m_GasValue As Double = 0.1
    Private m_WaterInjectionValue As Double = 0.1
    Private m_GasInjectionValue As Double = 0.1
    Private m_LiftGasCost As Double = 0.01
    ''' <summary>
    ''' The material balance and both compositions are built as the instance is created, with this
    ''' instance as owner, so they exist under either constructor. Only the production model waits
    ''' for the constructor that takes a parent.
    ''' </summary>
    Private m_MaterialBalance As MatBal = New MatBal(Me)
    Public GasCompBasedOnCorrelation As Boolean = True
    Private m_GasComposition As GasComposition = New GasComposition(Me)
    Private m_OilComposition As OilComposition = New OilComposition(Me)
    Private m_ProductionModel As ProductionModel 'This variable is set in the constructor which has ParentMsEntity as a parameter
    ''' <summary>
    ''' NaN means "not set". It is copied as is, written as is, and comes back as NaN when the
    ''' stored column is null.
    ''' </summary>
    Public ReservesPressureDependency As Double = Double.NaN 'used in mature PSS runs for use with ReservoirParamsRandomiser

    ''' <summary>
    ''' With this constructor m_ProductionModel stays Nothing, which is why Delete checks it.
    ''' Members that reach ProductionModel need an instance built by the parenting constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    'December 18th 2012: This function was defined in this class, but is actually only valid for the DAR format files - I think it also applies to OLYMPUS format.
    Friend ReadOnly Property GasViscosity() As Double
        Get
            ' Linear in Pressure. At a pressure of 1000 this gives 0.00000223 * 1000 + 0.013 =
            ' 0.01523, and at the fallback pressure of 1 it gives about 0.013.
            Return 0.00000223 * Pressure + 0.013
        End Get
    End Property

    Friend ReadOnly Property Zfact() As Double
        Get
            ' With the material balance off, the Z-factor is the constant 0.9 whatever the
            ' pressure.
            If MaterialBalance.UseForReservoirPressure Then
                Return MaterialBalance.Zfact
            Else
                Return 0.9
            End If
        End Get
    End Property

    Public ReadOnly Property Pressure() As Double
        Get
            ' Pressure has three sources in priority order: the material balance when it drives
            ' reservoir pressure, then the table profile, then the constant 1.
            If MaterialBalance.UseForReservoirPressure Then
                Return MaterialBalance.Pressure
            Else
                ' All three conditions must hold: a Table model, a table that is not adjustable,
                ' and a table that has data. The lookup is made at the table's current index
                ' variable value, so the result follows whatever Initialise and the running
                ' prediction have set as that index.
                If ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table _
                    And ProductionModel.TableIsAdjustable = False _
                    And ProductionModel.Table.NoDataAvailable = False Then
                    Return ProductionModel.TableFromProfile.ReservoirOrInPressure(ProductionModel.Table.ValueOfIndexVariable)
                Else
                    ' Decline or None models, adjustable tables and empty tables all fall back to
                    ' a pressure of 1. That value also feeds GasViscosity.
                    Return 1
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Owned sub-objects are deleted and released before the base entity is deleted. The material
    ''' balance is not checked for Nothing because it is always created when the instance is
    ''' created; the production model can be Nothing under the parameterless constructor.
    ''' </summary>
    Friend Overrides Sub Delete()
        m_MaterialBalance.Delete()
        m_MaterialBalance = Nothing
        If Not m_GasComposition Is Nothing Then
            m_GasComposition.Delete()
            m_GasComposition = Nothing
        End If
        If Not m_OilComposition Is Nothing Then
            m_OilComposition.Delete()
            m_OilComposition = Nothing
        End If

        If Not m_ProductionModel Is Nothing Then
            m_ProductionModel.Delete()
            m_ProductionModel = Nothing
        End If
        MyBase.Delete()
    End Sub
    ''' <summary>
    ''' Counts only wells in production networks whose status ranks above AncestorDisabled. Each
    ''' counted well adds its WellCountContribution rather than 1, so the total can be fractional.
    ''' For example, wells contributing 1 and 0.5 give 1.5.
    ''' </summary>
    Public ReadOnly Property NumberOfProductionWells() As Double
        'calculates the number of production wells in the reservoir, taking into account the link between gas wells and oil wells in the network
        Get
            Dim NoOfWells As Double = 0
            Dim wellProps As WellProperties
            For Each wellProps In GetWellsProperties
                If wellProps.Well.ParentNetwork.NetworkType = NetworkTypeList.ftProduction And wellProps.Status > NodeStates.AncestorDisabled Then
                    NoOfWells = NoOfWells + wellProps.WellCountContribution
                End If
            Next
            NumberOfProductionWells = NoOfWells
        End Get
    End Property

    ''' <summary>
    ''' A new list is built on every call by indexing each Well segment of the reservoir with
    ''' ParentScenario to get its scenario-specific properties. Callers that read it repeatedly
    ''' rebuild it each time.
    ''' </summary>
    Public ReadOnly Property GetWellsProperties() As List(Of WellProperties)
        Get
            Dim ListOfWellProperties As New List(Of WellProperties)
            Dim W As Well
            For Each W In Reservoir.WellSegments
                ListOfWellProperties.Add(CType(W(ParentScenario), WellProperties))
            Next
            Return ListOfWellProperties
        End Get
    End Property


    ''' <summary>
    ''' Must run before a prediction. The index variable it prepares is the one that Pressure uses
    ''' for its table lookup.
    ''' </summary>
    Friend Sub Initialise()
        'To prepare the reservoir to run the prediction
        'Ensures that the index variable is initialised as achieved in the initialise method of the production model
        ProductionModel.InitialiseIndexVariables()
    End Sub
	
    ''' <summary>
    ''' DirectCast throws if AnotherEntity is not a ReservoirProperties. The production model
    ''' settings are copied first, then compositions, material balance and values.
    ''' </summary>
    Public Overrides Sub CopySettingsTo(ByVal AnotherEntity As Entity)
        ' This is called from Cln_EntityBaseProps.CopyEntityBasePropertiesTo  in ModelEntities.vb
        Dim OtherResProp As ReservoirProperties = DirectCast(AnotherEntity, ReservoirProperties)
        Me.ProductionModel.CopySettingsTo(OtherResProp.ProductionModel)

        Dim OtherResPropGasComposition As GasComposition 
        OtherResPropGasComposition = OtherResProp.GasComposition
        ' Components C1 to C7 are copied from slot 0, followed by CO2, N2, H2S and specific
        ' gravity. This is the same set that is written to and read from the database.
        For i As Integer = 1 To 7
            OtherResPropGasComposition.C(i, 0) = GasComposition.C(i, 0)
        Next
        OtherResPropGasComposition.CO2(0) = GasComposition.CO2(0)
        OtherResPropGasComposition.N2(0) = GasComposition.N2(0)
        OtherResPropGasComposition.H2S(0) = GasComposition.H2S(0)
        OtherResPropGasComposition.SpecificGravity(0) = GasComposition.SpecificGravity(0)

        OtherResProp.GasCompBasedOnCorrelation = Me.GasCompBasedOnCorrelation

        OtherResProp.OilComposition.OilDensityAtSurface_API(0) = Me.OilComposition.OilDensityAtSurface_API(0)
      
        ' NaN tells SetupOilGasWaterModel that there is no fixed free gas-liquid ratio. A null
        ' EquilibriumFreeGLR column is also read back as NaN, so copying and loading pass the same
        ' signal.
        Dim FixedGLR As Double
        If MaterialBalance.FixedFGLR = True Then
            FixedGLR = MaterialBalance.EquilibriumFreeGasLiquidRatio
        Else
            FixedGLR = Double.NaN
        End If

        ' The target's material balance is rebuilt through SetupOilGasWaterModel from this
        ' instance's initial parameters rather than by copying fields. UseForReservoirPressure is
        ' not a setup argument, so it is copied on the next line.
        OtherResProp.MaterialBalance.SetupOilGasWaterModel(MaterialBalance.STOIIP, MaterialBalance.GIIP, MaterialBalance.WIIP, _
                                                           MaterialBalance.ResTemp, MaterialBalance.InitResPress, MaterialBalance.OilFVF, _
                                                           MaterialBalance.InitialSolutionGOR, MaterialBalance.InitialCGR, _
                                                           MaterialBalance.BubblePointPressure, MaterialBalance.OilCompressibilityAboveBubblePt, _
                                                           MaterialBalance.PoreCompressibility, FixedGLR)
        OtherResProp.MaterialBalance.UseForReservoirPressure = MaterialBalance.UseForReservoirPressure

        ' These assignments go through the property setters. The lift gas and injection setters
        ' store absolute values, but the source values already passed through the same setters, so
        ' they copy unchanged.
        OtherResProp.OilValue = OilValue
        OtherResProp.WaterValue = WaterValue
        OtherResProp.GasValue = GasValue
        OtherResProp.WaterInjectionValue = WaterInjectionValue
        OtherResProp.GasInjectionValue = GasInjectionValue
        OtherResProp.LiftGasCost = LiftGasCost

        OtherResProp.ReservesPressureDependency = Me.ReservesPressureDependency

    End Sub

    ''' <summary>
    ''' The setter stores the absolute value, so -0.02 is kept as 0.02. WaterInjectionValue and
    ''' GasInjectionValue follow the same rule.
    ''' </summary>
    Public Property LiftGasCost() As Double
        Get
            LiftGasCost = m_LiftGasCost
        End Get
        Set(ByVal Value As Double)
            If Value >= 0 Then
                m_LiftGasCost = Value
            Else
                m_LiftGasCost = -Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Every column is declared with a Nothing value. WritePropertiesToSqlInsertion later fills
    ''' them by name through ChangeValue, so each name it writes must appear here. Columns it does
    ''' not fill keep Nothing.
    ''' </summary>
    Friend Overrides Function GetSqlInsertion(ByVal Database As FUTUREDatabase) As SqlInsertion

        GetSqlInsertion = New SqlInsertion(Database)

        With GetSqlInsertion
            .TableName = "GUIReservoirs"
            'The following must be in the order used in the GUI - the SqlInsertion fields are "moved" to the GUI for display, noting these field names
            .AddField("Run", Nothing, FutureDataType.ftString)                    'No.A This is the Run as used in the DB.  Unfortunately it may be different from that used in the GUI
            .AddField("Reservoir", Nothing, FutureDataType.ftString)              'No.B
            ' ProductionModel stores the enum name as text, and ReadPropertiesFromRecordSet
            ' compares that text against "Table" and "Decline".
            .AddField("ProductionModel", Nothing, FutureDataType.ftString)
            .AddField("FractionOfReserves", Nothing, FutureDataType.ftdouble)
            .AddField("InitialBSW", Nothing, FutureDataType.ftdouble)
            .AddField("a", Nothing, FutureDataType.ftdouble)
            .AddField("b", Nothing, FutureDataType.ftdouble)
            .AddField("c", Nothing, FutureDataType.ftdouble)
            .AddField("Area", Nothing, FutureDataType.ftdouble)
            .AddField("DeclineEquation", Nothing, FutureDataType.ftString)
            .AddField("TechReserves", Nothing, FutureDataType.ftdouble)
            .AddField("HonourTableShutInPeriods", Nothing, FutureDataType.ftBoolean)
            .AddField("TableIndexVariable", Nothing, FutureDataType.ftString)
            .AddField("TableJoinOption", Nothing, FutureDataType.ftString)
            .AddField("JoinTableCumulative", Nothing, FutureDataType.ftdouble)
            .AddField("JoinHistoricalCumulative", Nothing, FutureDataType.ftdouble)
            .AddField("TableStartOption", Nothing, FutureDataType.ftString)
            .AddField("TableStartValue", Nothing, FutureDataType.ftdouble)
            .AddField("TableRun", Nothing, FutureDataType.ftString)
            .AddField("TableEntity", Nothing, FutureDataType.ftString)
            .AddField("Drawdown", Nothing, FutureDataType.ftdouble)
            .AddField("OilValue", Nothing, FutureDataType.ftdouble)
            .AddField("WaterValue", Nothing, FutureDataType.ftdouble)
            ' The LiftGasValue column carries LiftGasCost.
            .AddField("LiftGasValue", Nothing, FutureDataType.ftdouble)
            .AddField("GasValue", Nothing, FutureDataType.ftdouble)
            .AddField("WaterInjectionValue", Nothing, FutureDataType.ftdouble)
            .AddField("GasInjectionValue", Nothing, FutureDataType.ftdouble)
            ' MatBal is a string column holding "True" or "False", and the reader tests for the
            ' exact text "True".
            .AddField("MatBal", Nothing, FutureDataType.ftString)
            ' CurrentOil, CurrentGas and CurrentWater hold the material balance volumes in
            ' millions.
            .AddField("CurrentOil", Nothing, FutureDataType.ftdouble)
            .AddField("CurrentGas", Nothing, FutureDataType.ftdouble)
            .AddField("CurrentWater", Nothing, FutureDataType.ftdouble)
            .AddField("ResTemperature", Nothing, FutureDataType.ftdouble)
            .AddField("InitialResPressure", Nothing, FutureDataType.ftdouble)
            .AddField("InitialOilFVF", Nothing, FutureDataType.ftdouble)
            .AddField("InitialSolGOR", Nothing, FutureDataType.ftdouble)
            .AddField("InitialCGR", Nothing, FutureDataType.ftdouble)
            .AddField("InitialBubblePtPressure", Nothing, FutureDataType.ftdouble)
            .AddField("OilCompressAboveBubblePt", Nothing, FutureDataType.ftdouble)
            .AddField("PoreCompressibility", Nothing, FutureDataType.ftdouble)
            ' EquilibriumFreeGLR holds a value only when the material balance uses a fixed free
            ' gas-liquid ratio; otherwise it is written as Nothing.
            .AddField("EquilibriumFreeGLR", Nothing, FutureDataType.ftdouble)
            .AddField("ReservesPressureDependency", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_C1", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_C2", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_C3", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_C4", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_C5", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_C6", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_C7", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_CO2", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_N2", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_H2S", Nothing, FutureDataType.ftdouble)
            .AddField("Gas_SpecificGravity", Nothing, FutureDataType.ftdouble)
            .AddField("GasCompBasedOnCorrelation", Nothing, FutureDataType.ftBoolean)
            .AddField("OilDensity_API", Nothing, FutureDataType.ftdouble)
        End With
    End Function

    ''' <summary>
    ''' Fills the insertion built by GetSqlInsertion, using the column names declared there.
    ''' </summary>
    Protected Overrides Sub WritePropertiesToSqlInsertion(ByVal SharedSqlInsertion As SqlInsertion)
        Dim R As SqlInsertion = SharedSqlInsertion
        R.ChangeValue("Reservoir", Reservoir.Name)
        R.ChangeValue("ProductionModel", ProductionModel.ProductionModelType.ToString)
        ' Decline parameters are written only for Decline models. For other models these columns
        ' keep the Nothing set in GetSqlInsertion.
        If ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline Then
            R.ChangeValue("FractionOfReserves", ProductionModel.OilWaterDeclineModel.CutModel.PlateauFraction)
            ' Stored as 1 minus the hydrocarbon cut on plateau, so a cut of 0.85 is written as
            ' 0.15. The reader reverses this.
            R.ChangeValue("InitialBSW", 1 - ProductionModel.OilWaterDeclineModel.CutModel.HydrocarbonCutOnPlateau)
            R.ChangeValue("a", ProductionModel.OilWaterDeclineModel.CutModel.ac)
            R.ChangeValue("b", ProductionModel.OilWaterDeclineModel.CutModel.bc)
            R.ChangeValue("c", ProductionModel.OilWaterDeclineModel.CutModel.cc)
            R.ChangeValue("Area", ProductionModel.OilWaterDeclineModel.CutModel.Area)
            ' For exponential, hyperbolic and harmonic equations, TechReserves holds TechnicalUR.
            ' Any other equation is written as "C-curve", and TechReserves then holds
            ' MovableHCIIP; the reader applies the same mapping.
            Select Case ProductionModel.OilWaterDeclineModel.CutModel.Equation
                Case DeclineModel.DeclineEquation.ftExponential
                    R.ChangeValue("DeclineEquation", "Exponential")
                    R.ChangeValue("TechReserves", ProductionModel.OilWaterDeclineModel.CutModel.TechnicalUR)
                Case DeclineModel.DeclineEquation.ftHyperbolic
                    R.ChangeValue("DeclineEquation", "Hyperbolic")
                    R.ChangeValue("TechReserves", ProductionModel.OilWaterDeclineModel.CutModel.TechnicalUR)
                Case DeclineModel.DeclineEquation.ftHarmonic
                    R.ChangeValue("DeclineEquation", "Harmonic")
                    R.ChangeValue("TechReserves", ProductionModel.OilWaterDeclineModel.CutModel.TechnicalUR)
                Case Else 'DeclineModel.DeclineEquation.ftCcurve
                    R.ChangeValue("DeclineEquation", "C-curve")
                    'To change the "Technical UR" for C-curve model into the movable HCIIP
                    R.ChangeValue("TechReserves", ProductionModel.OilWaterDeclineModel.CutModel.MovableHCIIP)
            End Select
        End If
        ' The table profile writes its own fields on every save, whatever the model type.
        ProductionModel.TableFromProfile.WritePropertiesToSqlInsertion(SharedSqlInsertion)

        R.ChangeValue("OilValue", OilValue)
        R.ChangeValue("WaterValue", WaterValue)
        R.ChangeValue("LiftGasValue", LiftGasCost)
        R.ChangeValue("GasValue", GasValue)
        R.ChangeValue("WaterInjectionValue", WaterInjectionValue)
        R.ChangeValue("GasInjectionValue", GasInjectionValue)

        If MaterialBalance.UseForReservoirPressure Then
            R.ChangeValue("MatBal", "True")
        Else
            R.ChangeValue("MatBal", "False")
        End If

        ' Volumes are divided by 1,000,000, so a STOIIP of 25,000,000 is written as 25. The reader
        ' multiplies by 1,000,000 to restore it.
        R.ChangeValue("CurrentOil", MaterialBalance.STOIIP / 1000000)
        R.ChangeValue("CurrentGas", MaterialBalance.GIIP / 1000000)
        R.ChangeValue("CurrentWater", MaterialBalance.WIIP / 1000000)
        R.ChangeValue("ResTemperature", MaterialBalance.ResTemp)
        R.ChangeValue("InitialResPressure", MaterialBalance.InitResPress)
        R.ChangeValue("InitialOilFVF", MaterialBalance.OilFVF)
        R.ChangeValue("InitialSolGOR", MaterialBalance.InitialSolutionGOR)
        R.ChangeValue("InitialCGR", MaterialBalance.InitialCGR)
        R.ChangeValue("InitialBubblePtPressure", MaterialBalance.BubblePointPressure)
        R.ChangeValue("OilCompressAboveBubblePt", MaterialBalance.OilCompressibilityAboveBubblePt)
        R.ChangeValue("PoreCompressibility", MaterialBalance.PoreCompressibility)
        ' Null rather than NaN when there is no fixed ratio. On reading, a null becomes NaN, which
        ' is the "not fixed" value passed to SetupOilGasWaterModel.
        If MaterialBalance.FixedFGLR Then
            R.ChangeValue("EquilibriumFreeGLR", MaterialBalance.EquilibriumFreeGasLiquidRatio)
        Else
            R.ChangeValue("EquilibriumFreeGLR", Nothing)
        End If
        R.ChangeValue("ReservesPressureDependency", ReservesPressureDependency)


        R.ChangeValue("Gas_C1", GasComposition.C(1, 0))
        R.ChangeValue("Gas_C2", GasComposition.C(2, 0))
        R.ChangeValue("Gas_C3", GasComposition.C(3, 0))
        R.ChangeValue("Gas_C4", GasComposition.C(4, 0))
        R.ChangeValue("Gas_C5", GasComposition.C(5, 0))
        R.ChangeValue("Gas_C6", GasComposition.C(6, 0))
        R.ChangeValue("Gas_C7", GasComposition.C(7, 0))
        R.ChangeValue("Gas_CO2", GasComposition.CO2(0))
        R.ChangeValue("Gas_N2", GasComposition.N2(0))
        R.ChangeValue("Gas_H2S", GasComposition.H2S(0))
        R.ChangeValue("Gas_SpecificGravity", GasComposition.SpecificGravity(0))

        R.ChangeValue("GasCompBasedOnCorrelation", GasCompBasedOnCorrelation)

        R.ChangeValue("OilDensity_API", OilComposition.OilDensityAtSurface_API(0))
    End Sub

    ''' <summary>
    ''' The model type is chosen from the ProductionModel text. "Table" hands the record to the
    ''' table profile, and "Decline" fills the cut model. Any other text, including null, sets the
    ''' type to None and leaves both sub-models untouched.
    ''' </summary>
    Friend Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet, ByVal RunID As String, ByVal DatabaseToRead As FUTUREDatabase)
        Dim j As Integer

        'Added September 2016
        If Utilities.RemoveDBNullsFromString(RS.Fields("ProductionModel").Value, "") = "Table" Then
            ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table
            ProductionModel.TableFromProfile.ReadPropertiesFromRecordSet(RS)
        ElseIf Utilities.RemoveDBNullsFromString(RS.Fields("ProductionModel").Value, "") = "Decline" Then
            ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
            With ProductionModel.OilWaterDeclineModel.CutModel
                ' A null InitialBSW reads as 0, which gives a hydrocarbon cut of 1.
                .HydrocarbonCutOnPlateau = 1 - Utilities.RemoveDBNulls(RS.Fields("InitialBSW").Value, 0.0#)
                ' A null equation defaults to Exponential, and a null TechReserves defaults to
                ' 100,000,000. Any unrecognised text is treated as a C-curve.
                Select Case Utilities.RemoveDBNullsFromString(RS.Fields("DeclineEquation").Value, "Exponential")
                    Case "Exponential"
                        .Equation = DeclineModel.DeclineEquation.ftExponential
                        .TechnicalUR = Utilities.RemoveDBNulls(RS.Fields("TechReserves").Value, 100000000.0#)
                    Case "Hyperbolic"
                        .Equation = DeclineModel.DeclineEquation.ftHyperbolic
                        .TechnicalUR = Utilities.RemoveDBNulls(RS.Fields("TechReserves").Value, 100000000.0#)
                        ' The hyperbolic case forces ac to 0 and reads only b. Exponential and
                        ' harmonic leave a, b, c and Area as they were, and only the C-curve case
                        ' reads all four.
                        .ac = 0.0#
                        .bc = Utilities.RemoveDBNulls(RS.Fields("b").Value, 0.0#)
                    Case "Harmonic"
                        .Equation = DeclineModel.DeclineEquation.ftHarmonic
                        .TechnicalUR = Utilities.RemoveDBNulls(RS.Fields("TechReserves").Value, 100000000.0#)
                    Case Else
                        .Equation = DeclineModel.DeclineEquation.ftCcurve
                        'To change the "Technical UR" for C-curve model into the movable HCIIP
                        .MovableHCIIP = Utilities.RemoveDBNulls(RS.Fields("TechReserves").Value, 100000000.0#)
                        .ac = Utilities.RemoveDBNulls(RS.Fields("a").Value, 0.0#)
                        .bc = Utilities.RemoveDBNulls(RS.Fields("b").Value, 0.0#)
                        .cc = Utilities.RemoveDBNulls(RS.Fields("c").Value, 0.0#)
                        .Area = Utilities.RemoveDBNulls(RS.Fields("Area").Value, 0.0#)
                End Select
                ' PlateauFraction is read for every decline equation, with 0 when null.
                .PlateauFraction = Utilities.RemoveDBNulls(RS.Fields("FractionOfReserves").Value, 0.0#)
            End With
        Else
            ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.None
        End If

        ' Each missing component reads as 0. The column names Gas_C1 to Gas_C7 are built from the
        ' loop counter to match GetSqlInsertion.
        With GasComposition
            For j = 1 To 7
                .C(j, 0) = Utilities.RemoveDBNulls(RS.Fields("Gas_C" & j).Value, 0.0#)
            Next
            .CO2(0) = Utilities.RemoveDBNulls(RS.Fields("Gas_CO2").Value, 0.0#)
            .N2(0) = Utilities.RemoveDBNulls(RS.Fields("Gas_N2").Value, 0.0#)
            .H2S(0) = Utilities.RemoveDBNulls(RS.Fields("Gas_H2S").Value, 0.0#)
            .SpecificGravity(0) = Utilities.RemoveDBNulls(RS.Fields("Gas_SpecificGravity").Value, 0.0#)
        End With

        ' A null reads as False, which differs from the field's initial value of True.
        GasCompBasedOnCorrelation = Utilities.RemoveDbNullsFromBoolean(RS.Fields("GasCompBasedOnCorrelation").Value, False)

        OilComposition(0) = Utilities.RemoveDBNulls(RS.Fields("OilDensity_API").Value, 0.0#)

        'Read Material Balance data
        If Utilities.RemoveDBNullsFromString(RS.Fields("MatBal").Value, "") = "True" Then
            MaterialBalance.UseForReservoirPressure = True
        Else
            MaterialBalance.UseForReservoirPressure = False
        End If

        ' Stored volumes are multiplied back by 1,000,000. Other null parameters become 0, and a
        ' null EquilibriumFreeGLR becomes NaN, meaning no fixed ratio.
        MaterialBalance.SetupOilGasWaterModel(Utilities.RemoveDBNulls(RS.Fields("CurrentOil").Value, 0.0#) * 1000000, _
          Utilities.RemoveDBNulls(RS.Fields("CurrentGas").Value, 0.0#) * 1000000, Utilities.RemoveDBNulls(RS.Fields("CurrentWater").Value, 0.0#) * 1000000, _
                                              Utilities.RemoveDBNulls(RS.Fields("ResTemperature").Value, 0.0#), Utilities.RemoveDBNulls(RS.Fields("InitialResPressure").Value, 0.0#), Utilities.RemoveDBNulls(RS.Fields("InitialOilFVF").Value, 0.0#), _
                                         Utilities.RemoveDBNulls(RS.Fields("InitialSolGOR").Value, 0.0#), Utilities.RemoveDBNulls(RS.Fields("InitialCGR").Value, 0.0#), Utilities.RemoveDBNulls(RS.Fields("InitialBubblePtPressure").Value, 0.0#), Utilities.RemoveDBNulls(RS.Fields("OilCompressAboveBubblePt").Value, 0.0#), _
                                       Utilities.RemoveDBNulls(RS.Fields("PoreCompressibility").Value, 0.0#), Utilities.RemoveDBNulls(RS.Fields("EquilibriumFreeGLR").Value, Double.NaN))
        ' Null values fall back to oil 1 and 0 for everything else. The lift gas and injection
        ' values pass through setters that turn negatives into positives.
        OilValue = Utilities.RemoveDBNulls(RS.Fields("OilValue").Value, 1.0#)
        WaterValue = Utilities.RemoveDBNulls(RS.Fields("WaterValue").Value, 0.0#)
        GasValue = Utilities.RemoveDBNulls(RS.Fields("GasValue").Value, 0.0#)
        WaterInjectionValue = Utilities.RemoveDBNulls(RS.Fields("WaterInjectionValue").Value, 0.0#)
        GasInjectionValue = Utilities.RemoveDBNulls(RS.Fields("GasInjectionValue").Value, 0.0#)
        LiftGasCost = Utilities.RemoveDBNulls(RS.Fields("LiftGasValue").Value, 0.0#)

        ' NaN when null, which matches the field's unset value.
        ReservesPressureDependency = Utilities.RemoveDBNulls(RS.Fields("ReservesPressureDependency").Value, Double.NaN)

    End Sub

    ''' <summary>
    ''' The base entity is set up first. Then the production model is created with this instance as
    ''' owner and set to None, until a record or a copy assigns a real type.
    ''' </summary>
    Friend Sub New(ByVal Parent_Scenario As Scenario, ByVal ParentMsEntity As EntityInModel)
        MyBase.New(Parent_Scenario, ParentMsEntity)
        m_ProductionModel = New ProductionModel(Me)
        ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.None
    End Sub

    Public ReadOnly Property Reservoir() As Reservoir
        Get
            ' DirectCast of the model entity; this throws if the entity is not a Reservoir.
            Reservoir = DirectCast(ModelEntity, Reservoir)
        End Get
    End Property

    Public ReadOnly Property GasComposition() As GasComposition
        Get
            GasComposition = m_GasComposition
        End Get
    End Property

    Public ReadOnly Property OilComposition() As OilComposition
        Get
            OilComposition = m_OilComposition
        End Get
    End Property

    Public ReadOnly Property ProductionModel() As ProductionModel Implements IProductionSource.ProductionModel
        Get
            Return m_ProductionModel
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the material balance.
    ''' </summary>
    Public ReadOnly Property CurrentSolutionGOR() As Double Implements IProductionSource.CurrentSolutionGOR
        Get
            Return MaterialBalance.CurrentSolutionGOR
        End Get
    End Property

    ''' <summary>
    ''' These cumulative values come from the Reservoir model entity, not from scenario state.
    ''' </summary>
    Public Function CumOilAtPredStart() As Double Implements IProductionSource.CumOilAtPredStart
        Return Reservoir.CumOilAtPredStart
    End Function

    Public Function CumWaterAtPredStart() As Double Implements IProductionSource.CumWaterAtPredStart
        Return Reservoir.CumWaterAtPredStart
    End Function

    ''' <summary>
    ''' Liquid is water plus oil, so 3,000,000 water and 2,000,000 oil give 5,000,000.
    ''' </summary>
    Public Function CumLiquidAtPredStart() As Double Implements IProductionSource.CumLiquidAtPredStart
        Return CumWaterAtPredStart() + CumOilAtPredStart()
    End Function
    Public Function CumTotalGasAtPredStart() As Double Implements IProductionSource.CumTotalGasAtPredStart
        Return Reservoir.CumTotalGasAtPredStart
    End Function
    Public Function CumProdGasAtPredStart() As Double Implements IProductionSource.CumProdGasAtPredStart
        Return Reservoir.CumProdGasAtPredStart
    End Function
    Public Function CumLiftGasAtPredStart() As Double Implements IProductionSource.CumLiftGasAtPredStart
        Return Reservoir.CumLiftGasAtPredStart
    End Function
    Public Function CumWaterInjAtPredStart() As Double Implements IProductionSource.CumWaterInjAtPredStart
        Return Reservoir.CumWaterInjAtPredStart
    End Function
    Public Function CumGasInjAtPredStart() As Double Implements IProductionSource.CumGasInjAtPredStart
        Return Reservoir.CumGasInjAtPredStart
    End Function

    ''' <summary>
    ''' Taken from element 0 of the reservoir results profile's cumulative operating days.
    ''' </summary>
    Public Function CumOpDaysAtPredStart() As Double Implements IProductionSource.CumOpDaysAtPredStart
        'Called in ScenariosConfigFilem
        Return Reservoir.ResultsProfile.CumulativeOperatingDays(0)
    End Function


    Public ReadOnly Property OilTechnicalUR_FromReservoirProductionModel() As Double 
        'This is the oil UR that is used to estimate the PSS reserves distribution on the ceteris paribus run. 
        Get
            ' Table models use the model's cumulative oil upper bound, and Decline models use the
            ' cut model's TechnicalUR. Any other type raises error 7000, with the reservoir name
            ' and the model type in the message.
            Select Case ProductionModel.ProductionModelType
                Case ProductionModel.ProductionModelTypes.Table
                    OilTechnicalUR_FromReservoirProductionModel = ProductionModel.ModelCumOilUpperBound
                Case ProductionModel.ProductionModelTypes.Decline
                    OilTechnicalUR_FromReservoirProductionModel = ProductionModel.OilWaterDeclineModel.CutModel.TechnicalUR
                Case Else
                    Err.Raise(7000, " Reservoir.OilTechnicalUR_FromReservoirProductionModel", _
                       "Reservoir production model for " & Reservoir.Name & " set to " & ProductionModel.ProductionModelType.ToString & _
                      ". Please contact Evvezo on +44 20 7946 0000")
            End Select
        End Get
    End Property


    Public ReadOnly Property ProducedGasTechnicalUR_FromReservoirProductionModel() As Double
        'This is the produced gas UR that is used to estimate the PSS reserves distribution on the ceteris paribus run. 
        Get
            ' Decline models report a produced gas UR of 0, and Table models use the cumulative
            ' produced gas upper bound. Any other type raises error 7000.
            Select Case ProductionModel.ProductionModelType
                Case ProductionModel.ProductionModelTypes.Table
                    ProducedGasTechnicalUR_FromReservoirProductionModel = ProductionModel.ModelCumProdGasUpperBound
                Case ProductionModel.ProductionModelTypes.Decline
                    ProducedGasTechnicalUR_FromReservoirProductionModel = 0
                Case Else
                    Err.Raise(7000, " Reservoir.GasTechnicalUR_FromReservoirProductionModel", _
                                      "Reservoir production model for " & Reservoir.Name & " set to " & ProductionModel.ProductionModelType.ToString & _
                                      ". Please contact Evvezo on +44 20 7946 0000")
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Built the same way as GetWellsProperties: a fresh list per call, with one scenario
    ''' properties object per well segment.
    ''' </summary>
    Public ReadOnly Property WellsProperties() As List(Of WellProperties)
        Get
            Dim ListOfWellProperties As New List(Of WellProperties)
            Dim W As Well
            For Each W In Reservoir.WellSegments
                ListOfWellProperties.Add(CType(W(ParentScenario), WellProperties))
            Next
            Return ListOfWellProperties
        End Get
    End Property

    ''' <summary>
    ''' Default indexed property. Counted wells add their UR limit, with or without reserve
    ''' multipliers; wells that are excluded add only their cumulative oil at prediction start. For
    ''' example, with an enabled well of UR 10 and a disabled well with cumulative 4, passing False
    ''' gives 14, while passing True uses both wells' UR limits.
    ''' </summary>
    Default Public ReadOnly Property OilUR_Limit(ByVal IncludeDisabledWells As Boolean, Optional ByVal ApplyReserveMultipliers As Boolean = True) As Double
        Get
            Dim OilURSum As Double = 0.0
            Dim Props As WellProperties
            For Each Props In WellsProperties
                If IncludeDisabledWells OrElse Props.Status > NodeStates.AncestorDisabled Then
                    If ApplyReserveMultipliers Then
                        OilURSum += Props.OilUR_Limit
                    Else
                        OilURSum += Props.OilUR_LimitIgnoringReserveMultiplier
                    End If

                Else
                    OilURSum += Props.CumOilAtPredStart
                End If
            Next
            Return OilURSum
        End Get
    End Property
    ''' <summary>
    ''' Follows the same rules as OilUR_Limit, but for produced gas: excluded wells contribute their
    ''' cumulative produced gas at prediction start.
    ''' </summary>
    Public ReadOnly Property ProducedGasUR_Limit(ByVal IncludeDisabledWells As Boolean, Optional ByVal ApplyReserveMultipliers As Boolean = True) As Double
        'In m3
        Get
            Dim GasURSum As Double = 0.0
            Dim Props As WellProperties
            For Each Props In WellsProperties
                If IncludeDisabledWells Or Props.Status > NodeStates.AncestorDisabled Then
                    If ApplyReserveMultipliers Then
                        GasURSum += Props.ProducedGasUR_Limit
                    Else
                        GasURSum += Props.ProducedGasUR_LimitIgnoringReserveMultiplier
                    End If
                Else
                    GasURSum += Props.CumProdGasAtPredStart
                End If
            Next
            Return GasURSum
        End Get
    End Property


    ''' <summary>
    ''' Owned by this instance and released by Delete, after which it returns Nothing.
    ''' </summary>
    Public ReadOnly Property MaterialBalance() As MatBal
        Get
            Return m_MaterialBalance
        End Get
    End Property

    ''' <summary>
    ''' The OilValue, WaterValue and GasValue setters store negative values unchanged, unlike the
    ''' lift gas and injection setters.
    ''' </summary>
    Public Property OilValue() As Double
        Get
            Return m_OilValue
        End Get
        Set(ByVal Value As Double)
            m_OilValue = Value
        End Set
    End Property

    Public Property WaterValue() As Double
        Get
            Return m_WaterValue
        End Get
        Set(ByVal Value As Double)
            m_WaterValue = Value
        End Set
    End Property
    Public Property GasValue() As Double
        Get
            Return m_GasValue
        End Get
        Set(ByVal Value As Double)
            m_GasValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Stores the absolute value, so -0.3 is kept as 0.3.
    ''' </summary>
    Public Property WaterInjectionValue() As Double
        Get
            Return m_WaterInjectionValue
        End Get
        Set(ByVal Value As Double)
            If Value >= 0 Then
                m_WaterInjectionValue = Value
            Else
                m_WaterInjectionValue = -Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stores the absolute value, which keeps the gas injection value non-negative, as with water
    ''' injection and lift gas.
    ''' </summary>
    Public Property GasInjectionValue() As Double
        Get
            Return m_GasInjectionValue
        End Get
        Set(ByVal Value As Double)
            If Value >= 0 Then
                m_GasInjectionValue = Value
            Else
                m_GasInjectionValue = -Value
            End If
        End Set
    End Property

End Class
