' Stand-in for Devart dotConnect for Oracle (not available here). No Oracle server or client can be reached on this
' machine, so a connection refuses to open and nothing runs against it; the classes are there for the code that names them.
Imports System.Data.Common

Namespace Devart.Data.Oracle

    Public Class OracleConnection
        Inherits DbConnection
        Friend Const Refusal As String = "Oracle databases cannot be used here: no Oracle server or client is available (Devart dotConnect for Oracle is a stand-in)."

        Public Property Unicode As Boolean
        Public Property Home As String = ""
        Public Overrides Property ConnectionString As String = ""

        ''' <summary>The Oracle client homes installed on this machine: none.</summary>
        Public Shared ReadOnly Property Homes As New OracleHomeCollection

        Public Overrides ReadOnly Property Database As String = ""
        Public Overrides ReadOnly Property DataSource As String = ""
        Public Overrides ReadOnly Property ServerVersion As String = ""
        Public Overrides ReadOnly Property State As ConnectionState = ConnectionState.Closed

        Public Overrides Sub Open()
            ' Always throws, unlike Devart's Open, which connects to an Oracle server; so State
            ' stays Closed.
            Throw New InvalidOperationException(Refusal)
        End Sub

        Public Overrides Sub Close()
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New InvalidOperationException(Refusal)
        End Sub

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Throw New InvalidOperationException(Refusal)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OracleCommand With {.Connection = Me}
        End Function
    End Class

    ''' <summary>Never made, since no transaction can begin.</summary>
    Public MustInherit Class OracleTransaction
        Inherits DbTransaction
    End Class

    Public Class OracleHome
        Public Property Name As String = ""
    End Class

    Public Class OracleHomeCollection
        Inherits ObjectModel.Collection(Of OracleHome)
    End Class

    Public Class OracleCommand
        Inherits DbCommand

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource
        Protected Overrides Property DbConnection As DbConnection
        Protected Overrides Property DbTransaction As DbTransaction

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                ' Throws on every read, where Devart's command returns its parameter collection,
                ' so any code that touches Parameters fails here.
                Throw New InvalidOperationException(OracleConnection.Refusal)
            End Get
        End Property

        ''' <summary>Runs the command once for each entry of the parameters' arrays (array binding).</summary>
        Public Function ExecuteArray(iters As Integer) As Integer
            ' Throws at once, where Devart's ExecuteArray runs the command for the bound arrays.
            Throw New InvalidOperationException(OracleConnection.Refusal)
        End Function

        Public Overrides Sub Cancel()
        End Sub

        Public Overrides Sub Prepare()
            Throw New InvalidOperationException(OracleConnection.Refusal)
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Throw New InvalidOperationException(OracleConnection.Refusal)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Throw New InvalidOperationException(OracleConnection.Refusal)
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Throw New InvalidOperationException(OracleConnection.Refusal)
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Throw New InvalidOperationException(OracleConnection.Refusal)
        End Function
    End Class

End Namespace
