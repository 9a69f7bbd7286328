' Updates one column of a single row in the Jobs table, keyed by a trimmed job ID, using
' parameterised ADO.NET commands that each run in their own transaction. Column data types are
' looked up from the table schema once per field name and cached per instance. The shared
' UpdateSingleField builds a new instance on each call, so its cache is not reused.
Imports System.Collections.Concurrent

Public Class JobRecordSqlUpdaterV2

    Private m_fieldDataTypeDictionary As New ConcurrentDictionary(Of String, FutureDataType)

    Private ReadOnly m_Database As FUTUREDatabase
    Private ReadOnly m_jobID As String
    Private ReadOnly m_tableName As String

    Public Sub New(DatabaseToWriteTo As FUTUREDatabase, jobID As String)
        m_Database = DatabaseToWriteTo
        m_jobID = Trim(jobID)
        m_tableName = "Jobs"
    End Sub

    Public Shared Function UpdateSingleField(DatabaseToWriteTo As FUTUREDatabase, jobID As String, fieldName As String, fieldValue As Object) As Integer
        Dim jobRecordUpdater = New JobRecordSqlUpdaterV2(DatabaseToWriteTo, jobID)
        Return jobRecordUpdater.UpdateSingleField(fieldName, fieldValue)
    End Function

    ''' <summary>
    ''' Returns the number of rows the UPDATE changed, so 0 means no job has that ID.
    ''' </summary>
    Public Function UpdateSingleField(fieldName As String, fieldValue As Object) As Integer
        Dim paramName As String = GetParamAlias(fieldName)

        Dim SqlDataType As FutureDataType = GetDataType(fieldName)

        'Truncate long string fields
        If SqlDataType = FutureDataType.ftString Then
            Dim thisStr As String = fieldValue
            If thisStr IsNot Nothing AndAlso thisStr.Length > 250 Then
                fieldValue = thisStr.Substring(0, 250)
            End If
        End If

        Using cmd As IDbCommand = m_Database.CreateIDbCommand()
            Dim param As IDbDataParameter = m_Database.CreateIDbDataParameter(SqlDataType)
            param.Value = GenericDatabase.ValueFormattedForCommand(fieldValue, SqlDataType)
            param.ParameterName = paramName

            Dim jobIdDataType As FutureDataType = GetDataType("JobID")
            Dim jobIdParamName As String = m_Database.FormattedParameterName("JobIDKey")
            Dim jobIdParam As IDbDataParameter = m_Database.CreateIDbDataParameter(jobIdDataType)
            jobIdParam.Value = GenericDatabase.ValueFormattedForCommand(m_jobID, jobIdDataType)
            jobIdParam.ParameterName = jobIdParamName

            ' The key uses a separate alias, JobIDKey, so it cannot clash with the value parameter
            ' when the field being set is JobID itself.
            cmd.CommandText = $"UPDATE {m_tableName} SET {fieldName} = {paramName} WHERE JobID = {jobIdParamName}"
            cmd.Parameters.Add(param)
            cmd.Parameters.Add(jobIdParam)

            Using conn As IDbConnection = m_Database.CreateADONETConnection()
                Using trans As IDbTransaction = conn.BeginTransaction()

                    cmd.Connection = conn
                    cmd.Transaction = trans

                    Dim nRowsAffected As Integer = cmd.ExecuteNonQuery()

                    ' Commit runs only after the update succeeds; if an exception is thrown, the
                    ' transaction is disposed without committing.
                    trans.Commit()
                    Return nRowsAffected
                End Using
            End Using
        End Using
    End Function

    Public Function GetParamAlias(fieldName As String) As String
        If String.IsNullOrWhiteSpace(fieldName) Then Throw New ArgumentException("The value cannot be empty.", NameOf(fieldName))

        Dim testParameterName As String
        ' Aliases keep only the first 25 characters, so two long fields with the same prefix get
        ' the same alias.
        If (fieldName.Length > 25) Then
            testParameterName = fieldName.Substring(0, 25)
        Else
            testParameterName = fieldName
        End If

        Return m_Database.FormattedParameterName(testParameterName)
    End Function

    Private Function GetDataType(fieldName As String) As FutureDataType
        ' Under concurrent first access, GetOrAdd may run the schema lookup more than once, but
        ' only one result is kept per field.
        Return m_fieldDataTypeDictionary.GetOrAdd(fieldName, Function(k As String) m_Database.FindTableFromName(m_tableName).FindColumnFromName(k).Future_DataType)
    End Function

End Class
