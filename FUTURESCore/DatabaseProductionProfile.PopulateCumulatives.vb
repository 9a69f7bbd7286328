' Merges several weighted production profiles into this one. It first collects every distinct date
' across the inputs in ascending order. At each date it then sums weighted cumulatives, rates,
' rate capacities and well counts, and derives an uptime fraction and cumulative operating days.
' PopulateFromListOfEntityNames builds one profile per entity name and records the names that
' return no data. For a forecast run it fetches those names' start-of-prediction cumulatives
' before handing the found profiles to the merge, which uses those totals as the base of every
' date's cumulative. CalculateProdGasCumAndLiquidFromOtherArrays separately rebuilds the
' produced-gas and liquid cumulatives from other arrays.
Imports System.Text

Partial Public Class DatabaseProductionProfile

#Region "Fields"

#End Region ' "Fields"

#Region "Populate Arrays of Cumulative Production"

    ''' <summary>
    ''' Volumes are scaled by the per-fluid weights in each pair's Weight, while well counts are
    ''' scaled by the single value returned by Weight(0.1). The list must not be Nothing, because
    ''' its Count is read at once.
    ''' </summary>
    Public Sub PopulateFromDatabaseProductionProfilesCollection(
                                  ByVal InputProfiles As List(Of ItemWeightPair(Of DatabaseProductionProfile)))

        ' Add together one or more profiles

        Dim NumberOfProfiles As Integer = InputProfiles.Count - 1
        Dim J, J1, NumberOfDates, NumberOfDataProfiles As Integer

        Dim ThisProfile As DatabaseProductionProfile

        ' Arrays to store the upper bounds of each profile (to save calling the 'UpperBound' property each time)
        Dim MaxDataNumberArray(NumberOfProfiles), DataNumberArray(NumberOfProfiles) As Integer

        Dim CurDate As Date
        Dim CurTime, PrevTime As Double

        Dim ThisEntityWeight As DoubleFluidSet
        Dim EntityWeightAsProportionOfWholeGroup, SumOfAllWellPotentialRates As Double
        Dim SumOfOilPotentialRates, SumOfProdGasPotentialRates, SumOfWaterPotentialRates, SumOfInjGasPotentialRates, SumOfInjWaterPotentialRates,
          SumOfUserDefinedFluidPotentialRates, SumOfProducingWells, SumOfInjectingWells, SumOfActiveWells As Double
        Dim CumOilAtTime, CumGasAtTime, CumProdGasAtTime, CumWaterAtTime, CumInjGasAtTime, CumInjWaterAtTime As Double

        Dim NumberOfWellsInRunProduction As Integer
        Dim ThisRunsDateIndex As Integer
        Dim ThisReferenceFluidPeriodDuration, ThisEntityOperatingDaysInPeriod, ThisReferenceFluidQuantityInPeriod, OperatingDaysInPeriod,
          AddOnReferenceFluidPeriodAverage, ReferenceFluidPeriodAverage, ReferenceFluidPeriodDuration, CurUptimeFraction As Double

        ' Counts the profiles that take part; a profile with no data or a zero Weight(0.1) is
        ' excluded by giving it -1 as its last index.
        NumberOfWellsInRunProduction = 0
        For J = 0 To NumberOfProfiles
            ThisProfile = InputProfiles(J).Item
            If (ThisProfile.NoDataFound) Or (InputProfiles(J).Weight(0.1) = 0) Then
                ' A last index of -1 keeps the cursor test in the date merge and the check in the
                ' summing loop from ever touching this profile.
                MaxDataNumberArray(J) = -1
            Else
                MaxDataNumberArray(J) = ThisProfile.UpperBound
                NumberOfWellsInRunProduction = NumberOfWellsInRunProduction + 1
                If ThisProfile.ReadBeforeDatabaseWriteCompleted Then m_ReadBeforeDatabaseWriteCompleted = True
                ' If any included profile summed its rates directly, this object does too, which
                ' turns on the rate and uptime blocks further down.
                If ThisProfile.RatesCalculatedFromCumulatives = False Then RatesCalculatedFromCumulatives = False
                ' The merged span runs from the earliest first date to the latest last date of the
                ' included profiles, widening whatever span this object already holds.
                If ThisProfile.DateOfFirstProductionOrInjectionData < m_DateOfFirstProductionOrInjectionData Then m_DateOfFirstProductionOrInjectionData = ThisProfile.DateOfFirstProductionOrInjectionData
                If ThisProfile.DateOfLastProductionOrInjectionData > m_DateOfLastProductionOrInjectionData Then m_DateOfLastProductionOrInjectionData = ThisProfile.DateOfLastProductionOrInjectionData
            End If
        Next J
        ' Comparing an Integer with Nothing compares it with zero, so this exits when every
        ' profile was excluded, leaving all arrays untouched.
        If NumberOfWellsInRunProduction = Nothing Then
            m_NoDataFound = True
            Exit Sub
        Else
            m_NoDataFound = False
        End If

        ' Resets every cursor to index 0 so that each profile's dates are read from their start.
        ReDim DataNumberArray(NumberOfProfiles)
        ReDim Preserve MaxDataNumberArray(NumberOfProfiles)
        ' Starting capacity for the merged date array, grown by 1000 each time it fills.
        NumberOfDates = 5000
        ReDim m_Dates(NumberOfDates)
        ' Index of the last merged date written; it stays -1 until the first date is found.
        NumberOfDataProfiles = -1

        ' A k-way merge over date arrays assumed to be ascending. Each pass takes the smallest
        ' date under any cursor and advances every cursor sitting on that date, so a date shared
        ' by several profiles is stored once. For example, if A has Jan 1 and Feb 1 and B has Jan
        ' 1 and Mar 1, the passes yield Jan 1, Feb 1 and Mar 1. The fourth pass finds nothing,
        ' leaves MaxValue and ends. A date repeated inside one profile is stored once per
        ' repetition.
        Do ' Find all of the unique dates in order
            CurDate = Date.MaxValue
            For J1 = 0 To NumberOfProfiles
                If (DataNumberArray(J1) <= MaxDataNumberArray(J1)) Then
                    If (InputProfiles(J1).Item.Dates(DataNumberArray(J1)) < CurDate) Then CurDate = InputProfiles(J1).Item.Dates(DataNumberArray(J1))
                End If
            Next J1
            If CurDate < Date.MaxValue Then
                NumberOfDataProfiles += 1
                ' The index has passed the current upper bound, so capacity grows while the dates
                ' already written are kept.
                If NumberOfDataProfiles > NumberOfDates Then
                    NumberOfDates += 1000
                    ReDim Preserve m_Dates(NumberOfDates)
                End If
                Dates(NumberOfDataProfiles) = CurDate
            End If
            For J1 = 0 To NumberOfProfiles
                If (DataNumberArray(J1) <= MaxDataNumberArray(J1)) Then
                    If (InputProfiles(J1).Item.Dates(DataNumberArray(J1)) = CurDate) Then DataNumberArray(J1) += 1
                End If
            Next J1
        Loop Until CurDate = Date.MaxValue

        ' From here on NumberOfDates is the upper index of the merged dates, and every output
        ' array is sized to it.
        NumberOfDates = NumberOfDataProfiles
        ReDimArrays(NumberOfDates, True)
        For J = 0 To NumberOfDates

            ' The OLE automation date is the x value used to evaluate each profile's
            ' cumulative-versus-time functions.
            CurTime = Dates(J).ToOADate()
            ' Length of the period ending at this date, in days. At the first date it keeps its
            ' prior value and is only used later when J > 0.
            If J > 0 Then ThisReferenceFluidPeriodDuration = (Dates(J) - Dates(J - 1)).TotalDays

            ' For averaged reference fluid
            SumOfAllWellPotentialRates = Nothing
            ' These accumulators restart for every date, because uptime is computed separately for
            ' each date.
            ReferenceFluidPeriodAverage = Nothing
            ReferenceFluidPeriodDuration = Nothing

            ' Always set the cumulatives at the start to at least the correct values
            If EntitiesNotFound.Count > 0 Then
                ' Each date's cumulatives start from the summed start-of-prediction totals of
                ' entities that had no profile, so those entities appear as a constant offset.
                ' Liquid is rebuilt from the oil and water just set.
                Oil.Cumulative(J) = CumulativesAtStartFromEntitiesNotFound.Oil
                TotalGas.Cumulative(J) = CumulativesAtStartFromEntitiesNotFound.TotalGas
                Water.Cumulative(J) = CumulativesAtStartFromEntitiesNotFound.Water
                ProdGas.Cumulative(J) = CumulativesAtStartFromEntitiesNotFound.ProducedGas
                InjectionGas.Cumulative(J) = CumulativesAtStartFromEntitiesNotFound.InjectionGas
                InjectionWater.Cumulative(J) = CumulativesAtStartFromEntitiesNotFound.InjectionWater
                LiftGas.Cumulative(J) = CumulativesAtStartFromEntitiesNotFound.LiftGas
                Liquid.Cumulative(J) = Oil.Cumulative(J) + Water.Cumulative(J)
            End If
            ' Adds each included profile's weighted contribution at the current merged date.
            For J1 = 0 To NumberOfProfiles
                If MaxDataNumberArray(J1) > -1 Then
                    ThisProfile = InputProfiles(J1).Item
                    ' The per-fluid weight set multiplies volumes; the scalar proportion on the
                    ' next line multiplies well counts.
                    ThisEntityWeight = InputProfiles(J1).Weight
                    EntityWeightAsProportionOfWholeGroup = InputProfiles(J1).Weight(0.1)
                    With ThisProfile.CumulativesAsXYfnsOfTime
                        ' Volumes are evaluated with flags False, True and a NaN default, while
                        ' well counts use True, True and a default of 0. The Cum*AtTime locals
                        ' keep this entity's values for the period calculation below.
                        CumOilAtTime = .Oil.f(CurTime, False, True, Double.NaN)
                        Oil.Cumulative(J) += CumOilAtTime * ThisEntityWeight.Oil
                        CumGasAtTime = .TotalGas.f(CurTime, False, True, Double.NaN)
                        TotalGas.Cumulative(J) += CumGasAtTime * ThisEntityWeight.TotalGas
                        LiftGas.Cumulative(J) += .LiftGas.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.LiftGas
                        CumProdGasAtTime = .ProducedGas.f(CurTime, False, True, Double.NaN)
                        ProdGas.Cumulative(J) += CumProdGasAtTime * ThisEntityWeight.ProducedGas
                        CumWaterAtTime = .Water.f(CurTime, False, True, Double.NaN)
                        Water.Cumulative(J) += CumWaterAtTime * ThisEntityWeight.Water
                        ' Liquid gets the same weighted oil and water just added to those two
                        ' fluids, keeping liquid equal to their sum.
                        Liquid.Cumulative(J) += CumWaterAtTime * ThisEntityWeight.Water + CumOilAtTime * ThisEntityWeight.Oil
                        CumInjGasAtTime = .InjectionGas.f(CurTime, False, True, Double.NaN)
                        InjectionGas.Cumulative(J) += CumInjGasAtTime * ThisEntityWeight.InjectionGas
                        CumInjWaterAtTime = .InjectionWater.f(CurTime, False, True, Double.NaN)
                        InjectionWater.Cumulative(J) += CumInjWaterAtTime * ThisEntityWeight.InjectionWater
                        UserDefinedFluid.Cumulative(J) += .UserDefinedFluid.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.UserDefinedFluid
                        Condensate.Cumulative(J) += .Condensate.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.Condensate
                        SolutionGas.Cumulative(J) += .SolutionGas.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.SolutionGas
                        PowerSupplied.Cumulative(J) += .PowerSupplied.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.PowerSupplied
                        PowerUsed.Cumulative(J) += .PowerUsed.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.PowerUsed
                        PowerGenerated.Cumulative(J) += .PowerGenerated.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.PowerGenerated
                        GHG.Cumulative(J) += .GHG.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.GHG
                        LiftGasUsed.Cumulative(J) += .LiftGasUsed.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.LiftGasUsed
                        Voidage.Cumulative(J) += .Voidage.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.Voidage
                        Replacement.Cumulative(J) += .Replacement.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.Replacement
                        Flare.Cumulative(J) += .Flare.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.Flare
                        FuelGas.Cumulative(J) += .FuelGas.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.FuelGas
                        FuelOil.Cumulative(J) += .FuelOil.f(CurTime, False, True, Double.NaN) * ThisEntityWeight.FuelOil
                        ' Producing and injecting wells are also added together into FlowingWells,
                        ' so that array is their sum at each date.
                        SumOfProducingWells = .ProducingWells.f(CurTime, True, True, 0) * EntityWeightAsProportionOfWholeGroup
                        ProducingWells(J) += SumOfProducingWells
                        SumOfInjectingWells = .InjectingWells.f(CurTime, True, True, 0) * EntityWeightAsProportionOfWholeGroup
                        InjectingWells(J) += SumOfInjectingWells
                        FlowingWells(J) += SumOfProducingWells + SumOfInjectingWells
                        SumOfActiveWells = .ActiveWells.f(CurTime, True, True, 0) * EntityWeightAsProportionOfWholeGroup
                        ' For each entity, active wells are never fewer than producing plus
                        ' injecting wells. For example, producing 3 and injecting 1 with active 2
                        ' gives 4.
                        If SumOfActiveWells < SumOfProducingWells + SumOfInjectingWells Then SumOfActiveWells = SumOfProducingWells + SumOfInjectingWells
                        ActiveWells(J) += SumOfActiveWells
                        ShutInWells(J) += .ShutInWells.f(CurTime, True, True, 0) * EntityWeightAsProportionOfWholeGroup
                        AbandonedWells(J) += .AbandonedWells.f(CurTime, True, True, 0) * EntityWeightAsProportionOfWholeGroup
                    End With

                    ' And now look into the potential rates during the period
                    With ThisProfile
                        ' Finds this profile's own index for the merged date, which must match
                        ' exactly. Otherwise the index becomes -1, and the profile adds no rates
                        ' or capacities at dates it does not itself report.
                        ThisRunsDateIndex = Utilities.FindIndexLessThanOrEqualToDateToLocateInOrderedArray(.DatesArray, Dates(J), False)
                        If ThisRunsDateIndex >= 0 AndAlso .DatesArray(ThisRunsDateIndex) <> Dates(J) Then ThisRunsDateIndex = -1
                        If ThisRunsDateIndex >= 0 Then
                            ' The flag tested here is this object's, not the profile's, because it
                            ' has no leading dot inside the With block.
                            If Not RatesCalculatedFromCumulatives Then
                                ' The Sum*PotentialRates locals hold this entity's weighted rates
                                ' so they can be combined into a reference-fluid rate a few lines
                                ' below.
                                SumOfOilPotentialRates = .Oil.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.Oil
                                Oil.RatePerCalendarDay(J) += SumOfOilPotentialRates
                                TotalGas.RatePerCalendarDay(J) += .TotalGas.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.TotalGas
                                LiftGas.RatePerCalendarDay(J) += .LiftGas.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.LiftGas
                                SumOfProdGasPotentialRates = .ProdGas.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.ProducedGas
                                ProdGas.RatePerCalendarDay(J) += SumOfProdGasPotentialRates
                                SumOfWaterPotentialRates = .Water.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.Water
                                Water.RatePerCalendarDay(J) += SumOfWaterPotentialRates
                                Liquid.RatePerCalendarDay(J) += SumOfWaterPotentialRates + SumOfOilPotentialRates
                                SumOfInjGasPotentialRates = .InjectionGas.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.InjectionGas
                                InjectionGas.RatePerCalendarDay(J) += SumOfInjGasPotentialRates
                                SumOfInjWaterPotentialRates = .InjectionWater.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.InjectionWater
                                InjectionWater.RatePerCalendarDay(J) += SumOfInjWaterPotentialRates
                                SumOfUserDefinedFluidPotentialRates = .UserDefinedFluid.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.UserDefinedFluid
                                UserDefinedFluid.RatePerCalendarDay(J) += SumOfUserDefinedFluidPotentialRates
                                ' Accrue the value of the potential rate for calculating the average production rate during period
                                AddOnReferenceFluidPeriodAverage = DoubleFluidSet.ReferenceFluidQuantityFromOilGasAndInjectionQuantities(
                                       SumOfOilPotentialRates, SumOfProdGasPotentialRates, SumOfInjGasPotentialRates,
                                       SumOfInjWaterPotentialRates, BoePerKscfProdGas)
                                ReferenceFluidPeriodAverage += AddOnReferenceFluidPeriodAverage
                                ' An uptime outside (0.00001, 1] is treated as 1, which keeps the
                                ' division on the next line finite.
                                CurUptimeFraction = .UptimeFraction(ThisRunsDateIndex)
                                If Not ((CurUptimeFraction > 0.00001) And (CurUptimeFraction <= 1)) Then CurUptimeFraction = 1
                                ' The average sums reference rates, while the duration sums each
                                ' rate divided by its uptime. Their ratio later gives a
                                ' rate-weighted harmonic mean uptime. For example, two entities at
                                ' 100 each, with uptime 0.5 and 1, give 200 / (200 + 100) ≈ 0.667.
                                ReferenceFluidPeriodDuration += AddOnReferenceFluidPeriodAverage / CurUptimeFraction

                                Condensate.RatePerCalendarDay(J) += .Condensate.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.Condensate
                                SolutionGas.RatePerCalendarDay(J) += .SolutionGas.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.SolutionGas
                                PowerSupplied.RatePerCalendarDay(J) += .PowerSupplied.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.PowerSupplied
                                PowerUsed.RatePerCalendarDay(J) += .PowerUsed.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.PowerUsed
                                PowerGenerated.RatePerCalendarDay(J) += .PowerGenerated.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.PowerGenerated
                                GHG.RatePerCalendarDay(J) += .GHG.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.GHG
                                LiftGasUsed.RatePerCalendarDay(J) += .LiftGasUsed.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.LiftGasUsed
                                Voidage.RatePerCalendarDay(J) += .Voidage.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.Voidage
                                Replacement.RatePerCalendarDay(J) += .Replacement.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.Replacement
                                Flare.RatePerCalendarDay(J) += .Flare.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.Flare
                                FuelGas.RatePerCalendarDay(J) += .FuelGas.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.FuelGas
                                FuelOil.RatePerCalendarDay(J) += .FuelOil.RatePerCalendarDay(ThisRunsDateIndex) * ThisEntityWeight.FuelOil
                            End If

                            ' Now add together the maximum rate times uptime for each of the run and entity here
                            Oil.RateCapacity_Add_TreatingNaNasZero(J, .Oil.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Oil)
                            TotalGas.RateCapacity_Add_TreatingNaNasZero(J, .TotalGas.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.TotalGas)
                            LiftGas.RateCapacity_Add_TreatingNaNasZero(J, .LiftGas.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.LiftGas)
                            ProdGas.RateCapacity_Add_TreatingNaNasZero(J, .ProdGas.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.ProducedGas)
                            Water.RateCapacity_Add_TreatingNaNasZero(J, .Water.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Water)
                            ' Liquid capacity is weighted oil capacity plus weighted water
                            ' capacity. The capacity additions run whether or not the rate block
                            ' above ran, but only at dates the profile reports.
                            Liquid.RateCapacity_Add_TreatingNaNasZero(J, .Oil.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Oil + .Water.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Water)
                            InjectionGas.RateCapacity_Add_TreatingNaNasZero(J, .InjectionGas.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.InjectionGas)
                            InjectionWater.RateCapacity_Add_TreatingNaNasZero(J, .InjectionWater.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.InjectionWater)
                            UserDefinedFluid.RateCapacity_Add_TreatingNaNasZero(J, .UserDefinedFluid.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.UserDefinedFluid)
                            Condensate.RateCapacity_Add_TreatingNaNasZero(J, .Condensate.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Condensate)
                            SolutionGas.RateCapacity_Add_TreatingNaNasZero(J, .SolutionGas.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.SolutionGas)
                            PowerSupplied.RateCapacity_Add_TreatingNaNasZero(J, .PowerSupplied.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.PowerSupplied)
                            PowerUsed.RateCapacity_Add_TreatingNaNasZero(J, .PowerUsed.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.PowerUsed)
                            PowerGenerated.RateCapacity_Add_TreatingNaNasZero(J, .PowerGenerated.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.PowerGenerated)
                            GHG.RateCapacity_Add_TreatingNaNasZero(J, .GHG.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.GHG)
                            LiftGasUsed.RateCapacity_Add_TreatingNaNasZero(J, .LiftGasUsed.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.LiftGasUsed)
                            Voidage.RateCapacity_Add_TreatingNaNasZero(J, .Voidage.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Voidage)
                            Replacement.RateCapacity_Add_TreatingNaNasZero(J, .Replacement.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Replacement)
                            FuelGas.RateCapacity_Add_TreatingNaNasZero(J, .FuelGas.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.FuelGas)
                            FuelOil.RateCapacity_Add_TreatingNaNasZero(J, .FuelOil.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.FuelOil)
                            Flare.RateCapacity_Add_TreatingNaNasZero(J, .Flare.RateCapacity(ThisRunsDateIndex) * ThisEntityWeight.Flare)
                        End If
                    End With

                    ' Estimates this entity's potential rate over the period as the
                    ' reference-fluid quantity made during the period divided by its operating
                    ' days. The quantity is this date's cumulative minus the previous date's
                    ' cumulative, so the cumulative block above must run first for the same
                    ' profile.
                    If J > 0 Then
                        With ThisProfile.CumulativesAsXYfnsOfTime
                            PrevTime = Dates(J - 1).ToOADate()
                            ' Take away the cumulative quantity at the end of the last step from the cumulative quantity at the end of this
                            ThisReferenceFluidQuantityInPeriod = DoubleFluidSet.ReferenceFluidQuantityFromOilGasAndInjectionQuantities(
                             CumOilAtTime - .Oil.f(PrevTime, False, True, Double.NaN), CumProdGasAtTime - .ProducedGas.f(PrevTime, False, True, Double.NaN),
                              CumInjGasAtTime - .InjectionGas.f(PrevTime, False, True, Double.NaN), CumInjWaterAtTime - .InjectionWater.f(PrevTime, False, True, Double.NaN), BoePerKscfProdGas)
                            ' A zero quantity adds nothing, which also avoids evaluating operating
                            ' days for idle entities.
                            If ThisReferenceFluidQuantityInPeriod <> 0 Then
                                ThisEntityOperatingDaysInPeriod = .OperatingDays.f(Dates(J).ToOADate(), True, True, Double.NaN) - .OperatingDays.f(Dates(J - 1).ToOADate(), True, True, Double.NaN)
                                ' Operating days above the calendar period, or effectively zero,
                                ' are replaced by the whole period. For example, with a 30-day
                                ' period and 600 units produced, 20 operating days give 30 per
                                ' day, and 0 days give 20 per day.
                                If (ThisEntityOperatingDaysInPeriod > ThisReferenceFluidPeriodDuration) Or (ThisEntityOperatingDaysInPeriod <= 0.000001) Then ThisEntityOperatingDaysInPeriod = ThisReferenceFluidPeriodDuration
                                ' The rate is weighted by the scalar proportion, like the well
                                ' counts.
                                SumOfAllWellPotentialRates += EntityWeightAsProportionOfWholeGroup * ThisReferenceFluidQuantityInPeriod / ThisEntityOperatingDaysInPeriod
                            End If
                        End With
                    End If
                End If
            Next J1
            ' Always match the cumulative produced gas and total gas: it'd be common sense to expect total gas to always be greater than or equal to hydrocarbon gas, but it could pick up fuel gas if required
            If TotalGas.Cumulative(J) < ProdGas.Cumulative(J) Then TotalGas.Cumulative(J) = ProdGas.Cumulative(J)

            ' Uptime is only set when rates were summed, because its inputs are accumulated only
            ' in that block.
            If Not RatesCalculatedFromCumulatives Then
                ' Nothing here means zero. With no duration, a nonzero average gives full uptime
                ' and a zero average gives none.
                If ReferenceFluidPeriodDuration <> Nothing Then
                    UptimeFraction(J) = ReferenceFluidPeriodAverage / ReferenceFluidPeriodDuration
                Else
                    If ReferenceFluidPeriodAverage <> 0 Then UptimeFraction(J) = 1 Else UptimeFraction(J) = 0
                End If
            End If

            ' Operating days for the period are the group's actual reference-fluid quantity, read
            ' at index J-1, divided by the summed potential rates. For example, 900 divided by 30
            ' per day gives 30 days. The first date's cumulative operating days are not set here.
            If J > 0 Then
                If SumOfAllWellPotentialRates > 0 Then
                    OperatingDaysInPeriod = ReferenceFluidActualInPeriod(J - 1) / SumOfAllWellPotentialRates
                Else
                    OperatingDaysInPeriod = 0.0
                End If
                CumulativeOperatingDays(J) = CumulativeOperatingDays(J - 1) + OperatingDaysInPeriod
            End If

        Next J

        ' Stamps the local time at which the merge finished.
        m_DateTimeReadFromDatabase = Now()

    End Sub

    ''' <summary>
    ''' Each name is populated into its own profile, and only profiles that return data are merged.
    ''' Names that return nothing are kept in EntitiesNotFound, so their start cumulatives can still
    ''' be counted.
    ''' </summary>
    Public Sub PopulateFromListOfEntityNames(ByVal EntityNamesAndWeights As List(Of ItemWeightPair(Of String)))

        ' Used when populating from a GUIProductionProfiles View (see Sub PopulateFromGUIProductionProfiles)
        ' 'EntityWeights' determines the sum total value of each variable for each time step. If subsequent procedures request cumulative or potential production that have
        '  been weighted by 'EntityWeights', then that procedure must be directly called with the same 'EntityWeights' each time.

        EntitiesNotFound.Clear()

        ' With no run or no list, nothing is loaded: the object is marked as having no data and
        ' every given name is recorded as not found.
        If (ParentRun Is Nothing) Or (EntityNamesAndWeights Is Nothing) Then
            m_NoDataFound = True
            If EntityNamesAndWeights IsNot Nothing Then
                For Each Item In EntityNamesAndWeights
                    EntitiesNotFound.Add(Item.Item)
                Next
            End If
        Else

            ' A fresh collection replaces the cleared one, so only this call's missing names
            ' remain.
            EntitiesNotFound = New Collections.Specialized.StringCollection
            Dim ProfileList As New List(Of ItemWeightPair(Of DatabaseProductionProfile))
            Dim ThisProfile As DatabaseProductionProfile
            For Each Item In EntityNamesAndWeights
                ' Each child profile shares this object's run and its
                ' RatesCalculatedFromCumulatives setting.
                ThisProfile = New DatabaseProductionProfile(ParentRun, RatesCalculatedFromCumulatives, True)
                ThisProfile.PopulateFromEntityName(Item.Item)
                If ThisProfile.NoDataFound Then
                    EntitiesNotFound.Add(Item.Item)
                Else
                    ' The weight is passed through unchanged, so the merge applies it to both
                    ' volumes and well counts.
                    ProfileList.Add(New ItemWeightPair(Of DatabaseProductionProfile)(ThisProfile, Item.Weight))
                End If
            Next
            ' Must run before the merge, because the merge reads
            ' CumulativesAtStartFromEntitiesNotFound as the base of each date's cumulatives. If
            ' every name was missing, the merge receives an empty list and marks no data.
            GetCumulativesAtStartForEntitiesNotFound()
            PopulateFromDatabaseProductionProfilesCollection(ProfileList)
        End If

    End Sub

    ''' <summary>
    ''' Only acts for a forecast run with at least one missing name. Otherwise the stored start
    ''' cumulatives keep whatever values they already had.
    ''' </summary>
    Private Sub GetCumulativesAtStartForEntitiesNotFound()
        If Not (EntitiesNotFound Is Nothing OrElse EntitiesNotFound.Count = 0) AndAlso Not ParentRun Is Nothing AndAlso ParentRun.RunType = DatabaseRun.RunTypes.Forecast Then
            ' The GUIWells rows queried belong to the parent of this object's run, not to the run
            ' itself.
            Dim ForecastRun As DatabaseRun = ParentRun.ParentRun
            Dim QueryString As String, SB As New StringBuilder, DT As DataTable
            SB.Append("(")
            For Idx As Integer = 0 To EntitiesNotFound.Count - 1
                ' Single quotes inside names are doubled so each name stays one SQL literal. For
                ' example, names W'1 and W2 build ('W''1','W2') once the trailing comma is removed
                ' below.
                SB.Append("'" + Replace(EntitiesNotFound.Item(Idx), "'", "''") + "',")
            Next
            ' Drops the comma after the last name. Because of the guard above, the list always has
            ' at least one entry here.
            SB.Remove(SB.Length - 1, 1)
            SB.Append(")")
            Const NullD As Double = 0
            QueryString = "SELECT SUM(CumOilAtPredictionStart) AS CumOil, SUM(CumGasAtPredictionStart) AS CumTotalGas, SUM(CumWaterAtPredictionStart) AS CumWater, SUM(" &
              "CumProdGasAtPredictionStart) AS CumProdGas, SUM(CumInjGasAtPredictionStart) AS CumInjGas, SUM(CumInjWaterAtPredictionStart) AS CumInjWater, SUM(" &
              "CumLiftGasAtPredictionStart) AS CumLiftGas FROM GUIWells WHERE Run ='" & Replace(ForecastRun.ID, "'", "''") & "' AND Well IN " & SB.ToString()
            ' An aggregate query without GROUP BY returns one row even when no well matches, with
            ' NULL sums in that case.
            DT = ParentRun.Database.OpenDataTable(QueryString, Nothing)
            If DT.Rows.Count > 0 Then
                Dim Row As DataRow = DT.Rows(0)
                With CumulativesAtStartFromEntitiesNotFound
                    ' NULL sums are passed to RemoveDBNulls with 0 as the replacement value.
                    .Oil = Utilities.RemoveDBNulls(Row.Item("CumOil"), NullD)
                    .TotalGas = Utilities.RemoveDBNulls(Row.Item("CumTotalGas"), NullD)
                    .Water = Utilities.RemoveDBNulls(Row.Item("CumWater"), NullD)
                    .ProducedGas = Utilities.RemoveDBNulls(Row.Item("CumProdGas"), NullD)
                    .InjectionGas = Utilities.RemoveDBNulls(Row.Item("CumInjGas"), NullD)
                    .InjectionWater = Utilities.RemoveDBNulls(Row.Item("CumInjWater"), NullD)
                    .LiftGas = Utilities.RemoveDBNulls(Row.Item("CumLiftGas"), NullD)
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overwrites each date's produced gas with total gas minus lift gas, and liquid with oil plus
    ''' water. For example, total 500 and lift 120 give 380. It covers indexes 0 to UpperBound.
    ''' </summary>
    Public Sub CalculateProdGasCumAndLiquidFromOtherArrays()
        Dim IDX As Integer
        For IDX = 0 To UpperBound
            ProdGas.Cumulative(IDX) = TotalGas.Cumulative(IDX) - LiftGas.Cumulative(IDX)
            Liquid.Cumulative(IDX) = Oil.Cumulative(IDX) + Water.Cumulative(IDX)
        Next
    End Sub


#End Region ' "Populate Arrays of Cumulative Production"


End Class
