''' <summary>
''' Holds two enums of run quantities: RunParameters gives cumulatives the codes 0 to 11 and their
''' rates 1000 higher, and ProfileVariables lists the same quantities in the same order, followed by
''' values FUTURE derives.
''' </summary>
Module FUTURE_Enums

    Public Enum RunParameters
        Date_Specified = 0
        Oil_Cumulative = 1
        Total_Gas_Cumulative = 2
        Water_Cumulative = 3
        Lift_Gas_Cumulative = 4
        Injection_Gas_Cumulative = 5
        Injection_Water_Cumulative = 6
        Reservoir_Or_InPressure = 7
        Out_Pressure = 8
        Operating_Days = 9
        Active_Wells = 10
        Production_Gas_Cumulative = 11
        ''' <summary>
        ''' Each rate is its cumulative's code plus 1000, e.g. Oil_Cumulative 1 gives Oil_Rate 1001
        ''' and Production_Gas_Cumulative 11 gives 1011.
        ''' </summary>
        Date_Interval = 1000
        Oil_Rate = 1001
        Total_Gas_Rate = 1002
        Water_Rate = 1003
        Lift_Gas_Rate = 1004
        Injection_Gas_Rate = 1005
        Injection_Water_Rate = 1006
        Production_Gas_Rate = 1011
        Unknown = -9999
    End Enum

    Public Enum ProfileVariables
        ''' <summary>
        ''' Implicit values start at 0, so OADate through ProductionGas (0 to 11) line up with
        ''' RunParameters 0 to 11.
        ''' </summary>
        OADate
        Oil
        Gas
        Water
        LiftGas
        InjectionGas
        InjectionWater
        Reservoir_Or_InPressure ' could be either.
        OutPressure
        OperatingDays
        ActiveWells
        ProductionGas
        CumDaysWithNonZeroReferenceRate
        'These are derived outputs that FUTURE calculates.
        Liquid
        Condensate
        SolutionGas
    End Enum

End Module
