Partial Public Class GalmeliaDatabase
    Inherits GenericWriteableDatabase

    ''' <summary>
    ''' The schema prefix ends in a dot and is put directly in front of table names.
    ''' </summary>
    Private Shared ReadOnly Property TABLEOWNER As String = "GALMELIA."
    Public Shared ReadOnly Property LOWDBTableName As String
        Get
            Return $"{TABLEOWNER}HF_FORECAST_ANNUAL_LOW"
        End Get
    End Property
    ''' <summary>
    ''' For example, Medium and Quarterly give GALMELIA.HF_FORECAST_QUARTERLY_2P2C.
    ''' </summary>
    Public Shared Function GetDBTableName(targetScenarioLevel As GALMELIAUncertaintyLevel, requiredPeriod As ReportingPeriod) As String
        'not that this is the equivalent of "GetTableOwnerAndName" in other databases
        Dim reportingPeriodString, scenarioLevelString As String
        Select Case requiredPeriod
            Case ReportingPeriod.Annual : reportingPeriodString = "ANNUAL"
            Case ReportingPeriod.Quarterly : reportingPeriodString = "QUARTERLY"
            Case ReportingPeriod.Monthly : reportingPeriodString = "MONTHLY"
        End Select
        Select Case targetScenarioLevel
            Case GALMELIAUncertaintyLevel.Low : scenarioLevelString = "1P1C"
            Case GALMELIAUncertaintyLevel.Medium : scenarioLevelString = "2P2C"
            Case GALMELIAUncertaintyLevel.High : scenarioLevelString = "3P3C"
        End Select
        Return $"{TABLEOWNER}HF_FORECAST_{reportingPeriodString}_{scenarioLevelString}"
    End Function
    Public Sub New(ByVal DatabaseAddress As String)
        MyBase.New(DatabaseAddress)
    End Sub

    ''' <summary>
    ''' Submits one delete per table, in chunks of 20000 rows, and returns one entry per table. Each
    ''' level covers its annual, quarterly and monthly tables, and Low also covers the dedicated low
    ''' table. For example, Low and High give 7 entries.
    ''' </summary>
    Public Function DeleteProfilesFromGALMELIADatabase(versionIDToDelete As Integer, levelsToDelete As List(Of GALMELIAUncertaintyLevel)) As List(Of InfoForDeleteInChunks)
        'reporting periods to be deleted are all fixed at the moment so do not change as parameters.
        Dim WhereQuery As String = $"WHERE VERSIONID = {versionIDToDelete}"
        Dim chunkSize As Integer = 20000
        Dim theResult As New List(Of InfoForDeleteInChunks)
        For Each scenarioLevel In levelsToDelete
            Dim tableName As String = GetDBTableName(scenarioLevel, ReportingPeriod.Annual)
            theResult.Add(SubmitBackgroundDelete(tableName, WhereQuery, chunkSize))
            ' The dedicated low table is only cleared together with the Low level.
            If scenarioLevel = GALMELIAUncertaintyLevel.Low Then
                tableName = LOWDBTableName
                theResult.Add(SubmitBackgroundDelete(tableName, WhereQuery, chunkSize))
            End If
            tableName = GetDBTableName(scenarioLevel, ReportingPeriod.Quarterly)
            theResult.Add(SubmitBackgroundDelete(tableName, WhereQuery, chunkSize))
            tableName = GetDBTableName(scenarioLevel, ReportingPeriod.Monthly)
            theResult.Add(SubmitBackgroundDelete(tableName, WhereQuery, chunkSize))
        Next
        Return theResult
    End Function
    ''' <summary>
    ''' Counts one reporting period across the given levels; an empty list gives 0. Annual with Low
    ''' also counts the dedicated low table.
    ''' </summary>
    Public Function GetNumberOfRecordsForVersionID(versionIDToCount As Integer, requiredPeriod As ReportingPeriod, uncertaintyLevelsToCheck As List(Of GALMELIAUncertaintyLevel)) As Integer
        'this looks in most tables but not the low probability tables. They hold a very small amouunt of data so are permanently written to the database, they are not GUI runs.
        Dim versionIdSql As String = FormatValueForSQL(versionIDToCount, FutureDataType.ftInteger)
        ' A version ID that cannot be formatted counts as zero rows and no query is run.
        If versionIdSql = "" Then Return 0
        Dim theResult As Integer = 0
        For Each uncertaintyLevel In uncertaintyLevelsToCheck
            Dim dbTableName As String = GetDBTableName(uncertaintyLevel, requiredPeriod)
            theResult += GetNumberOfRecordsForVersionIDInSingleTable(dbTableName, versionIdSql)
            If requiredPeriod = ReportingPeriod.Annual AndAlso uncertaintyLevel = GALMELIAUncertaintyLevel.Low Then
                'low probability has a dedicated annual table included in the 1P-1C but not elsewhere. This will need changing if additional reporting periods are included.
                theResult += GetNumberOfRecordsForVersionIDInSingleTable(LOWDBTableName, versionIdSql)
            End If
        Next
        Return theResult
    End Function
    Private Function GetNumberOfRecordsForVersionIDInSingleTable(tableName As String, versionIdSql As String) As Integer
        Dim countTable As DataTable = Nothing
        Try
            countTable = OpenDataTable($"SELECT COUNT(*) AS N FROM {tableName} WHERE VERSIONID = {versionIdSql}", Nothing)
            ' COUNT(*) returns one row; a result with no rows still gives 0.
            If countTable.Rows.Count = 0 Then Return 0 Else Return CType(countTable.Rows(0)(0), Integer)
        Finally
            ' Runs even if the query or the conversion throws. The table is Nothing if
            ' OpenDataTable did not return.
            If countTable IsNot Nothing Then countTable.Dispose()
        End Try
    End Function

End Class
