''' <summary>
''' Holds configurable settings as plain properties with defaults. Only the calculation thread limit
''' has logic: a stored zero means no explicit limit, and the getter then reports the machine's
''' processor count.
''' </summary>
Public Class FUTURESCoreSettings

    Private m_MaxNumberOfCalculationThreads As Int32 = 0
    ''' <summary>
    ''' Any value that is not positive is stored as 0, so setting -3 on an eight-processor machine
    ''' and then reading gives 8. Math.Max keeps the result at least 1.
    ''' </summary>
    Public Property MaxNumberOfCalculationThreads As Int32
        Get
            If m_MaxNumberOfCalculationThreads > 0 Then
                Return m_MaxNumberOfCalculationThreads
            Else
                Return Math.Max(1, Environment.ProcessorCount)
            End If
        End Get
        Set(value As Int32)
            If value > 0 Then
                m_MaxNumberOfCalculationThreads = value
            Else
                m_MaxNumberOfCalculationThreads = 0
            End If
        End Set
    End Property
    Public Property StandardDatabaseTimeOut As Integer = 120000 '2 minutes
    Public Property BackgroundSqlThreads_N_Start As Integer = 10
    Public Property KeepBSWfixedWhenAdjustingLiquidRate As Boolean = True
    Public Property KeepOilRateFixedWhenAdjustingBSW As Boolean = False
    Public Property KeepBSWfixedWhenAdjustingOilRate As Boolean = True
    Public Property MyDateFormat As String
    Public Property MyTimeFormat As String
    ''' <summary>
    ''' This defaults to an empty string rather than Nothing, unlike the other string settings here.
    ''' </summary>
    Public Property ServerDropboxDBAddress As String = ""
    Public Property UtilityDirectory As String
    Public Property ExportDirectory As String
    Public Property SafeStart As Boolean = False
    Public Property TChartPreferencesRef As Double = -1400000
    Public Property DatabaseFolderRefreshInterval As Integer = 60000 'ms
    Public Property AllowRateAndCutDeclinesToChangeEachOthersURs As Boolean = True
    Public Property InputForDeclinesIsOnPlateauNotPredictionStart As Boolean = False
    Public Property FprChart_ShowThp As Boolean = False
End Class
