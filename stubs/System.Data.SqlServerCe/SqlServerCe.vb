' Stand-in for Microsoft SQL Server Compact (System.Data.SqlServerCe; Windows-only, not available here): nothing can
' open a .ftrx (SQL Server Compact) file on this machine, so a connection refuses to open.
Imports System.Data.Common

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Inherits DbConnection
        Friend Const Refusal As String = "SQL Server Compact (.ftrx) databases cannot be opened here: SQL Server Compact is Windows-only (System.Data.SqlServerCe is a stand-in)."

        Public Overrides Property ConnectionString As String = ""
        Public Overrides ReadOnly Property Database As String = ""
        Public Overrides ReadOnly Property DataSource As String = ""
        Public Overrides ReadOnly Property ServerVersion As String = ""
        Public Overrides ReadOnly Property State As ConnectionState = ConnectionState.Closed

        Public Overrides Sub Open()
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
            Throw New InvalidOperationException(Refusal)
        End Function
    End Class

End Namespace
