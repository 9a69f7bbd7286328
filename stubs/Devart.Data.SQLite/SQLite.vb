' Stand-in for Devart dotConnect for SQLite (not available here): the ADO.NET classes for .ftrs databases, handed on
' to Mono.Data.Sqlite (whose classes are sealed, so they are wrapped), so that a .ftrs database is a real SQLite file.
Imports System.Data.Common
Imports System.Reflection
Imports M = Mono.Data.Sqlite ' VB names are case-blind: Mono's Sqlite* names would be these classes' own.

Namespace Devart.Data.SQLite

    Public Class SQLiteConnection
        Inherits DbConnection
        Friend ReadOnly Inner As New M.SqliteConnection
        Private m_ConnectionString As String = ""

        ''' <summary>
        ''' Mono.Data.Sqlite reads a column declared REAL as Single, whereas SQLite's REAL is an 8-byte double (and Devart
        ''' reads it so): Mono's table of declared type names is mended once, so that no precision is lost.
        ''' </summary>
        Shared Sub New()
            Dim names = CType(GetType(M.SqliteConvert).GetField("_typeNames", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), Array)
            For i = 0 To names.Length - 1
                ' Held as ValueType, not Object, so that VB does not copy the boxed entry before it is changed.
                Dim n As ValueType = CType(names.GetValue(i), ValueType), flags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
                If CStr(n.GetType().GetField("typeName", flags).GetValue(n)) = "REAL" Then n.GetType().GetField("dataType", flags).SetValue(n, DbType.Double) : names.SetValue(n, i)
            Next
        End Sub

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Private Declare Function sqlite3_enable_shared_cache Lib "sqlite3" (enable As Integer) As Integer

        ''' <summary>Turns on SQLite's shared cache for the connections that this process opens afterwards.</summary>
        Public Shared Sub EnableSharedCache()
            sqlite3_enable_shared_cache(1)
        End Sub

        ''' <summary>
        ''' Devart's keys (Data Source, FailIfMissing, Pooling ...) are Mono's too; the licence key has no use there,
        ''' and a missing file is refused unless FailIfMissing=False says otherwise, as with Devart.
        ''' </summary>
        Public Overrides Property ConnectionString As String
            Get
                Return m_ConnectionString
            End Get
            Set(value As String)
                m_ConnectionString = value
                Dim b As New DbConnectionStringBuilder With {.ConnectionString = value}
                b.Remove("License Key")
                If Not b.ContainsKey("FailIfMissing") Then b("FailIfMissing") = True
                Inner.ConnectionString = b.ConnectionString
            End Set
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return Inner.Database
            End Get
        End Property

        Public Overrides ReadOnly Property DataSource As String
            Get
                Return Inner.DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Inner.ChangeDatabase(databaseName)
        End Sub

        Public Overrides Sub Open()
            Inner.Open()
        End Sub

        Public Overrides Sub Close()
            Inner.Close()
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return New SQLiteTransaction(Me, Inner.BeginTransaction(isolationLevel))
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New SQLiteCommand("", Me)
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class SQLiteTransaction
        Inherits DbTransaction
        Friend ReadOnly Inner As M.SqliteTransaction
        Private ReadOnly m_Connection As SQLiteConnection

        Friend Sub New(connection As SQLiteConnection, transaction As M.SqliteTransaction)
            m_Connection = connection : Inner = transaction
        End Sub

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return m_Connection
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return Inner.IsolationLevel
            End Get
        End Property

        Public Overrides Sub Commit()
            Inner.Commit()
        End Sub

        Public Overrides Sub Rollback()
            Inner.Rollback()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' Holds its own connection, transaction and parameters (any DbParameter) and hands them to a Mono command when
    ''' it runs.
    ''' </summary>
    Public Class SQLiteCommand
        Inherits DbCommand
        Private ReadOnly Inner As New M.SqliteCommand
        Private ReadOnly m_Parameters As New ParameterList
        Private m_Connection As SQLiteConnection
        Private m_Transaction As SQLiteTransaction

        Public Sub New()
        End Sub

        Public Sub New(commandText As String, Optional connection As SQLiteConnection = Nothing)
            Inner.CommandText = commandText : m_Connection = connection
        End Sub

        Public Overrides Property CommandText As String
            Get
                Return Inner.CommandText
            End Get
            Set(value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public Overrides Property CommandTimeout As Integer
            Get
                Return Inner.CommandTimeout
            End Get
            Set(value As Integer)
                Inner.CommandTimeout = value
            End Set
        End Property

        Public Overrides Property CommandType As CommandType
            Get
                Return Inner.CommandType
            End Get
            Set(value As CommandType)
                Inner.CommandType = value
            End Set
        End Property

        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return m_Connection
            End Get
            Set(value As DbConnection)
                m_Connection = CType(value, SQLiteConnection)
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return m_Transaction
            End Get
            Set(value As DbTransaction)
                m_Transaction = CType(value, SQLiteTransaction)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return m_Parameters
            End Get
        End Property

        Public Overrides Sub Cancel()
            Inner.Cancel()
        End Sub

        Public Overrides Sub Prepare()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New SQLiteParameter
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return Ready().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return Ready().ExecuteScalar()
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return Ready().ExecuteReader(behavior)
        End Function

        Private Function Ready() As M.SqliteCommand
            Inner.Connection = m_Connection?.Inner
            ' A finished transaction no longer has a connection and is not handed on.
            If m_Connection IsNot Nothing Then Inner.Transaction = If(m_Transaction?.Inner.Connection Is Nothing, Nothing, m_Transaction.Inner)
            Inner.Parameters.Clear()
            For Each p As DbParameter In m_Parameters
                Dim q As New M.SqliteParameter(p.ParameterName, p.Value) With {.Direction = p.Direction, .Size = p.Size, .SourceColumn = p.SourceColumn}
                ' Left unset, Mono takes the type from the value.
                If p.DbType <> DbType.Object Then q.DbType = p.DbType
                Inner.Parameters.Add(q)
            Next
            Return Inner
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Inner.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>A parameter; its DbType is Object (taken from the value) until set.</summary>
    Public Class SQLiteParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(parameterName As String, value As Object)
            Me.ParameterName = parameterName : Me.Value = value
        End Sub

        Public Overrides Property DbType As DbType = DbType.Object
        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property Value As Object

        Public Overrides Sub ResetDbType()
            DbType = DbType.Object
        End Sub
    End Class

    Public Class SQLiteDataAdapter
        Inherits DbDataAdapter

        Public Sub New()
        End Sub

        Public Sub New(selectCommand As SQLiteCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(selectCommandText As String, connection As SQLiteConnection)
            Me.New(New SQLiteCommand(selectCommandText, connection))
        End Sub
    End Class

End Namespace
