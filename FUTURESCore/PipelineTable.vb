' Holds one tubing/pipeline lift table and answers the pressure, bounds, rate and unit questions a
' network node asks of it. ReadPropertiesFromDatabase is the entry point. It copies the axis value
' arrays and the flat BHP table from a DatabasePipeline and maps the text axis definitions to the
' FLO/WFR/GFR/ALQ settings. It then derives default, maximum and minimum rates, and last builds
' the xnyFunction that all pressure lookups go through. TableParametersFromRates and
' RatesFromTableParameters convert between phase rates and table coordinates. Every conversion,
' bounds check and unit factor depends on the settings and counts stored during that load, so the
' load must run first.
Imports System.ComponentModel


''' <summary>
''' The axis arrays, counts and fluid-ratio settings are filled only by ReadPropertiesFromDatabase,
''' so the lookup members have nothing to index until it has run.
''' </summary>
Public Class PipelineTable

    ''' <summary>
    ''' Created at the end of ReadPropertiesFromDatabase and released by Delete; every pressure
    ''' lookup and every default WFR/GFR value in TableParametersFromRates goes through it.
    ''' </summary>
    Private m_ManifoldPressureFn As xnyFunction


    ''' <summary>
    ''' Derived in ReadPropertiesFromDatabase from the last (maximum) entries of the axes; the
    ''' minimum set is filled for fewer components, and only for oil- and gas-based tables.
    ''' </summary>
    Private m_MaxRates As New DoubleFluidSet
    Private m_MinRates As New DoubleFluidSet

    ''' <summary>
    ''' The last THP axis entry; when the table has a single THP value, the pressure properties
    ''' shift their result by the caller's THP minus this value.
    ''' </summary>
    Private m_MaxOrOnlyThp As Double

    ''' <summary>
    ''' Caps the tabulated maximum lift-gas rate at 10000 unless ALQ is an absolute gas rate (GRAT);
    ''' for example an IGLR-derived maximum of 12000 is returned as 10000, while a GRAT maximum of
    ''' 12000 is returned unchanged.
    ''' </summary>
    Public ReadOnly Property MaxLiftGasRate As Double
        Get
            Dim MaxRate As Double = m_MaxRates.LiftGas

            If ALQ <> ALQ_Setting.GRAT Then
                If MaxRate > 10000.0 Then
                    MaxRate = 10000.0
                End If
            End If
            Return MaxRate
        End Get
    End Property


#Region "PROPERTIES"

    ''' <summary>
    ''' Set during loading to the middle flow-axis entry, replaced by 5000 when that entry is below
    ''' 100; DefaultTHP is likewise the middle THP entry, or 500 when there is only one THP value.
    ''' </summary>
    Public DefaultFluidRate As Double
    Public DefaultTHP As Double

    Public GFR As GFR_Setting
    Public WFR As WFR_Setting
    Public ALQ As ALQ_Setting
    Public FLO As FLO_Setting

    ''' <summary>
    ''' Number of entries on each axis, copied from the database pipeline; they give both the
    ''' lengths of the axis arrays and the strides of the flat BHP table index.
    ''' </summary>
    Public NGFR As Integer
    Public NTHP As Integer
    Public NFLO As Integer
    Public NWFR As Integer
    Public NALQ As Integer

    Friend MinimumPressureChange As Double

    Private iParentNodeProps As NodeProperties
    Private m_TableType As DatabasePipeline.VFPTableTypes
    Private m_dbPipelineReadFrom As String

    Public DatabaseId As String
#End Region
    ''' <summary>
    ''' Flat BHP table in field units and its metric copy, computed once at load; the index layout
    ''' is shown in BhpValsArraySubset.
    ''' </summary>
    Private BHPFieldTableValues() As Double
    Private BHPMetricTableValues() As Double

    Enum BoundsViolationTypes
        LessThanMinimum = 0
        MoreThanMaximum = 1
    End Enum

    Enum FLO_Setting
        <Description("Oil Rate")> OIL = 0
        <Description("Gas Rate")> GAS = 1
        <Description("Liquid Rate")> LIQUID = 2
        <Description("Water Rate")> WATER = 3
    End Enum

    Enum ALQ_Setting
        IGLR = 0
        TGLR = 1
        GRAT = 2
        OTHER = 3
        NONE = 4
    End Enum

    Enum WFR_Setting
        WCT = 0
        WOR = 1
        WGR = 2
        NONE = 3
    End Enum

    Enum GFR_Setting
        GLR = 0
        OGR = 1
        GOR = 2
        LGR = 3
        NONE = 4
    End Enum

    ''' <summary>
    ''' Result of a bounds check: the flags say whether any check failed, and the remaining fields
    ''' describe the last failing check.
    ''' </summary>
    Structure IsOutsideBoundsInformation
        ''' <summary>
        ''' Builds the text each time it is read; when IsOutside is False it returns an empty
        ''' string, otherwise e.g. "Current value of THP = 1500 while the maximum value in the
        ''' tubing/pipeline table = 1000".
        ''' </summary>
        Friend ReadOnly Property Message As String

            Get
                If IsOutside Then
                    Dim ViolationString As String = If(TypeOfViolation = BoundsViolationTypes.LessThanMinimum, _
                                                       "minimum", "maximum")

                    Message = "Current value of " & TypeOfInputParameter.ToString() & _
                              " = " & ValueOfParameter.ToString("G4") & _
                         " while the " & ViolationString & " value in the tubing/pipeline table = " & ValueOfBound.ToString("G4")
                Else
                    Message = ""
                End If

            End Get
        End Property
        ''' <summary>
        ''' IsToBeReported is left False for a below-minimum flow rate; IsProhibitedViolation is set
        ''' only for GFR, WFR and ALQ violations, never for FLO or THP.
        ''' </summary>
        Public IsOutside As Boolean
        Public IsToBeReported As Boolean
        Public IsProhibitedViolation As Boolean
        Public TypeOfInputParameter As PipelineInputParameterTypes
        Public TypeOfViolation As BoundsViolationTypes
        Public ValueOfBound As Double
        Public ValueOfParameter As Double
    End Structure

    Enum PipelineInputParameterTypes
        FLO
        THP
        GFR
        WFR
        ALQ
    End Enum


    ''' <summary>
    ''' The order here fixes the order of the input array passed to the manifold pressure function;
    ''' WFR comes before GFR, unlike the FLO, GFR, WFR, ALQ order returned by
    ''' TableParametersFromRates.
    ''' </summary>
    Public Const MFLO As Integer = 0    ' maps to array index in VFP tables
    Public Const MTHP As Integer = 1   ' maps to array index in VFP tables
    Public Const MWFR As Integer = 2
    Public Const MGFR As Integer = 3   ' maps to array index in VFP tables
    Public Const MALQ As Integer = 4   ' maps to array index in VFP tables
    Public Const MBHP As Integer = 5   ' maps to array index in VFP tables

    ''' <summary>
    ''' One axis array per index MFLO to MALQ (five arrays); BHP is not stored here, so MBHP is not
    ''' a valid index into it.
    ''' </summary>
    Friend SetOfValuesArrays(MALQ)() As Double

    ''' <summary>
    ''' Default indexer on the flow axis, so table(i) returns the i-th flow value in field units;
    ''' the indexer and the other *Vals properties treat entry 0 as the minimum and the last entry
    ''' as the maximum.
    ''' </summary>
    Default Friend ReadOnly Property FloVals(Index As Integer) As Double
        Get
            Return SetOfValuesArrays(MFLO)(Index)
        End Get
    End Property

    Friend ReadOnly Property ThpVals(Index As Integer) As Double
        Get
            Return SetOfValuesArrays(MTHP)(Index)
        End Get
    End Property
    Friend ReadOnly Property GfrVals(Index As Integer) As Double
        Get
            Return SetOfValuesArrays(MGFR)(Index)
        End Get
    End Property
    Friend ReadOnly Property WfrVals(Index As Integer) As Double
        Get
            Return SetOfValuesArrays(MWFR)(Index)
        End Get
    End Property

    Friend ReadOnly Property AlqVals(Index As Integer) As Double
        Get
            Return SetOfValuesArrays(MALQ)(Index)
        End Get
    End Property

    Public ReadOnly Property TableType As DatabasePipeline.VFPTableTypes
        Get
            Return m_TableType
        End Get
    End Property

