' Holds one set of production series as x-y functions that all share a single index axis, chosen
' by IndexVariable. The set is filled either from a database production profile or by scaling
' another set of the same kind. The profile overload first builds the index column and loads
' OADate, so each index value maps back to a calendar date. It then loads every fluid series as
' cumulatives, rates or capacities, according to the mode set through SetCumulativesOrRates, and
' finally loads pressures and well counts in every mode. The mode and IndexVariable must be set
' before Populate is called, because Populate reads both.
Option Strict On

Imports FUTURES.Core.clsGeneral

''' <summary>
''' Fluid series such as Oil and Water belong to the FluidSet base and are created in the
''' constructor. The fields below add pressures, operating time, dates and well counts, which are
''' indexed on the same x axis.
''' </summary>
Public Class SetOfCumulativesOrRatesAsXYFns
    Inherits FluidSet(Of xyFunction)

    ''' <summary>
    ''' Chooses what column 0 of every loaded function holds. By default it is the calendar date as
    ''' an OLE Automation date; otherwise it is a running cumulative from the profile (oil, produced
    ''' gas, water, injection, liquid, fluid or operating days). Populate from another set copies it
    ''' from the source set.
    ''' </summary>
    Friend IndexVariable As TableIndexVariables = TableIndexVariables.ftOADate
    ''' <summary>
    ''' Read by Populate to choose whether fluid series are loaded from cumulatives, per-step rates
    ''' or rate capacities.
    ''' </summary>
    Public ReadOnly Property IsCumulativesOrRates As CumulativesOrRate
        Get
            Return m_IsCumulativesOrRates
        End Get
    End Property

    ''' <summary>
    ''' IsCapacities is handled by the Else branch of Populate, so any value other than the first
    ''' two takes that path.
    ''' </summary>
    Public Enum CumulativesOrRate
        IsCumulatives
        IsRates
        IsCapacities
    End Enum
    ''' <summary>
    ''' Starts as cumulatives, so a set that is never switched loads cumulative volumes and the
    ''' rebuilt operating-day curve.
    ''' </summary>
    Private m_IsCumulativesOrRates As CumulativesOrRate = CumulativesOrRate.IsCumulatives

    ''' <summary>
    ''' Pressures are loaded from the profile in every mode and use the same index as the fluids.
    ''' </summary>
    Public LocalReservoirPressure As New xyFunction
    Public ReservoirOrInPressure As New xyFunction
    Public OutPressure As New xyFunction
    ''' <summary>
    ''' In cumulative mode this holds cumulative operating days, rebuilt in Populate so they never
    ''' decrease; in rate mode it holds the uptime fraction of each step.
    ''' </summary>
    Public OperatingDays As New xyFunction
    ''' <summary>
    ''' Maps each index value back to its date, so a curve indexed by a cumulative can still be
    ''' placed in time. When the index is the date itself, x and y are equal.
    ''' </summary>
    Public OADate As New xyFunction
    ''' <summary>
    ''' Well counts, like pressures, are loaded in every mode from the profile's per-row values.
    ''' </summary>
    Public ActiveWells As New xyFunction
    Public AbandonedWells As New xyFunction
    Public FlowingWells As New xyFunction
    Public ProducingWells As New xyFunction
    Public InjectingWells As New xyFunction
    Public ShutInWells As New xyFunction

    ''' <summary>
    ''' Creates each base-class fluid function so none is Nothing when Populate or Delete uses it.
    ''' The extra functions declared in this class are created by their field initialisers.
    ''' </summary>
    Public Sub New()
        Oil = New xyFunction
        TotalGas = New xyFunction
        LiftGas = New xyFunction
        LiftGasUsed = New xyFunction
        ProducedGas = New xyFunction
        Water = New xyFunction
        InjectionGas = New xyFunction
        InjectionWater = New xyFunction
        Condensate = New xyFunction
        SolutionGas = New xyFunction
        UserDefinedFluid = New xyFunction
        Liquid = New xyFunction
        PowerSupplied = New xyFunction
        PowerUsed = New xyFunction
        PowerGenerated = New xyFunction
        GHG = New xyFunction
        Voidage = New xyFunction
        Replacement = New xyFunction
        FuelGas = New xyFunction
        FuelOil = New xyFunction
        Flare = New xyFunction
    End Sub

    ''' <summary>
    ''' Calls Delete on every fluid, pressure, time and well function the set holds, then on the
    ''' base set.
    ''' </summary>
    Public Overrides Sub Delete()

        Oil.Delete()
        TotalGas.Delete()
        Water.Delete()
        LiftGas.Delete()
        LiftGasUsed.Delete()
        ProducedGas.Delete()
        InjectionGas.Delete()
        InjectionWater.Delete()
        PowerSupplied.Delete()
        PowerUsed.Delete()
        PowerGenerated.Delete()
        GHG.Delete()
        Voidage.Delete()
        Replacement.Delete()
        Liquid.Delete()
        Condensate.Delete()
        SolutionGas.Delete()
        UserDefinedFluid.Delete()
        FuelGas.Delete()
        FuelOil.Delete()
        Flare.Delete()

        LocalReservoirPressure.Delete()
        ReservoirOrInPressure.Delete()
        OutPressure.Delete()
        OperatingDays.Delete()
        OADate.Delete()
        ActiveWells.Delete()
        AbandonedWells.Delete()
        FlowingWells.Delete()
        ProducingWells.Delete()
        InjectingWells.Delete()
        ShutInWells.Delete()

        MyBase.Delete()
    End Sub

    ''' <summary>
    ''' Changes only the stored mode. Functions already loaded keep their data until Populate runs
    ''' again.
    ''' </summary>
    Friend Sub SetCumulativesOrRates(NewSetting As CumulativesOrRate)
        m_IsCumulativesOrRates = NewSetting
    End Sub

    ''' <summary>
    ''' Fills every function from one production profile as a two-column table with UpperBound + 1
    ''' rows, one per profile date: column 0 is the shared index and column 1 the series value. A
    ''' single array is reused: column 0 is set once and column 1 is rewritten before each LoadData,
    ''' so every function is loaded with the same x values row for row.
    ''' </summary>
    Friend Sub Populate(FromProductionProfile As DatabaseProductionProfile)
        With FromProductionProfile
            Dim values(0 To .UpperBound, 0 To 1) As Double
            Dim I As Integer
            ' Dates go into column 0 first so the ftOADate case can leave them as the index; every
            ' other listed case overwrites them.
            For I = 0 To .UpperBound
                values(I, 0) = .Dates(I).ToOADate
            Next I
            ' An index value not listed below also keeps the dates as the index.
            Select Case IndexVariable
                Case TableIndexVariables.ftOADate
                Case TableIndexVariables.ftOil
                    For I = 0 To .UpperBound
                        values(I, 0) = .Oil.Cumulative(I)
                    Next I
                Case TableIndexVariables.ftProdGas
                    For I = 0 To .UpperBound
                        values(I, 0) = .ProdGas.Cumulative(I)
                    Next I
                Case TableIndexVariables.ftWater
                    For I = 0 To .UpperBound
                        values(I, 0) = .Water.Cumulative(I)
                    Next I
                Case TableIndexVariables.ftInjectionGas
                    For I = 0 To .UpperBound
                        values(I, 0) = .InjectionGas.Cumulative(I)
                    Next I
                Case TableIndexVariables.ftInjectionWater
                    For I = 0 To .UpperBound
                        values(I, 0) = .InjectionWater.Cumulative(I)
                    Next I
                Case TableIndexVariables.ftLiquid
                    For I = 0 To .UpperBound
                        values(I, 0) = .Oil.Cumulative(I) + .Water.Cumulative(I)
                    Next I
                ' The fluid index adds the produced gas cumulative to oil and water as plain
                ' numbers, with no unit conversion between them.
                Case TableIndexVariables.ftFluid
                    For I = 0 To .UpperBound
                        values(I, 0) = .Oil.Cumulative(I) + .Water.Cumulative(I) + .ProdGas.Cumulative(I)
                    Next I
                Case TableIndexVariables.ftOperatingDays
                    For I = 0 To .UpperBound
                        values(I, 0) = .CumulativeOperatingDays(I)
                    Next I
            End Select
            ' Column 1 gets the dates whatever the index is, so OADate converts any index value
            ' back to a date.
            For I = 0 To .UpperBound
                values(I, 1) = .Dates(I).ToOADate
            Next
            ' OADate is loaded before the mode branch, so it is filled in every mode.
            OADate.LoadData(values)

            ' Each branch loads the same fluid functions from a different source: the profile's
            ' cumulatives, the per-step values read through each profile fluid's default indexer,
            ' or RateCapacity.
            If Me.IsCumulativesOrRates = CumulativesOrRate.IsCumulatives Then
                For I = 0 To .UpperBound
                    values(I, 1) = .Oil.Cumulative(I)
                Next I
                Oil.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .Water.Cumulative(I)
                Next I
                Water.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .TotalGas.Cumulative(I)
                Next I
                TotalGas.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .ProdGas.Cumulative(I)
                Next I
                ProducedGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .LiftGas.Cumulative(I)
                Next I
                LiftGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .LiftGasUsed.Cumulative(I)
                Next I
                LiftGasUsed.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .InjectionGas.Cumulative(I)
                Next I
                InjectionGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .InjectionWater.Cumulative(I)
                Next I
                InjectionWater.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Liquid.Cumulative(I)
                Next I
                Liquid.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Condensate.Cumulative(I)
                Next I
                Condensate.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .SolutionGas.Cumulative(I)
                Next I
                SolutionGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .UserDefinedFluid.Cumulative(I)
                Next I
                UserDefinedFluid.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .PowerSupplied.Cumulative(I)
                Next I
                PowerSupplied.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .PowerUsed.Cumulative(I)
                Next I
                PowerUsed.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .PowerGenerated.Cumulative(I)
                Next I
                PowerGenerated.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .GHG.Cumulative(I)
                Next I
                GHG.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Voidage.Cumulative(I)
                Next I
                Voidage.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Replacement.Cumulative(I)
                Next I
                Replacement.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .FuelGas.Cumulative(I)
                Next I
                FuelGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .FuelOil.Cumulative(I)
                Next I
                FuelOil.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Flare.Cumulative(I)
                Next I
                Flare.LoadData(values)

                'make sure operating days are monotonic
                values(0, 1) = .CumulativeOperatingDays(0)
                ' The profile's cumulative operating days are not copied. Starting from its first
                ' value, each step adds a clamped increment to the previous rebuilt total.
                Dim DeltaDays, DaysPerStep As Double
                For I = 1 To .UpperBound
                    DeltaDays = .CumulativeOperatingDays(I) - .CumulativeOperatingDays(I - 1)
                    DaysPerStep = .Dates(I).ToOADate - .Dates(I - 1).ToOADate
                    If DeltaDays > DaysPerStep Then DeltaDays = DaysPerStep
                    ' A falling cumulative, such as 100 then 90, adds 0 instead of -10.
                    If DeltaDays < 0 Then DeltaDays = 0
                    ' Rows with the same index value get no added time, so equal x values never
                    ' carry different operating days.
                    If values(I, 0) = values(I - 1, 0) Then DeltaDays = 0
                    ' When the index is a cumulative that grew over a step whose increment came
                    ' out as 0, the whole calendar step is credited. Growth on the x axis is
                    ' therefore always paired with added time.
                    If IndexVariable <> TableIndexVariables.ftOADate Then 'if doing a profile vs uptime the uptimes are irrelevant here
                        If values(I, 0) > values(I - 1, 0) And DeltaDays = 0 Then DeltaDays = DaysPerStep
                    End If
                    ' Each row adds its clamped increment to the rebuilt value above it, not to
                    ' the profile's own cumulative.
                    values(I, 1) = values(I - 1, 1) + DeltaDays
                Next I
                ' With a date index, rows 0 to N end with the first profile value plus the sum of
                ' clamped increments, so the result never exceeds that start plus the calendar
                ' span.
                OperatingDays.LoadData(values)

            ElseIf Me.IsCumulativesOrRates = CumulativesOrRate.IsRates Then
                ' In rate mode, column 1 is the value read through each profile fluid's default
                ' indexer at row I.
                For I = 0 To .UpperBound
                    values(I, 1) = .Oil(I)
                Next I
                Oil.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .Water(I)
                Next I
                Water.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .TotalGas(I)
                Next I
                TotalGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .ProdGas(I)
                Next I
                ProducedGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .LiftGas(I)
                Next I
                LiftGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .LiftGasUsed(I)
                Next I
                LiftGasUsed.LoadData(values)
                For I = 0 To .UpperBound
                    values(I, 1) = .InjectionGas(I)
                Next I
                InjectionGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .InjectionWater(I)
                Next I
                InjectionWater.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .Liquid(I)
                Next I
                Liquid.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Condensate(I)
                Next I
                Condensate.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .SolutionGas(I)
                Next I
                SolutionGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .UserDefinedFluid(I)
                Next I
                UserDefinedFluid.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .PowerSupplied(I)
                Next I
                PowerSupplied.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .PowerUsed(I)
                Next I
                PowerUsed.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .PowerGenerated(I)
                Next I
                PowerGenerated.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .GHG(I)
                Next I
                GHG.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Voidage(I)
                Next I
                Voidage.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Replacement(I)
                Next I
                Replacement.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .FuelGas(I)
                Next I
                FuelGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .FuelOil(I)
                Next I
                FuelOil.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Flare(I)
                Next I
                Flare.LoadData(values)

                ' In rate mode, OperatingDays holds each row's uptime fraction rather than
                ' cumulative days.
                For I = 0 To .UpperBound
                    values(I, 1) = .UptimeFraction(I)
                Next I
                OperatingDays.LoadData(values)

            Else   'capacities
                For I = 0 To .UpperBound
                    values(I, 1) = .Oil.RateCapacity(I)
                Next I
                Oil.LoadData(values)


                For I = 0 To .UpperBound
                    values(I, 1) = .Water.RateCapacity(I)
                Next I
                Water.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .TotalGas.RateCapacity(I)
                Next I
                TotalGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .ProdGas.RateCapacity(I)
                Next I
                ProducedGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .LiftGas.RateCapacity(I)
                Next I
                LiftGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .LiftGasUsed.RateCapacity(I)
                Next I
                LiftGasUsed.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .InjectionGas.RateCapacity(I)
                Next I
                InjectionGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .InjectionWater.RateCapacity(I)
                Next I
                InjectionWater.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Liquid.RateCapacity(I)
                Next I
                Liquid.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Condensate.RateCapacity(I)
                Next I
                Condensate.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .SolutionGas.RateCapacity(I)
                Next I
                SolutionGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .UserDefinedFluid.RateCapacity(I)
                Next I
                UserDefinedFluid.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .PowerSupplied.RateCapacity(I)
                Next I
                PowerSupplied.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .PowerUsed.RateCapacity(I)
                Next I
                PowerUsed.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .PowerGenerated.RateCapacity(I)
                Next I
                PowerGenerated.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .GHG.RateCapacity(I)
                Next I
                GHG.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Voidage.RateCapacity(I)
                Next I
                Voidage.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Replacement.RateCapacity(I)
                Next I
                Replacement.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .FuelGas.RateCapacity(I)
                Next I
                FuelGas.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .FuelOil.RateCapacity(I)
                Next I
                FuelOil.LoadData(values)

                For I = 0 To .UpperBound
                    values(I, 1) = .Flare.RateCapacity(I)
                Next I
                Flare.LoadData(values)
            End If

            ' Pressures and well counts load after the mode branch from the profile's per-row
            ' values, so they are the same in every mode and use the index in column 0.
            For I = 0 To .UpperBound
                values(I, 1) = .LocalReservoirPressure(I)
            Next I
            LocalReservoirPressure.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .ReservoirOrInPressure(I)
            Next I
            ReservoirOrInPressure.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .OutPressure(I)
            Next I
            OutPressure.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .ActiveWells(I)
            Next I
            ActiveWells.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .AbandonedWells(I)
            Next I
            AbandonedWells.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .FlowingWells(I)
            Next I
            FlowingWells.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .ProducingWells(I)
            Next I
            ProducingWells.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .InjectingWells(I)
            Next I
            InjectingWells.LoadData(values)

            For I = 0 To .UpperBound
                values(I, 1) = .ShutInWells(I)
            Next I
            ShutInWells.LoadData(values)
        End With

    End Sub
    ''' <summary>
    ''' Rebuilds this set from another set, scaled by FractionOfAnotherSet, and takes the source's
    ''' IndexVariable so both sets use the same kind of x axis.
    ''' </summary>
    Friend Sub Populate(FromAnotherSet As SetOfCumulativesOrRatesAsXYFns, FractionOfAnotherSet As Double)
        With FromAnotherSet
            ' Assigning new functions replaces the existing references instead of clearing the old
            ' ones, so each function loaded below starts empty.
            Oil = New xyFunction
            TotalGas = New xyFunction
            Water = New xyFunction
            LiftGas = New xyFunction
            LiftGasUsed = New xyFunction
            ProducedGas = New xyFunction
            InjectionGas = New xyFunction
            InjectionWater = New xyFunction

            LocalReservoirPressure = New xyFunction
            ReservoirOrInPressure = New xyFunction
            OutPressure = New xyFunction
            OperatingDays = New xyFunction
            OADate = New xyFunction
            ActiveWells = New xyFunction
            AbandonedWells = New xyFunction
            FlowingWells = New xyFunction
            ProducingWells = New xyFunction
            InjectingWells = New xyFunction
            ShutInWells = New xyFunction

            Liquid = New xyFunction
            Condensate = New xyFunction
            SolutionGas = New xyFunction
            UserDefinedFluid = New xyFunction

            IndexVariable = .IndexVariable
            Dim Fraction As Double
            ' Date and operating-day indexes pass 1 as the second argument instead of the
            ' fraction; cumulative-volume indexes pass FractionOfAnotherSet. For example, with a
            ' fraction of 0.25 an ftOil index gives arguments 0.25 and 0.25, while ftOADate gives
            ' 1 and 0.25.
            If IndexVariable = TableIndexVariables.ftOADate Or IndexVariable = TableIndexVariables.ftOperatingDays Then
                Fraction = 1
            Else
                Fraction = FractionOfAnotherSet
            End If

            ' Fluid series pass the set fraction as the third argument whatever the index.
            Oil.LoadFromOtherXYfn(.Oil, Fraction, FractionOfAnotherSet)
            Water.LoadFromOtherXYfn(.Water, Fraction, FractionOfAnotherSet)
            TotalGas.LoadFromOtherXYfn(.TotalGas, Fraction, FractionOfAnotherSet)
            ProducedGas.LoadFromOtherXYfn(.ProducedGas, Fraction, FractionOfAnotherSet)
            LiftGas.LoadFromOtherXYfn(.LiftGas, Fraction, FractionOfAnotherSet)
            LiftGasUsed.LoadFromOtherXYfn(.LiftGasUsed, Fraction, FractionOfAnotherSet)
            InjectionGas.LoadFromOtherXYfn(.InjectionGas, Fraction, FractionOfAnotherSet)
            InjectionWater.LoadFromOtherXYfn(.InjectionWater, Fraction, FractionOfAnotherSet)
            Liquid.LoadFromOtherXYfn(.Liquid, Fraction, FractionOfAnotherSet)
            UserDefinedFluid.LoadFromOtherXYfn(.UserDefinedFluid, Fraction, FractionOfAnotherSet)
            Condensate.LoadFromOtherXYfn(.Condensate, Fraction, FractionOfAnotherSet)
            SolutionGas.LoadFromOtherXYfn(.SolutionGas, Fraction, FractionOfAnotherSet)

            ' Well counts take the same two arguments as the fluids.
            ActiveWells.LoadFromOtherXYfn(.ActiveWells, Fraction, FractionOfAnotherSet)
            AbandonedWells.LoadFromOtherXYfn(.AbandonedWells, Fraction, FractionOfAnotherSet)
            FlowingWells.LoadFromOtherXYfn(.FlowingWells, Fraction, FractionOfAnotherSet)
            ProducingWells.LoadFromOtherXYfn(.ProducingWells, Fraction, FractionOfAnotherSet)
            InjectingWells.LoadFromOtherXYfn(.InjectingWells, Fraction, FractionOfAnotherSet)
            ShutInWells.LoadFromOtherXYfn(.ShutInWells, Fraction, FractionOfAnotherSet)

            ' Dates, pressures and operating days pass 1 as the third argument instead of the set
            ' fraction, while the second argument follows the index rule above.
            OADate.LoadFromOtherXYfn(.OADate, Fraction, 1)
            LocalReservoirPressure.LoadFromOtherXYfn(.LocalReservoirPressure, Fraction, 1)
            ReservoirOrInPressure.LoadFromOtherXYfn(.ReservoirOrInPressure, Fraction, 1)
            OutPressure.LoadFromOtherXYfn(.OutPressure, Fraction, 1)
            OperatingDays.LoadFromOtherXYfn(.OperatingDays, Fraction, 1)
        End With

    End Sub
End Class
