Imports System.Data.Common
Imports Microsoft.Data.SqlClient

''' <summary>
''' A database reached by its address: a FUTURES file database (.ftrs is SQLite, .ftrx SQL Server
''' Compact), a login file (.ftrl) naming a SQL Server or Oracle database, or an outside data
''' source (Access .mdb/.accdb, .udl, ODBC .dsn, Excel). It makes the ADO.NET connections,
''' commands and parameters for its type and reads query results.
''' </summary>
Public Class GenericDatabase
    Implements IDisposable

    ''' <summary>Returned by Execute when a command fails and no exception is wanted.</summary>
    Public Const RETVALFORCOMMANDFAILURE As Integer = -999
    Private m_Address As String
    Private m_DatabaseType As DatabaseType
    Private m_Ftrl_Content As FtrlContent
    Private m_ConnectionFailed As Boolean
    Protected m_IsDisposed As Boolean
    ''' <summary>Set once writing in batches has failed, after which commands run one by one.</summary>
    Friend BatchSqlFailed As Boolean

    Public Sub New(DatabaseAddress As String)
        m_Address = DatabaseAddress
        Select Case IO.Path.GetExtension(DatabaseAddress).ToLower
            Case ".ftrs" : m_DatabaseType = DatabaseType.ftSQLite
            Case ".ftrx", ".sdf" : m_DatabaseType = DatabaseType.ftSqlServerCompact
            Case ".mdb", ".accdb", ".ftr" : m_DatabaseType = DatabaseType.ftMicrosoftJet
            Case ".ftrl"
                m_Ftrl_Content = New FtrlContent With {.FileAddress = DatabaseAddress}
                m_Ftrl_Content.FilePassword = FUTUREApplication.Instance.GetFilePasswordFromUser(Me)
                If Not m_Ftrl_Content.ReadFromFile Then Throw New ApplicationException("Unable to read the login file '" & DatabaseAddress & "'.")
                m_DatabaseType = m_Ftrl_Content.DatabaseType
            Case Else : m_DatabaseType = DatabaseType.ftUnknown
        End Select
    End Sub

    Public ReadOnly Property Address As String
        Get
            Return m_Address
        End Get
    End Property
    Public ReadOnly Property DatabaseType As DatabaseType
        Get
            Return m_DatabaseType
        End Get
    End Property
    ''' <summary>The login settings of a .ftrl database (Nothing for other addresses).</summary>
    Public ReadOnly Property Ftrl_Content As FtrlContent
        Get
            Return m_Ftrl_Content
        End Get
    End Property
    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return m_IsDisposed
        End Get
    End Property
    ''' <summary>The identity of the database (or of its server for a login file), used with licences.</summary>
    Public ReadOnly Property DbOrServerId As Double
        Get
            If m_Ftrl_Content IsNot Nothing Then Return FUTUREApplication.Instance.NameToID(m_Ftrl_Content.ServerName.ToLower & "|" & m_Ftrl_Content.DatabaseName.ToLower)
            Return FUTUREApplication.Instance.NameToID(Utilities.UNCPath(m_Address).ToLower)
        End Get
    End Property
    Public Function IsSameDatabase(Other As GenericDatabase) As Boolean
        Return Other IsNot Nothing AndAlso (Other Is Me OrElse String.Equals(IO.Path.GetFullPath(Other.Address), IO.Path.GetFullPath(Address), StringComparison.OrdinalIgnoreCase))
    End Function

#Region "Connections"
    ''' <summary>Checks that a connection can be made; a failure is logged and remembered in ConnectionFailed.</summary>
    Friend Overridable Sub Initialise()
        Try
            CreateADONETConnection().Dispose()
            m_ConnectionFailed = False
        Catch ex As Exception
            m_ConnectionFailed = True
            Utilities.ErrorsFromCoreApp(True, ex, "Unable to connect to database '" & m_Address & "'.", Nothing)
        End Try
    End Sub
    Public Overridable ReadOnly Property ConnectionFailed As Boolean
        Get
            Return m_ConnectionFailed
        End Get
    End Property

    ''' <summary>An open connection to the database.</summary>
    Public Function CreateADONETConnection() As IDbConnection
        If m_IsDisposed Then Throw New ObjectDisposedException(m_Address)
        Dim Connection As IDbConnection
        Select Case m_DatabaseType
            Case DatabaseType.ftSQLite
                Connection = New Devart.Data.SQLite.SQLiteConnection("Data Source=" & m_Address & ";FailIfMissing=True;License Key=" & DevartSQLiteLicenseKey())
            Case DatabaseType.ftSqlServerCompact
                Connection = New System.Data.SqlServerCe.SqlCeConnection With {.ConnectionString = "Data Source=" & m_Address}
            Case DatabaseType.ftMicrosoftJet
                Connection = NewOleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & m_Address)
            Case Else
                If m_Ftrl_Content IsNot Nothing Then Return CreateADONETConnectionWithFtrl()
                If IO.Path.GetExtension(m_Address).ToLower = ".dsn" Then
                    Connection = New Odbc.OdbcConnection("FILEDSN=" & m_Address)
                Else
                    Connection = NewOleDbConnection(GetConnectionString(m_Address, True))
                End If
        End Select
        Connection.Open()
        Return Connection
    End Function
    ''' <summary>
    ''' An OLE DB connection, not made under Mono: Mono has no OLE DB, its OleDbConnection throws from its constructor, and
    ''' the half-made connection throws again from its finalizer, which ends the program.
    ''' </summary>
    Private Shared Function NewOleDbConnection(ConnectionString As String) As IDbConnection
        If Type.GetType("Mono.Runtime") IsNot Nothing Then Throw New ApplicationException("OLE DB sources (Access databases, .udl files) can't be opened here: Mono has no OLE DB.")
        Return New OleDb.OleDbConnection(ConnectionString)
    End Function
    ''' <summary>An open connection to the server named in the login file.</summary>
    Protected Overridable Function CreateADONETConnectionWithFtrl() As IDbConnection
        Return m_Ftrl_Content.CreateConnection()
    End Function

    Public Shared Function DevartSQLiteLicenseKey() As String
        Return ""
    End Function
    Public Shared Function DevartOracleLicenseKey() As String
        Return ""
    End Function

    Public Shared Function AddressAppearsToBeOfSqlServerCe(DatabaseAddress As String) As Boolean
        Dim Extension As String = IO.Path.GetExtension(DatabaseAddress).ToLower
        Return Extension = ".ftrx" OrElse Extension = ".sdf"
    End Function
    ''' <summary>Opens a SQL Server Compact file once, which fails if the file is corrupt.</summary>
    Public Shared Sub EnsureSqlServerCeUncorrupt(DatabaseAddress As String)
        Using Connection As New System.Data.SqlServerCe.SqlCeConnection With {.ConnectionString = "Data Source=" & DatabaseAddress}
            Connection.Open()
        End Using
    End Sub
