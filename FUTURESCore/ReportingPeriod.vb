''' <summary>
''' Length of the reporting step of a GALMELIA profile table: one table per period and uncertainty level.
''' </summary>
Public Enum ReportingPeriod
    Annual
    Quarterly
    Monthly
End Enum