#Region "-  Table parameters and tables  -"

    ''' <summary>
    ''' Reads one axis entry and converts it to metric on request, using the factor that fits the
    ''' table's current FLO/GFR/WFR/ALQ settings.
    ''' </summary>
    Public Function GetParamValue(paramIndex As Integer, valueIndex As Integer, useMetric As Boolean) As Double

        Dim fieldValue As Double = SetOfValuesArrays(paramIndex)(valueIndex)
        If useMetric Then
            Return (fieldValue * GetFieldToMetricConversionFactor(paramIndex))
        Else
            Return fieldValue
        End If

    End Function

    ''' <summary>
    ''' The case numbers follow the M constants: 0 flow, 1 THP, 2 WFR, 3 GFR, 4 ALQ; any other index
    ''' throws.
    ''' </summary>
    Public Function GetParamName(paramIndex As Integer) As String
        Select Case paramIndex
            Case 0
                Return EnumDescriptorUtilities.GetEnumDescription(FLO)
            Case 1
                Return "THP"
            Case 2
                Return EnumDescriptorUtilities.GetEnumDescription(WFR)
            Case 3
                Return EnumDescriptorUtilities.GetEnumDescription(GFR)
            Case 4
                Return EnumDescriptorUtilities.GetEnumDescription(ALQ)
            Case Else
                Throw New FUTUREException("Unrecognized variable index.")
        End Select
    End Function

    ''' <summary>
    ''' Both branches return a new array, so callers can change the result without touching the
    ''' table's axis data.
    ''' </summary>
    Public Function GetParamValuesArray(paramIndex As Integer, useMetric As Boolean) As Double()

        If useMetric Then
            Return GetMetricValues(SetOfValuesArrays(paramIndex), GetFieldToMetricConversionFactor(paramIndex))
        Else
            Return DirectCast(SetOfValuesArrays(paramIndex).Clone(), Double())
        End If
    End Function

    ''' <summary>
    ''' Multiplies each element by one factor into a new array of the same length; an empty input
    ''' gives an empty array.
    ''' </summary>
    Private Shared Function GetMetricValues(fieldValues As Double(), conversionFactor As Double) As Double()
        Dim count As Integer = fieldValues.Length
        Dim metricValues(0 To count - 1) As Double
        For item As Integer = 0 To count - 1
            metricValues(item) = fieldValues(item) * conversionFactor
        Next
        Return metricValues
    End Function

    Public Function FloValsArray(useMetric As Boolean) As Double()
        Return GetParamValuesArray(MFLO, useMetric)
    End Function
    Public Function ThpValsArray(useMetric As Boolean) As Double()
        Return GetParamValuesArray(MTHP, useMetric)
    End Function

    Public Function GfrValsArray(useMetric As Boolean) As Double()
        Return GetParamValuesArray(MGFR, useMetric)
    End Function
    Public Function WfrValsArray(useMetric As Boolean) As Double()
        Return GetParamValuesArray(MWFR, useMetric)
    End Function
    Public Function AlqValsArray(useMetric As Boolean) As Double()
        Return GetParamValuesArray(MALQ, useMetric)
    End Function
    ''' <summary>
    ''' Returns a clone of the stored field or metric BHP table, so the caller receives the whole
    ''' flat array in the index layout used by BhpValsArraySubset.
    ''' </summary>
    Public Function BhpValsArray(useMetric As Boolean) As Double()
        If useMetric Then
            Return DirectCast(BHPMetricTableValues.Clone(), Double())
        Else
            Return DirectCast(BHPFieldTableValues.Clone(), Double())
        End If
    End Function

    ''' <summary>
    ''' Returns the BHP values along one axis while the other four stay fixed. variableIndex follows
    ''' the M constants, and the argument for the swept axis is ignored because the loop overwrites
    ''' it. NA, NG, NW, NT and NF are zero-based entries on the ALQ, GFR, WFR, THP and flow axes.
    ''' </summary>
    Public Function BhpValsArraySubset(variableIndex As Integer,
                                       NA As Integer, NG As Integer, NW As Integer, NT As Integer, NF As Integer, useMetric As Boolean) As Double()

        Dim BHPtable As Double() = If(useMetric,
                BHPMetricTableValues,
                BHPFieldTableValues) ' Choose table to use

        Select Case variableIndex
            Case 0
                Dim count As Integer = NFLO - 1
                Dim bhpArray(0 To count) As Double
                For iFLO As Integer = 0 To count
                    NF = iFLO
                    ' Flow varies fastest, then THP, WFR, GFR and ALQ; with NFLO=3, NTHP=2,
                    ' NWFR=2, NGFR=2 and NA=1, NG=1, NW=0, NT=1, NF=2 the index is 24+12+0+3+2 =
                    ' 41.
                    Dim m As Integer = NA * NFLO * NTHP * NWFR * NGFR + NG * NFLO * NTHP * NWFR + NW * NFLO * NTHP + NT * NFLO + NF
                    bhpArray(iFLO) = BHPtable(m)
                Next
                Return bhpArray
            Case 1
                Dim count As Integer = NTHP - 1
                Dim bhpArray(0 To count) As Double
                For iTHP As Integer = 0 To count
                    NT = iTHP
                    Dim m As Integer = NA * NFLO * NTHP * NWFR * NGFR + NG * NFLO * NTHP * NWFR + NW * NFLO * NTHP + NT * NFLO + NF
                    bhpArray(iTHP) = BHPtable(m)
                Next
                Return bhpArray
            Case 2
                Dim count As Integer = NWFR - 1
                Dim bhpArray(0 To count) As Double
                For iWFR As Integer = 0 To count
                    NW = iWFR
                    Dim m As Integer = NA * NFLO * NTHP * NWFR * NGFR + NG * NFLO * NTHP * NWFR + NW * NFLO * NTHP + NT * NFLO + NF
                    bhpArray(iWFR) = BHPtable(m)
                Next
                Return bhpArray
            Case 3
                Dim count As Integer = NGFR - 1
                Dim bhpArray(0 To count) As Double
                For iGFR As Integer = 0 To count
                    NG = iGFR
                    Dim m As Integer = NA * NFLO * NTHP * NWFR * NGFR + NG * NFLO * NTHP * NWFR + NW * NFLO * NTHP + NT * NFLO + NF
                    bhpArray(iGFR) = BHPtable(m)
                Next
                Return bhpArray
            Case 4
                Dim count As Integer = NALQ - 1
                Dim bhpArray(0 To count) As Double
                For iALQ As Integer = 0 To count
                    NA = iALQ
                    Dim m As Integer = NA * NFLO * NTHP * NWFR * NGFR + NG * NFLO * NTHP * NWFR + NW * NFLO * NTHP + NT * NFLO + NF
                    bhpArray(iALQ) = BHPtable(m)
                Next
                Return bhpArray
            Case Else
                Throw New FUTUREException("Unrecognized variable index.")
        End Select

    End Function
#End Region

    ''' <summary>
    ''' Releases the pressure function and drops the axis arrays and parent link; any later lookup
    ''' through the axis properties or pressure properties will fail.
    ''' </summary>
    Public Sub Delete()
        If (Not (m_ManifoldPressureFn Is Nothing)) Then
            m_ManifoldPressureFn.Delete()
            m_ManifoldPressureFn = Nothing
        End If
        SetOfValuesArrays = Nothing
        iParentNodeProps = Nothing

    End Sub

    ''' <summary>
    ''' Looks the name up through the parent node's model database on every read, so ParentNodeProps
    ''' must be set; returns an empty string when DatabaseId matches no pipeline.
    ''' </summary>
    Public ReadOnly Property DatabaseLongName() As String
        Get
            Dim dbPipeline As DatabasePipeline
            dbPipeline = ParentNodeProps.ParentModel.Database.DatabasePipelineFromId(DatabaseId)
            If dbPipeline IsNot Nothing Then
                DatabaseLongName = dbPipeline.LongName
            Else
                DatabaseLongName = ""
            End If

        End Get
    End Property

    ''' <summary>
    ''' Takes the last ALQ entry as the maximum and entry 0 as the minimum; TableParametersFromRates
    ''' also uses MaxALQ as the ALQ coordinate for OTHER and NONE settings.
    ''' </summary>
    Public ReadOnly Property MaxALQ() As Double
        Get
            Return SetOfValuesArrays(MALQ)(NALQ - 1)
        End Get
    End Property
    Public ReadOnly Property MinALQ() As Double
        Get
            Return SetOfValuesArrays(MALQ)(0)
        End Get
    End Property

    Public Property ParentNodeProps() As NodeProperties
        Get
            ParentNodeProps = iParentNodeProps
        End Get
        Set(ByVal Value As NodeProperties)
            iParentNodeProps = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts phase rates to table coordinates and calls the pressure function with them; the
    ''' caller gets the array that function returns, adjusted for single-THP tables.
    ''' </summary>
    Public ReadOnly Property ManifoldPressureAndDerivatives(OilRate As Double, GasRate As Double,
                                                        WaterRate As Double, THP As Double,
                                                        Optional LiftGasRate As Double = 0.0) As Double()
        Get

            Dim returnArray(0 To MALQ) As Double
            ' derivInputs comes back as FLO, GFR, WFR, ALQ, so elements 1 and 2 are stored
            ' crosswise into MGFR (3) and MWFR (2).
            Dim derivInputs() As Double = TableParametersFromRates(OilRate, GasRate, WaterRate, LiftGasRate)
            returnArray(MFLO) = derivInputs(0)
            returnArray(MTHP) = THP
            returnArray(MGFR) = derivInputs(1)
            returnArray(MWFR) = derivInputs(2)
            returnArray(MALQ) = derivInputs(3)

            Dim manifoldPressureAndDerivs() As Double = m_ManifoldPressureFn.f(returnArray)
            ' With only one THP entry the table cannot vary with THP, so the caller's offset from
            ' that value is added directly to element 5; for a table THP of 200 and a requested
            ' 250, element 5 rises by 50.
            If (NTHP = 1) Then
                manifoldPressureAndDerivs(5) += (THP - m_MaxOrOnlyThp)
            End If
            Return manifoldPressureAndDerivs
        End Get
    End Property
    ''' <summary>
    ''' Same lookup as ManifoldPressureAndDerivatives, but the caller supplies the table coordinates
    ''' directly instead of phase rates.
    ''' </summary>
    Friend ReadOnly Property ManifoldPressureAndDerivsFromTableParams(FloVal As Double, GfrVal As Double,
                                                        WfrVal As Double, ThpVal As Double,
                                                        Optional AlqVal As Double = 0.0) As Double()
        Get
            Dim returnArray(0 To MALQ) As Double
            returnArray(MFLO) = FloVal
            returnArray(MTHP) = ThpVal
            returnArray(MGFR) = GfrVal
            returnArray(MWFR) = WfrVal
            returnArray(MALQ) = AlqVal

            Dim manifoldPressureAndDerivs() As Double = m_ManifoldPressureFn.f(returnArray)
            If (NTHP = 1) Then
                manifoldPressureAndDerivs(5) += (ThpVal - m_MaxOrOnlyThp)
            End If
            Return manifoldPressureAndDerivs
        End Get
    End Property

    ''' <summary>
    ''' Converts rates to table coordinates with the same rules as the pressure lookup and then
    ''' checks those coordinates, so the bounds tested match the point actually evaluated.
    ''' </summary>
    Friend ReadOnly Property IsOutsideTableBounds_Rates(OilRate As Double, GasRate As Double,
                                                        WaterRate As Double, THP As Double,
                                                        Optional LiftGasRate As Double = 0.0) As IsOutsideBoundsInformation
        Get

            Dim TableParams() As Double = TableParametersFromRates(OilRate, GasRate, WaterRate, LiftGasRate)

            Return IsOutsideTableBounds_TableValues(TableParams(0), THP, TableParams(1), TableParams(2), TableParams(3))
        End Get
    End Property

    ''' <summary>
    ''' Checks the axes in the order FLO, THP, GFR, WFR, ALQ. The flags are only ever set, never
    ''' cleared, but each failing check overwrites the parameter, violation type and values. When
    ''' several parameters are outside, the result describes the last one that failed.
    ''' </summary>
    Friend ReadOnly Property IsOutsideTableBounds_TableValues(FloVal As Double, ThpVal As Double, GfrVal As Double,
                                                              WfrVal As Double,
                                                              AlqVal As Double) As IsOutsideBoundsInformation
        Get

            Dim ReturnMessage As IsOutsideBoundsInformation


            ' A tolerance of 1e-6 lets values equal to a table end pass despite rounding; a flow
            ' below the minimum marks IsOutside but not IsToBeReported.
            If FloVal < (FloVals(0) - 0.000001) Then
                ReturnMessage.IsOutside = True
                ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.FLO
                ReturnMessage.TypeOfViolation = BoundsViolationTypes.LessThanMinimum
                ReturnMessage.ValueOfParameter = FloVal
                ReturnMessage.ValueOfBound = FloVals(0)
            End If
            If FloVal > FloVals(NFLO - 1) + 0.000001 Then
                ReturnMessage.IsOutside = True
                ReturnMessage.IsToBeReported = True
                ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.FLO
                ReturnMessage.TypeOfViolation = BoundsViolationTypes.MoreThanMaximum
                ReturnMessage.ValueOfParameter = FloVal
                ReturnMessage.ValueOfBound = FloVals(NFLO - 1)
            End If

            ' A single-THP table is not bounded in THP, since the pressure properties extrapolate
            ' it by the THP offset.
            If NTHP > 1 Then
                If ThpVal < (ThpVals(0) - 0.000001) Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.THP
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.LessThanMinimum
                    ReturnMessage.ValueOfParameter = ThpVal
                    ReturnMessage.ValueOfBound = ThpVals(0)
                End If
                If ThpVal > (ThpVals(NTHP - 1) + 0.000001) Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.THP
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.MoreThanMaximum
                    ReturnMessage.ValueOfParameter = ThpVal
                    ReturnMessage.ValueOfBound = ThpVals(NTHP - 1)
                End If
            End If

            ' No GFR or WFR axis is checked when its setting is NONE, that is, when the database
            ' definition was empty.
            If GFR <> GFR_Setting.NONE Then
                If GfrVal < (GfrVals(0) - 0.000001) Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.IsProhibitedViolation = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.GFR
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.LessThanMinimum
                    ReturnMessage.ValueOfParameter = GfrVal
                    ReturnMessage.ValueOfBound = GfrVals(0)
                End If
                If GfrVal > (GfrVals(NGFR - 1) + 0.000001) Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.IsProhibitedViolation = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.GFR
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.MoreThanMaximum
                    ReturnMessage.ValueOfParameter = GfrVal
                    ReturnMessage.ValueOfBound = GfrVals(NGFR - 1)
                End If
            End If

            If WFR <> WFR_Setting.NONE Then
                If WfrVal < (WfrVals(0) - 0.000001) Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.IsProhibitedViolation = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.WFR
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.LessThanMinimum
                    ReturnMessage.ValueOfParameter = WfrVal
                    ReturnMessage.ValueOfBound = WfrVals(0)
                End If
                If WfrVal > WfrVals(NWFR - 1) + 0.000001 Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.IsProhibitedViolation = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.WFR
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.MoreThanMaximum
                    ReturnMessage.ValueOfParameter = WfrVal
                    ReturnMessage.ValueOfBound = WfrVals(NWFR - 1)
                End If
            End If

            ' ALQ is checked only when the table has more than one ALQ entry, matching
            ' TableParametersFromRates, which leaves ALQ at 0 otherwise.
            If NALQ > 1 Then
                If AlqVal < (AlqVals(0) - 0.000001) Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.IsProhibitedViolation = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.ALQ
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.LessThanMinimum
                    ReturnMessage.ValueOfParameter = AlqVal
                    ReturnMessage.ValueOfBound = AlqVals(0)
                End If
                If AlqVal > (AlqVals(NALQ - 1) + 0.000001) Then
                    ReturnMessage.IsOutside = True
                    ReturnMessage.IsToBeReported = True
                    ReturnMessage.IsProhibitedViolation = True
                    ReturnMessage.TypeOfInputParameter = PipelineInputParameterTypes.ALQ
                    ReturnMessage.TypeOfViolation = BoundsViolationTypes.MoreThanMaximum
                    ReturnMessage.ValueOfParameter = AlqVal
                    ReturnMessage.ValueOfBound = AlqVals(NALQ - 1)
                End If
            End If

            ' When nothing fails, the structure keeps its default values: IsOutside False and an
            ' empty Message.
            Return ReturnMessage

        End Get
    End Property

    Friend ReadOnly Property ManifoldPressureFn As xnyFunction
        Get
            Return m_ManifoldPressureFn
        End Get
    End Property

    ''' <summary>
    ''' Builds FLO, GFR, WFR, ALQ from phase rates, with liquid taken as oil plus water. A ratio
    ''' whose denominator is zero falls back to the first boundary entry of that axis in the
    ''' pressure function. For example oil 800, water 200, gas 500 gives liquid 1000, WCT 0.2 and
    ''' GOR 0.625.
    ''' </summary>
    Friend Function TableParametersFromRates(OilRate As Double, GasRate As Double,
                                             WaterRate As Double, LiftGasRate As Double) As Double()
        ' create output with 4 values
        ' FLO, GFR, WFR, ALQ

        Dim LiquidRate As Double, FloValue As Double, WfrValue As Double, GfrValue As Double, AlqValue As Double

        ' Only FLO settings outside the enum reach the Case Else below, and loading never assigns
        ' one, so the throw there is not reached for a table read through
        ' ReadPropertiesFromDatabase.
        LiquidRate = OilRate + WaterRate
        Select Case FLO
            Case FLO_Setting.OIL
                FloValue = OilRate
            Case FLO_Setting.GAS
                FloValue = GasRate
            Case FLO_Setting.LIQUID
                FloValue = LiquidRate
            Case FLO_Setting.WATER
                FloValue = WaterRate
            Case Else
                Throw New ApplicationException("Unexpected flow rate variable, '" & FLO.ToString & "' in the pipeline table of " & _
                                               ParentNodeProps.Name & _
                                               ". Please contact Support - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select

        ' This default also stands when WFR is NONE, because no case below matches; GfrValue is
        ' handled the same way.
        WfrValue = m_ManifoldPressureFn.Boundaries(MWFR)(0) ' default value
        Select Case WFR
            Case WFR_Setting.WOR
                If OilRate > 0 Then
                    WfrValue = WaterRate / OilRate   ' water-oil_ratio
                End If
            Case WFR_Setting.WGR
                If GasRate > 0 Then
                    WfrValue = WaterRate / GasRate   ' water-gas ratio
                End If
            Case WFR_Setting.WCT
                If LiquidRate > 0 Then
                    WfrValue = WaterRate / LiquidRate 'water-cut
                End If
                ' no case else
        End Select

        GfrValue = m_ManifoldPressureFn.Boundaries(MGFR)(0)   ' default value
        Select Case GFR
            Case GFR_Setting.GLR
                If LiquidRate > 0 Then
                    GfrValue = GasRate / LiquidRate  ' gas liquid ratio
                End If
            Case GFR_Setting.OGR
                If GasRate > 0 Then
                    GfrValue = OilRate / GasRate
                End If
            Case GFR_Setting.GOR
                If OilRate > 0 Then
                    GfrValue = GasRate / OilRate
                End If
            Case GFR_Setting.LGR
                If GasRate > 0 Then
                    GfrValue = LiquidRate / GasRate
                End If
                ' No Case else
        End Select

        ' With a single ALQ entry AlqValue stays 0; that is harmless because the bounds check also
        ' skips ALQ in that case.
        If NALQ > 1 Then
            Select Case ALQ
                Case ALQ_Setting.IGLR
                    If LiquidRate > 0 Then
                        AlqValue = LiftGasRate / LiquidRate  '   lift-gas/liquid ratio
                    Else ' Probably not very realistic
                        AlqValue = 0.0
                    End If
                Case ALQ_Setting.TGLR
                    If LiquidRate > 0 Then
                        AlqValue = (GasRate + LiftGasRate) / LiquidRate
                    Else
                        ' With no liquid the TGLR ratio is undefined, so a large fixed value of
                        ' 1000 is used instead.
                        AlqValue = 1000 ' realy quite large ...
                    End If
                Case ALQ_Setting.GRAT
                    AlqValue = LiftGasRate
                ' OTHER and NONE carry no rate meaning, so the table's largest ALQ entry is used.
                Case Else
                    AlqValue = MaxALQ
            End Select
        End If
        Return New Double() {FloValue, GfrValue, WfrValue, AlqValue}
    End Function

    ''' <summary>
    ''' Inverse of TableParametersFromRates; returns oil, gas, water and lift-gas rates, choosing
    ''' the production formula only for PROD tables and the injection formula for every other table
    ''' type.
    ''' </summary>
    Friend Function RatesFromTableParameters(FloVal As Double, GfrVal As Double,
                                             WfrVal As Double, AlqVal As Double) As Double()
        If TableType = DatabasePipeline.VFPTableTypes.PROD Then
            Return RatesFromTableParameters_PROD(FloVal, GfrVal, WfrVal, AlqVal)
        Else
            Return RatesFromTableParameters_INJ(FloVal, GfrVal, WfrVal, AlqVal)
        End If
    End Function

    ''' <summary>
    ''' Injection tables carry a single phase: the flow value becomes the gas rate when FLO is GAS
    ''' and the water rate otherwise; the ratio and ALQ arguments are not used.
    ''' </summary>
    Private Function RatesFromTableParameters_INJ(FloVal As Double, GfrVal As Double,
                                             WfrVal As Double, AlqVal As Double) As Double()
        ' create output with 4 values
        ' oil rate, gas rate, water rate, lift gas rate

        Dim Qg As Double
        Dim Qw As Double

        If FLO = FLO_Setting.GAS Then
            Qg = FloVal
        Else ' WATER ONLY
            Qw = FloVal
        End If
        Return New Double() {0.0, Qg, Qw, 0.0}
    End Function


    ''' <summary>
    ''' The GFR/WFR pair is first turned into phase fractions FRo, FRw and FRg of the total stream.
    ''' The FLO value then scales them to rates, and the lift-gas rate is derived from ALQ last,
    ''' because it depends on the oil, water and gas rates.
    ''' </summary>
    Private Function RatesFromTableParameters_PROD(FloVal As Double, GfrVal As Double,
                                             WfrVal As Double, AlqVal As Double) As Double()
        ' create output with 4 values
        ' oil rate, gas rate, water rate, lift gas rate

        Dim Qo As Double, Qg As Double, Qw As Double, Qliq As Double, Qa As Double
        Dim GfrRatio As Double
        Dim WfrRatio As Double
        Dim FRo As Double, FRw As Double, FRg As Double


        ' Calculate the following smoothed fractional rates for Gas, Oil and Water
        ' This is taken from a two-phase pipeflow code
        '
        '           frCO = q_CO / (q_CO + q_WO + q_CW)  = FRo
        '           frWO = q_WO / (q_CO + q_WO + q_CW)
        '           frCW = q_CW / (q_CO + q_WO + q_CW)
        '
        '           qtot_OW = q_CO + q_WO + q_CW
        '
        ' FLO and ALQ always appear in the form of additive combinations of Qo, Qw and Qg,
        ' so we only need to know the fractional qty of (FRo,FRw,FRg) so we can calculate the required
        ' rates when the total fluid rate is supplied (via the Flo arg) 
        ' Example that demonstrates the above is; oil rate = FRo * totalFluid ;
        ' water rate = FRw * totalFluid, etc.
        ' Since we know that FRo + FRw + FRg = 1.0, we only calculate FRo and FRw and arrive at FRg.
        ' In reality we do not need FRg

        Select Case GFR
            ' OGR is oil per gas, so each WFR form is converted to water per gas before the
            ' fractions are normalised against gas; OGR 2 with WGR 1 gives FRg 0.25, FRo 0.5, FRw
            ' 0.25.
            Case GFR_Setting.OGR
                GfrRatio = GfrVal
                Select Case WFR
                    Case WFR_Setting.WCT
                        ' WCT/(1-WCT) is water per oil, and multiplying by OGR turns it into water
                        ' per gas.
                        WfrRatio = (WfrVal / (1.0 - WfrVal)) * GfrRatio
                    Case WFR_Setting.WGR
                        WfrRatio = WfrVal
                    Case WFR_Setting.WOR
                        WfrRatio = WfrVal * GfrRatio
                End Select
                FRg = 1.0 / (GfrRatio + WfrRatio + 1.0)
                FRo = GfrRatio * FRg
                FRw = WfrRatio * FRg
            Case GFR_Setting.GOR
                ' GOR is Rg/Ro
                GfrRatio = GfrVal
                Select Case WFR
                    Case WFR_Setting.WCT
                        WfrRatio = (WfrVal / (1.0 - WfrVal))
                    Case WFR_Setting.WGR
                        WfrRatio = WfrVal * GfrRatio
                    Case WFR_Setting.WOR
                        WfrRatio = WfrVal
                End Select
                ' Normalised against oil: GOR 0.5 with WOR 1 gives FRo = 1/2.5 = 0.4, FRg 0.2, FRw
                ' 0.4.
                FRo = 1.0 / (GfrRatio + WfrRatio + 1.0)
                FRg = GfrRatio * FRo
                FRw = WfrRatio * FRo

            ' With GLR, the water ratio is kept as a fraction of liquid, so the WOR branch
            ' converts WOR to water cut as WOR/(1+WOR).
            Case GFR_Setting.GLR
                ' GLR is Gas + Oil /Rtot
                GfrRatio = GfrVal
                Select Case WFR
                    Case WFR_Setting.WCT
                        WfrRatio = WfrVal
                    Case WFR_Setting.WGR
                        WfrRatio = (WfrVal * GfrRatio)
                    Case WFR_Setting.WOR
                        WfrRatio = (1.0 - (1.0 / (1 + WfrVal)))
                End Select

                ' GLR 3 with WCT 0.25 gives FRg 0.75, FRw 0.0625 and FRo 0.1875, which reproduces
                ' both ratios.
                FRg = GfrRatio / (GfrRatio + 1.0)
                FRw = WfrRatio * (1.0 - FRg)
                FRo = 1.0 - FRg - FRw

            ' LGR is liquid per gas; the WFR value is converted to water per gas so that the oil
            ' part is the remainder.
            Case GFR_Setting.LGR

                ' LGR is Liquid/Gas ratio
                Dim LGR As Double = GfrVal
                Select Case WFR
                    Case WFR_Setting.WCT
                        WfrRatio = WfrVal * LGR
                    Case WFR_Setting.WGR
                        WfrRatio = WfrVal
                    Case WFR_Setting.WOR
                        WfrRatio = (1.0 - (1.0 / (1 + WfrVal))) * LGR
                End Select
                ' The remainder is oil per gas; LGR 4 with WCT 0.5 gives water 2 and oil 2 per
                ' gas, so FRg = 1/5 = 0.2, FRo 0.4, FRw 0.4.
                Dim FR_Liquid As Double = LGR - WfrRatio
                FRg = 1.0 / (FR_Liquid + WfrRatio + 1.0)
                FRo = FR_Liquid * FRg
                FRw = WfrRatio * FRg
        End Select


        ' Whichever phase FLO names fixes Qtot, and the fractions give the rest; in the GOR
        ' example above an oil rate of 100 gives Qtot 250, gas 50 and water 100.
        Dim Qtot As Double
        Select Case FLO
            Case FLO_Setting.OIL
                Qo = FloVal
                Qtot = Qo / FRo
                Qg = FRg * Qtot
            Case FLO_Setting.GAS
                Qg = FloVal
                Qtot = FloVal / FRg
                Qo = FRo * Qtot
            Case FLO_Setting.LIQUID
                Qtot = FloVal / (FRo + FRw)
                Qo = FRo * Qtot
                Qg = FRg * Qtot
            ' A water-rate table is treated as pure water: FRw is forced to 1, so oil and gas stay
            ' 0.
            Case FLO_Setting.WATER
                FRw = 1.0
                Qtot = FloVal
        End Select
        Qw = FRw * Qtot

        ' TGLR counts total gas, so produced gas is subtracted to leave lift gas; TGLR 2 with
        ' liquid 200 and gas 50 gives 350. OTHER and NONE give no lift gas.
        Select Case ALQ
            Case ALQ_Setting.IGLR
                Qa = AlqVal * (Qo + Qw)
            Case ALQ_Setting.TGLR
                Qa = AlqVal * (Qo + Qw) - Qg
            Case ALQ_Setting.GRAT
                Qa = AlqVal
            Case Else
                Qa = 0.0
        End Select
        Return New Double() {Qo, Qg, Qw, Qa}
    End Function

    Public ReadOnly Property DBPipelineReadFrom() As String
        Get
            Return m_dbPipelineReadFrom
        End Get
    End Property

    ''' <summary>
    ''' Passes the pipeline's own name, database and ID, so a table built this way needs no
    ''' ParentNodeProps during loading.
    ''' </summary>
    Public Shared Function CreateFromDBPipeline(DBPipeline As DatabasePipeline) As PipelineTable
        Dim NewPipelineTable As New PipelineTable()
        NewPipelineTable.ReadPropertiesFromDatabasePipeline(DBPipeline)
        Return NewPipelineTable
    End Function
    Private Sub ReadPropertiesFromDatabasePipeline(DBPipeline As DatabasePipeline)
        Me.ReadPropertiesFromDatabase(DBPipeline.LongName, DBPipeline.Database, DBPipeline.ID)
    End Sub
    ''' <summary>
    ''' Each blank or missing argument falls back to the parent node (name, model database) or to
    ''' DatabaseId, so ParentNodeProps must be set when any argument is omitted. This method alone
    ''' fills the axes, settings, counts, default and limit rates, table type, metric BHP copy and
    ''' pressure function.
    ''' </summary>
    Friend Sub ReadPropertiesFromDatabase(Optional sourceName As String = "",
                                          Optional db As FUTUREDatabase = Nothing,
                                          Optional dbPipelineID As String = "")

        If String.IsNullOrWhiteSpace(sourceName) Then
            sourceName = ParentNodeProps.Name
        End If
        If db Is Nothing Then
            db = ParentNodeProps.ParentModel.Database
        End If
        If String.IsNullOrWhiteSpace(dbPipelineID) Then
            dbPipelineID = DatabaseId
        End If

        Dim dbPipeline As DatabasePipeline

        dbPipeline = db.DatabasePipelineFromId(dbPipelineID)
        If (dbPipeline Is Nothing) Then
            Throw New FUTUREException(String.Format("Unable to find the pipeline/tubing table '{0}' required for node/well '{1}'",
                                                    dbPipelineID, sourceName))
        End If


        ' Must run before the value arrays and counts below are read from dbPipeline.
        dbPipeline.ReadArraysFromDatabase()

        SetOfValuesArrays(MFLO) = dbPipeline.FLO_values
        SetOfValuesArrays(MTHP) = dbPipeline.THP_values
        SetOfValuesArrays(MWFR) = dbPipeline.WFR_values
        SetOfValuesArrays(MGFR) = dbPipeline.GFR_values
        SetOfValuesArrays(MALQ) = dbPipeline.ALQ_values
        BHPFieldTableValues = dbPipeline.BHP_values

        ' Axis definitions are matched as exact upper-case strings; an unknown FLO, WFR or GFR
        ' text throws, naming the node, while an empty WFR or GFR text maps to NONE.
        Select Case dbPipeline.FLO_defn
            Case "OIL"
                FLO = FLO_Setting.OIL
            Case "GAS"
                FLO = FLO_Setting.GAS
            Case "LIQUID", "LIQ"
                FLO = FLO_Setting.LIQUID
            Case "WAT", "WATER"
                FLO = FLO_Setting.WATER
            Case Else
                Throw New FUTUREException("Unexpected FLO setting, '" & dbPipeline.FLO_defn & "', for node/well '" & sourceName & "'")
        End Select

        Select Case dbPipeline.WFR_defn
            Case "WCT"
                WFR = WFR_Setting.WCT       ' water-cut volume fraction
            Case "WGR"
                WFR = WFR_Setting.WGR       ' water-gas volume ratio
            Case "WOR"
                WFR = WFR_Setting.WOR       ' water-oil volume ratio
            Case ""
                WFR = WFR_Setting.NONE       ' not defined - so, presumably, assumed zero
            Case Else
                Throw New FUTUREException("Unexpected WFR setting, '" & dbPipeline.WFR_defn & "', for node/well '" & sourceName & "'")
        End Select

        Select Case dbPipeline.GFR_defn
            Case "GLR"
                GFR = GFR_Setting.GLR
            Case "GOR"
                GFR = GFR_Setting.GOR
            Case "LGR"
                GFR = GFR_Setting.LGR
            Case "OGR"
                GFR = GFR_Setting.OGR
            Case ""
                GFR = GFR_Setting.NONE
            Case Else
                Throw New FUTUREException("Unexpected GFR setting, '" & dbPipeline.GFR_defn & "', for node/well '" & sourceName & "'")
        End Select

        ' Enum.Parse requires the text to match an ALQ_Setting member name exactly and throws
        ' ArgumentException otherwise; an empty definition means OTHER.
        If dbPipeline.ALQ_defn <> "" Then
            ALQ = CType([Enum].Parse(GetType(ALQ_Setting), dbPipeline.ALQ_defn), ALQ_Setting)
        Else
            ALQ = ALQ_Setting.OTHER
        End If

        NFLO = dbPipeline.NFLO
        NTHP = dbPipeline.NTHP
        NWFR = dbPipeline.NWFR
        NGFR = dbPipeline.NGFR
        NALQ = dbPipeline.NALQ

        ' At least two flow entries are required; fewer would leave no flow range for the
        ' default-rate and bounds logic.
        If (NFLO <= 1) Then
            Throw New FUTUREException(sourceName & " - pipeline needs to have more than one main flow rate entry (NFLO > 1")
        End If

        ' Integer division picks the middle entry: with 5 flow entries, index 2.
        DefaultFluidRate = SetOfValuesArrays(MFLO)(NFLO \ 2)
        If DefaultFluidRate < 100.0 Then
            DefaultFluidRate = 5000.0
        End If

        If NTHP > 1 Then
            DefaultTHP = SetOfValuesArrays(MTHP)(NTHP \ 2)
        Else
            DefaultTHP = 500
        End If
        ' The last THP entry; for single-THP tables it is the one reference value used by the
        ' pressure properties.
        m_MaxOrOnlyThp = SetOfValuesArrays(MTHP)(NTHP - 1)

        ' set missing max rates to NaN
        m_MaxRates *= Double.NaN
        ' Limit rates come from the last (maximum) and first (minimum) axis entries; how phases
        ' are reached depends on which phase FLO names and how the ratios are defined relative to
        ' it.
        Select Case FLO
            Case FLO_Setting.OIL
                m_MaxRates.Oil = SetOfValuesArrays(MFLO)(NFLO - 1)
                m_MinRates.Oil = SetOfValuesArrays(MFLO)(0)
                Select Case WFR
                    Case WFR_Setting.WCT
                        ' WCT/(1-WCT) is water per oil: an oil maximum of 1000 with a maximum
                        ' water cut of 0.5 gives 1000 of water.
                        m_MaxRates.Water = m_MaxRates.Oil * (1 / (1 - SetOfValuesArrays(MWFR)(NWFR - 1)) - 1)
                        m_MinRates.Water = m_MinRates.Oil * (1 / (1 - SetOfValuesArrays(MWFR)(0)) - 1)
                    Case WFR_Setting.WOR
                        m_MaxRates.Water = m_MaxRates.Oil * SetOfValuesArrays(MWFR)(NWFR - 1)
                        m_MinRates.Water = m_MinRates.Oil * SetOfValuesArrays(MWFR)(0)
                End Select

                Select Case GFR
                    Case GFR_Setting.GOR
                        m_MaxRates.ProducedGas = m_MaxRates.Oil * SetOfValuesArrays(MGFR)(NGFR - 1)
                        m_MinRates.ProducedGas = m_MinRates.Oil * SetOfValuesArrays(MGFR)(0)
                    Case GFR_Setting.GLR
                        ' GLR needs the water rate to get gas, while WGR needs the gas rate to get
                        ' water, so this combination cannot be resolved in this branch and loading
                        ' stops.
                        If WFR = WFR_Setting.WGR Then
                            Throw New ApplicationException(sourceName & " pipeline data. Cannot use GLR and WGR")
                        End If

                        m_MaxRates.ProducedGas = (m_MaxRates.Oil + m_MaxRates.Water) *
                             SetOfValuesArrays(MGFR)(NGFR - 1)
                        m_MinRates.ProducedGas = (m_MinRates.Oil + m_MinRates.Water) *
                             SetOfValuesArrays(MGFR)(0)
                    Case GFR_Setting.OGR
                        Dim dum As Double = SetOfValuesArrays(MGFR)(0)
                        If (dum = 0.0) Then
                            Throw New ApplicationException(sourceName & " pipeline data. OGR should not be zero")
                        End If
                        m_MaxRates.ProducedGas = m_MaxRates.Oil / dum
                        dum = SetOfValuesArrays(MGFR)(NGFR - 1)
                        If (dum = 0.0) Then
                            Throw New ApplicationException(sourceName & " pipeline data. OGR should not be zero")
                        End If
                        m_MinRates.ProducedGas = m_MinRates.Oil / dum
                End Select

                ' Placed after the GFR block because WGR water depends on the produced-gas rate
                ' computed there.
                If WFR = WFR_Setting.WGR Then
                    m_MaxRates.Water = m_MaxRates.ProducedGas * SetOfValuesArrays(MWFR)(NWFR - 1)
                    m_MinRates.Water = m_MinRates.ProducedGas * SetOfValuesArrays(MWFR)(0)
                End If

            ' Gas-based table: oil or liquid limits are reached by dividing or multiplying the gas
            ' limit by the ratio entries, and water from whichever of oil or gas its ratio refers
            ' to.
            Case FLO_Setting.GAS
                m_MaxRates.ProducedGas = SetOfValuesArrays(MFLO)(NFLO - 1)
                m_MinRates.ProducedGas = SetOfValuesArrays(MFLO)(0)

                Select Case GFR
                    Case GFR_Setting.GOR
                        Dim dum As Double = SetOfValuesArrays(MGFR)(0)
                        If (dum = 0.0) Then
                            Throw New ApplicationException(sourceName & " pipeline data. GOR should not be zero")
                        End If
                        m_MaxRates.Oil = m_MaxRates.ProducedGas / dum

                    Case GFR_Setting.GLR
                        Dim dum As Double = SetOfValuesArrays(MGFR)(0)
                        If (dum = 0.0) Then
                            Throw New ApplicationException(sourceName & " pipeline data. GLR should not be zero")
                        End If
                        m_MaxRates.Liquid = m_MaxRates.ProducedGas / dum
                        m_MaxRates.Oil = m_MaxRates.Liquid

                    Case GFR_Setting.LGR
                        m_MaxRates.Liquid = m_MaxRates.ProducedGas *
                        SetOfValuesArrays(MGFR)(NGFR - 1)

                        m_MaxRates.Oil = m_MaxRates.Liquid

                    Case GFR_Setting.OGR
                        m_MaxRates.Oil = m_MaxRates.ProducedGas *
                        SetOfValuesArrays(MGFR)(NGFR - 1)
                End Select

                Select Case WFR
                    Case WFR_Setting.WOR
                        m_MaxRates.Water = m_MaxRates.Oil * SetOfValuesArrays(MWFR)(NWFR - 1)
                    Case WFR_Setting.WGR
                        m_MaxRates.Water = m_MaxRates.ProducedGas *
                         SetOfValuesArrays(MWFR)(NWFR - 1)
                    Case WFR_Setting.WCT
                        m_MaxRates.Water = m_MaxRates.Oil * (1 / (1 - SetOfValuesArrays(MWFR)(NWFR - 1)) - 1)
                End Select
                If WFR = WFR_Setting.WGR Then
                    m_MaxRates.Water = m_MaxRates.ProducedGas * SetOfValuesArrays(MWFR)(NWFR - 1)
                End If

            ' Liquid-based table: liquid is split into oil and water fractions. WGR cannot be used
            ' here because no gas rate exists yet, so loading stops with NotSupportedException.
            Case FLO_Setting.LIQUID
                Dim WaterFrac As Double
                Dim OilFrac As Double
                m_MaxRates.Liquid = SetOfValuesArrays(MFLO)(NFLO - 1)
                Select Case WFR
                    Case WFR_Setting.WCT
                        WaterFrac = SetOfValuesArrays(MWFR)(NWFR - 1)
                        OilFrac = 1.0 - SetOfValuesArrays(MWFR)(0)
                    Case WFR_Setting.WOR
                        ' Converts WOR to a water fraction of liquid: WOR 3 gives 0.75, and
                        ' 1/(1+WOR) gives the matching oil fraction.
                        WaterFrac = 1.0 - 1.0 / (1 + SetOfValuesArrays(MWFR)(NWFR - 1))
                        OilFrac = 1.0 / (1 + SetOfValuesArrays(MWFR)(0))
                    Case WFR_Setting.WGR
                        Throw New NotSupportedException("Pipeline table with liquid flow rate and WGR water-fraction is currently not handled." & _
                                                     "Please contact Support - tel +00 00 0000 0000 or email support@vendor.example. ")
                End Select
                m_MaxRates.Oil = m_MaxRates.Liquid * OilFrac
                m_MaxRates.Water = m_MaxRates.Liquid * WaterFrac

                Select Case GFR
                    Case GFR_Setting.GOR
                        m_MaxRates.ProducedGas = m_MaxRates.Oil * SetOfValuesArrays(MGFR)(NGFR - 1)

                    Case GFR_Setting.GLR
                        m_MaxRates.ProducedGas = m_MaxRates.Liquid * SetOfValuesArrays(MGFR)(NGFR - 1)

                    Case GFR_Setting.LGR
                        m_MaxRates.ProducedGas = m_MaxRates.Liquid / SetOfValuesArrays(MGFR)(0)

                    Case GFR_Setting.OGR
                        m_MaxRates.ProducedGas = m_MaxRates.Oil / SetOfValuesArrays(MGFR)(0)
                End Select
            Case FLO_Setting.WATER
                m_MaxRates.Water = SetOfValuesArrays(MFLO)(NFLO - 1)
            Case Else
                Throw New NotImplementedException("Unexpected pipeline flow variable, '" & FLO.ToString & _
                                                  "'. Please contact Support - tel +00 00 0000 0000 or email support@vendor.example. ")
        End Select

        ' The lift-gas limit follows the ALQ meaning: a direct rate for GRAT, and ratio times
        ' liquid (less produced gas for TGLR) for the ratio forms; OTHER and NONE leave it unset.
        Select Case ALQ
            Case ALQ_Setting.GRAT
                m_MaxRates.LiftGas = SetOfValuesArrays(MALQ)(NALQ - 1)
            Case ALQ_Setting.TGLR
                m_MaxRates.LiftGas = SetOfValuesArrays(MALQ)(NALQ - 1) * _
                                      (m_MaxRates.Oil + m_MaxRates.Water) -
                                      m_MinRates.ProducedGas
            Case ALQ_Setting.IGLR
                m_MaxRates.LiftGas = SetOfValuesArrays(MALQ)(NALQ - 1) * _
                                      (m_MaxRates.Oil + m_MaxRates.Water)
        End Select

        ' Total gas excludes lift gas when no lift-gas limit was derived, so a NaN lift gas does
        ' not spread into the total.
        If Double.IsNaN(m_MaxRates.LiftGas) Then
            m_MaxRates.TotalGas = m_MaxRates.ProducedGas
        Else
            m_MaxRates.TotalGas = m_MaxRates.ProducedGas + m_MaxRates.LiftGas
        End If

        m_TableType = dbPipeline.VfpTableType ' would like to get this from table/data in some way

        ' BHP table arrangement:   BHP( A,F,T,W,G ) = FBHP(A,F,T,W,G) 
        ' m = NA*NFLO*NTHP*NWFR*NGFR + NG*NFLO*NTHP*NWFR + NW*NFLO*NTHP +NT*NFLO + NF
        ' So BHP( A,F,T,W,G ) = FBHPtable(m) 

        ' BHPtable(M) = FBHPtable(NA,NF,NT,NW,NG)
        BHPMetricTableValues = GetMetricValues(BHPFieldTableValues,
                                GetFieldToMetricConversionFactor(MBHP))
        m_dbPipelineReadFrom = dbPipeline.LongName


        ' Built last, after all arrays are assigned, and given the field-unit axis arrays and BHP
        ' table, so the coordinates passed to it must be in field units.
        m_ManifoldPressureFn = New xnyFunction
        m_ManifoldPressureFn.LoadData(SetOfValuesArrays, BHPFieldTableValues)

    End Sub
    ''' <summary>
    ''' Maps an M-constant index to a parameter type; BHP shares the THP factor because both are
    ''' pressures, and unknown indices convert with factor 1.
    ''' </summary>
    Friend Function GetFieldToMetricConversionFactor(paramIndex As Integer) As Double
        Dim pipeParam As PipelineInputParameterTypes
        Select Case paramIndex
            Case MFLO
                pipeParam = PipelineInputParameterTypes.FLO
            Case MTHP, MBHP
                pipeParam = PipelineInputParameterTypes.THP
            Case MGFR
                pipeParam = PipelineInputParameterTypes.GFR
            Case MWFR
                pipeParam = PipelineInputParameterTypes.WFR
            Case MALQ
                pipeParam = PipelineInputParameterTypes.ALQ
            Case Else
                Return 1.0
        End Select
        Return GetFieldToMetricConversionFactor(pipeParam)
    End Function
    ''' <summary>
    ''' The result depends on the current FLO, GFR, WFR and ALQ settings, so it is valid only after
    ''' loading; dimensionless ratios such as WCT and WOR return 1.
    ''' </summary>
    Friend Function GetFieldToMetricConversionFactor(paramIndex As PipelineInputParameterTypes) As Double

        Select Case paramIndex
            Case PipelineInputParameterTypes.FLO         ' stb/scf  etc 
                If FLO = FLO_Setting.GAS Then
                    Return ftKSCFtoM3 ' kscf to m^3
                Else
                    Return ftSTBtoM3 ' stb to m^3
                End If
            Case PipelineInputParameterTypes.THP   ' maps to array index in VFP tables
                Return ftPSItoBAR ' psi to bar
            Case PipelineInputParameterTypes.GFR ' scf / stb
                ' OGR and LGR are liquid per gas, the inverse of GOR and GLR, so they take the
                ' inverse-unit factor.
                If (GFR = GFR_Setting.OGR) OrElse
                    (GFR = GFR_Setting.LGR) Then
                    Return 0.005614625905544132 ' stb/kscf to m^3/m^3
                Else
                    Return ftKSCFperSTBtoM3perM3 ' kscf/stb to m^3/m^3
                End If
            Case PipelineInputParameterTypes.WFR ' scf / stb
                ' Only WGR has volume units; water cut and WOR are dimensionless.
                If (WFR = WFR_Setting.WGR) Then
                    Return 0.005614625905544132 ' stb/kscf to m^3/m^3
                Else
                    Return 1.0
                End If
            Case PipelineInputParameterTypes.ALQ  ' maps to array index in VFP tables
                Select Case ALQ
                    Case ALQ_Setting.TGLR, ALQ_Setting.IGLR
                        Return ftKSCFperSTBtoM3perM3 ' kscf/stb to m^3/m^3
                    Case ALQ_Setting.GRAT
                        Return ftKSCFtoM3 ' kscf to m^3
                    Case Else
                        Return 1.0
                End Select
            Case Else
                Return 1.0
        End Select
    End Function

    ''' <summary>
    ''' Uses the same index-to-parameter mapping as GetFieldToMetricConversionFactor, so the unit
    ''' text always matches the factor applied to the same index.
    ''' </summary>
    Public Function GetUnitsString(paramIndex As Integer, useMetric As Boolean) As String
        Dim pipeParam As PipelineInputParameterTypes
        Select Case paramIndex
            Case MFLO
                pipeParam = PipelineInputParameterTypes.FLO
            Case MTHP, MBHP
                pipeParam = PipelineInputParameterTypes.THP
            Case MGFR
                pipeParam = PipelineInputParameterTypes.GFR
            Case MWFR
                pipeParam = PipelineInputParameterTypes.WFR
            Case MALQ
                pipeParam = PipelineInputParameterTypes.ALQ
            Case Else
                Return ""
        End Select
        Return GetUnitsString(pipeParam, useMetric)
    End Function


    ''' <summary>
    ''' Unit strings follow the same setting rules as the conversion factors; dimensionless
    ''' parameters and unknown types give an empty string.
    ''' </summary>
    Friend Function GetUnitsString(paramIndex As PipelineInputParameterTypes, useMetric As Boolean) As String

        Select Case paramIndex
            Case PipelineInputParameterTypes.FLO         ' stb/scf  etc 
                If FLO = FLO_Setting.GAS Then
                    Return If(useMetric, "m³", "kscf")
                Else
                    Return If(useMetric, "m³", "stb")
                End If
            Case PipelineInputParameterTypes.THP   ' maps to array index in VFP tables
                Return If(useMetric, "bar", "psi")

            Case PipelineInputParameterTypes.GFR ' scf / stb
                If (GFR = GFR_Setting.OGR) OrElse
                    (GFR = GFR_Setting.LGR) Then
                    Return If(useMetric, "m³/m³", "stb/kscf")
                Else
                    Return If(useMetric, "m³/m³", "kscf/stb")
                End If
            Case PipelineInputParameterTypes.WFR ' scf / stb
                ' Only WGR gets a unit label; WCT, WOR and NONE are shown without units.
                Return If(WFR = WFR_Setting.WGR, If(useMetric, "m³/m³", "stb/kscf"), "")
            Case PipelineInputParameterTypes.ALQ  ' maps to array index in VFP tables
                Select Case ALQ
                    Case ALQ_Setting.TGLR, ALQ_Setting.IGLR
                        Return If(useMetric, "m³/m³", "kscf/stb")
                    Case ALQ_Setting.GRAT
                        Return If(useMetric, "m³", "kscf")
                    Case Else
                        Return ""
                End Select

            Case Else
                Return ""
        End Select
    End Function

End Class