#End Region

#Region "Commands"
    Public Function CreateIDbCommand() As IDbCommand
        Select Case m_DatabaseType
            Case DatabaseType.ftSQLite : Return New Devart.Data.SQLite.SQLiteCommand
            Case DatabaseType.ftMicrosoftSQLServer : Return New SqlCommand
            Case DatabaseType.ftOracle : Return New Devart.Data.Oracle.OracleCommand
            Case DatabaseType.ftSqlServerCompact : Return New System.Data.SqlServerCe.SqlCeConnection().CreateCommand
            Case Else : Return New OleDb.OleDbCommand
        End Select
    End Function

    ''' <summary>A parameter of the database's kind, typed for the given data type.</summary>
    Public Function CreateIDbDataParameter(DataType As FutureDataType) As IDbDataParameter
        Dim Parameter As IDbDataParameter = CreateIDbCommand().CreateParameter
        Select Case DataType
            Case FutureDataType.ftdouble : Parameter.DbType = DbType.Double
            Case FutureDataType.ftBoolean : Parameter.DbType = DbType.Boolean
            Case FutureDataType.ftInteger, FutureDataType.ftAutoNumber : Parameter.DbType = DbType.Int32
            Case FutureDataType.ftDate : Parameter.DbType = DbType.DateTime
            Case FutureDataType.ftBinaryLargeObject : Parameter.DbType = DbType.Binary
            Case Else : Parameter.DbType = DbType.String
        End Select
        Return Parameter
    End Function

    ''' <summary>The name of a parameter as it is written in SQL for this database.</summary>
    Public Function FormattedParameterName(Name As String) As String
        Select Case m_DatabaseType
            Case DatabaseType.ftOracle, DatabaseType.ftSQLite : Return ":" & Name
            Case DatabaseType.ftMicrosoftSQLServer, DatabaseType.ftSqlServerCompact : Return "@" & Name
            Case Else : Return "?"
        End Select
    End Function

    ''' <summary>
    ''' A value as a command parameter holds it: missing values, NaN and infinities become DBNull,
    ''' and the value is converted to the field's type.
    ''' </summary>
    Public Shared Function ValueFormattedForCommand(Value As Object, DataType As FutureDataType) As Object
        If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
        Select Case DataType
            Case FutureDataType.ftdouble
                Dim d As Double = CDbl(Value)
                If Double.IsNaN(d) Or Double.IsInfinity(d) Then Return DBNull.Value
                Return d
            Case FutureDataType.ftBoolean : Return CBool(Value)
            Case FutureDataType.ftInteger, FutureDataType.ftAutoNumber : Return CInt(Value)
            Case FutureDataType.ftDate : Return CDate(Value)
            Case FutureDataType.ftBinaryLargeObject : Return Value
            Case Else : Return Value.ToString
        End Select
    End Function

    ''' <summary>A date as a literal in this database's SQL.</summary>
    Public Function FormatDateForSQL(DateToFormat As Date) As String
        Dim Text As String = DateToFormat.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        Select Case m_DatabaseType
            Case DatabaseType.ftOracle : Return "TO_DATE('" & Text & "', 'YYYY-MM-DD HH24:MI:SS')"
            Case DatabaseType.ftMicrosoftJet : Return "#" & DateToFormat.ToString("MM/dd/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "#"
            Case DatabaseType.ftMicrosoftSQLServer, DatabaseType.ftSqlServerCompact : Return "'" & DateToFormat.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'"
            Case Else : Return "'" & Text & "'"
        End Select
    End Function

    ''' <summary>
    ''' Runs a command on an open connection and returns the rows affected. A failure throws, or
    ''' with ThrowOnFailure False is logged and gives RETVALFORCOMMANDFAILURE.
    ''' </summary>
    Public Function Execute(SqlString As String, Connection As IDbConnection, ThrowOnFailure As Boolean) As Integer
        Try
            Using Command As IDbCommand = Connection.CreateCommand
                Command.CommandText = SqlString
                Return Command.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            If ThrowOnFailure Then Throw New ApplicationException("Database '" & m_Address & "' failed to execute: " & SqlString, ex)
            LogEntry.WriteToLog("Database '" & m_Address & "' failed to execute '" & SqlString & "': " & ex.Message, False, Nothing, LogEntryTypes.Calculation_Warning)
            Return RETVALFORCOMMANDFAILURE
        End Try
    End Function
#End Region

#Region "Reading"
    ''' <summary>
    ''' The result of a query, loaded into a copy of SchemaTable when one is given (so that its
    ''' columns keep their types).
    ''' </summary>
    Public Function OpenDataTable(SqlString As String, Optional SchemaTable As DataTable = Nothing) As DataTable
        Dim Result As DataTable = If(SchemaTable Is Nothing, New DataTable, SchemaTable.Clone)
        Using Connection As IDbConnection = CreateADONETConnection(), Command As IDbCommand = Connection.CreateCommand
            Command.CommandText = SqlString
            Using Reader As IDataReader = Command.ExecuteReader
                Result.Load(Reader)
            End Using
        End Using
        Return Result
    End Function
    Public Function OpenReadOnlyRecordSet(SqlString As String) As FutureRecordSet
        Return New FutureRecordSet(OpenDataTable(SqlString))
    End Function
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(disposing As Boolean)
        m_IsDisposed = True
    End Sub

End Class
