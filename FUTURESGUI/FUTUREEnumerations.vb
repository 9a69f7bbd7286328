''' <summary>
''' Declares enumerations for browser roles, asset levels, profile variables and run parameter keys.
''' </summary>
Public Enum ftBrowserRoles
    ftExplore
    ftOpenDialog
    ftSaveAsDialog
End Enum

Public Enum ftAssetType
    Well
    Reservoir
    Platform
    Field
    Lease
    Country
End Enum

Module FUTURE_Enums

    ''' <summary>
    ''' Members take implicit values 0 through 15 in declaration order, so inserting a member shifts
    ''' the value of every later one.
    ''' </summary>
    Public Enum ProfileVariables
        OADate
        Oil
        Gas
        Water

        LiftGas
        InjectionGas
        InjectionWater
        Reservoir_Or_InPressure
        OutPressure
        OperatingDays
        ActiveWells
        ProductionGas
        CumDaysWithNonZeroReferenceRate
        Liquid
        Condensate
        SolutionGas

    End Enum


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
        ''' Date_Interval is Date_Specified plus 1000, so date keys follow the same plus-1000 offset
        ''' as the quantity keys.
        ''' </summary>
        Date_Interval = 1000

        'note - the rate key combinations are just 1000 more than the cumulative ones

        Oil_Rate = 1001
        Total_Gas_Rate = 1002
        Water_Rate = 1003
        Lift_Gas_Rate = 1004
        Injection_Gas_Rate = 1005
        Injection_Water_Rate = 1006
        Production_Gas_Rate = 1011

        ''' <summary>
        ''' Unknown sits far outside both the 0 to 11 and the 1000 range, so it cannot collide with
        ''' a real key.
        ''' </summary>
        Unknown = -9999

    End Enum



End Module
