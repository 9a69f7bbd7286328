Option Explicit On

Public Module ConversionUtilities


    ''' <summary>
    ''' Maps each listed data-type value to its .NET type; the auto-number type is rejected with an
    ''' exception.
    ''' </summary>
    Friend Function GetWindows_DataType(ByVal ForFutureDataType As FutureDataType) As System.Type
        Select Case ForFutureDataType
            Case FutureDataType.ftBoolean
                Return GetType(Boolean)

            Case FutureDataType.ftAutoNumber
                Throw New NotImplementedException("Unexpected data type. Please contact Evvezo - tel +44 0000 000000 or email support@vendor.example. ")

            Case FutureDataType.ftBinaryLargeObject
                Return Type.GetType("System.Byte[]")

            Case FutureDataType.ftDate
                Return GetType(Date)

            Case FutureDataType.ftInteger
                Return GetType(Integer)

            Case FutureDataType.ftdouble
                Return GetType(Double)

            Case FutureDataType.ftMemo, FutureDataType.ftString
                Return GetType(String)

        End Select
    End Function


    ''' <summary>
    ''' Both unit arguments default to field in and metric out. The factor stays 1 when the two
    ''' systems match or the quantity has no listed case, which is how density and temperature pass
    ''' through unchanged before their own formulas.
    ''' </summary>
    Public Function ConvertUnit(ByVal Value As Double, ByRef PhysicalQuantity As PhysicalQuantityList, Optional ByRef OldUnits As UnitsSystem = UnitsSystem.ftField, Optional ByRef NewUnits As UnitsSystem = UnitsSystem.ftMetric) As Double

        ConvertUnit = 1
        If Not OldUnits = NewUnits Then
            Select Case PhysicalQuantity
                Case PhysicalQuantityList.ftPressure
                    ConvertUnit = ftPSItoBAR ' (Same for Pressure or Pressure Gradient)
                Case PhysicalQuantityList.ftLiquidRate, PhysicalQuantityList.ftLiquidCumulative
                    ConvertUnit = ftSTBtoM3 ' (Same for rates or cumulatives)
                Case PhysicalQuantityList.ftGasRate, PhysicalQuantityList.ftGasCumulative
                    ConvertUnit = ftKSCFtoM3 ' (Same for rates or cumulatives)
                Case PhysicalQuantityList.ftGOR
                    ConvertUnit = ftKSCFperSTBtoKM3perM3
                Case PhysicalQuantityList.ftLiquidProdIndex
                    ConvertUnit = 2.30591158
                Case PhysicalQuantityList.ftLength
                    ConvertUnit = 0.30479999 'Feet to metres
                Case PhysicalQuantityList.ftGasProdIndex
                    ConvertUnit = 410.69727853 'Mscf/d by psi -> m3/d by bar
                Case PhysicalQuantityList.ftDelOilDensityDelOil
                    'For conversion of delta API to delta Oil where Oil delta = 1 - (141.5/(131.5 + API delta))
                    ConvertUnit = -37.537716
                Case PhysicalQuantityList.ftCGR
                    ConvertUnit = 0.0056146259055  'CGR is condensate yield per qty of gas. So I measure something like stbo/MMscf originally and want to convert to m3o/m3of gas. Factor to do this is this number.
                Case PhysicalQuantityList.ftInverseLiquid
                    ConvertUnit = ftM3toSTB ' i.e. 1/0.158987
                Case PhysicalQuantityList.ftInverseGas
                    ConvertUnit = ftKM3toKSCF '                 1/28.31657936
                Case PhysicalQuantityList.ftGpp_A
                    ConvertUnit = 0.16787929602895724 ' 1 / (2 * (PI ^ 2) * 6.323503854 / 1449.1997856 * (0.3 ^ 2))
                Case PhysicalQuantityList.ftGpp_F
                    ConvertUnit = 5.928657338679245 ' 1 / ConvertUnit(1 / (2 * (PI ^ 2) * 6.323503854 / 1449.1997856 * (0.3 ^ 2)), ftGpp_A)
                Case PhysicalQuantityList.ftPressurePerLiquidRate
                    ConvertUnit = 0.43366797285312636
                Case PhysicalQuantityList.ftPressurePerGasRate
                    ConvertUnit = 2.4348834343104073
                Case Else
                    ConvertUnit = 1
            End Select
        End If

        ' Metric to field divides by the factor and every other pairing multiplies, so the listed
        ' factors are field-to-metric multipliers.
        If OldUnits = UnitsSystem.ftMetric And NewUnits = UnitsSystem.ftField Then
            Value = Value / ConvertUnit
        Else
            Value = Value * ConvertUnit
        End If

        ' Density uses the API gravity relation instead of a factor: 1000 converts to 141500/1000
        ' − 131.5 = 10, and 10 converts back to 141500/141.5 = 1000. A metric value at or below
        ' zero, or a field value at or below −131.5, returns 1.0E+20.
        If PhysicalQuantity = PhysicalQuantityList.ftOilDensity Then
            If OldUnits = UnitsSystem.ftMetric And NewUnits = UnitsSystem.ftField Then
                If Value > 0 Then Value = 141500 / Value - 131.5 Else Value = 1.0E+20
            End If
            If OldUnits = UnitsSystem.ftField And NewUnits = UnitsSystem.ftMetric Then
                If Value > -131.5 Then Value = 141500 / (Value + 131.5) Else Value = 1.0E+20
            End If
        End If
        ' Temperature is affine: 100 metric becomes 9*100/5 + 32 = 212, and 212 field becomes 100.
        If PhysicalQuantity = PhysicalQuantityList.ftTemperature Then
            If OldUnits = UnitsSystem.ftMetric And NewUnits = UnitsSystem.ftField Then
                Value = 9 * Value / 5 + 32
            End If
            If OldUnits = UnitsSystem.ftField And NewUnits = UnitsSystem.ftMetric Then
                Value = 5 * (Value - 32) / 9
            End If
        End If

        ' Rounding comes last so that it strips floating-point noise left by the arithmetic above.
        Value = Round_Value(Value)

        Return Value

    End Function

    ''' <summary>
    ''' Y is only read. For example, 2.00000000001 rounds to 2.000 at four figures and the ratio is
    ''' within 1e-7 of 1, so 2 is returned. By contrast, 1.23456 rounds to 1.235, the ratio is about
    ''' 1.00035, so 1.23456 is returned unchanged.
    ''' </summary>
    Public Function Round_Value(ByRef Y As Double) As Double
        ' Returns Y rounded to 4 significant figures when that rounding changes Y only negligibly.

        Dim X As Double, Y_Star As Double

        If Y = 0 Then Return 0

        X = sig_fig_convert(Y, 4)

        ' Comparing a ratio instead of a difference makes the tolerance relative. The ratio stays
        ' positive for negative Y because X keeps Y's sign.
        Y_Star = X / Y

        If Y_Star > 0.9999999 And Y_Star < 1.0000001 Then
            Return X
        Else
            Return Y
        End If

    End Function

    Public Function sig_fig_convert(ByVal num As Double, Optional ByVal n As Integer = 6) As Double
        ' Rounds num to n significant figures, regardless of the value of num
        Try
            ' Zero, infinities and NaN have no usable logarithm, so they are returned as given.
            If num = 0 Or Double.IsInfinity(num) Or Double.IsNaN(num) Then Return num
            Dim modnum As Double
            Dim decplaces As Double
            Dim p As Double
            Dim sign As Double

            If num < 0 Then
                sign = -1
                modnum = -num
            Else
                sign = 1
                modnum = num
            End If
            ' Dividing the natural log by ln 10 gives log10, and Int floors it. For 12345.6 with n
            ' = 4: n becomes 3, log10 is about 4.09, Int(1.09) = 1, so decplaces = −1 and p = 10,
            ' giving Int(1234.56 + 0.5) * 10 = 12350. For 0.00123456, p = 1e-6 and the result is
            ' 0.001235.
            n = n - 1
            decplaces = -Int(Math.Log(modnum) / 2.30258509299 - n) ' Work out how many digits
            p = 10 ^ (-1 * decplaces)
            ' Rounding works on the magnitude and then reapplies the sign, so halves round away
            ' from zero for either sign.
            Return sign * Int(modnum / p + 0.5) * p
        Catch ex As Exception
            LogEntry.WriteToLog(String.Format("Error in sig_fig_convert for num = {0} and n = {1}", num, n), False, Nothing, LogEntryTypes.Calculation_Warning)
            Return num
        End Try

    End Function

End Module
