''' <summary>
''' Builds connection strings from the public fields. fileIsDSN is tested first, then fileIsUDL, and
''' otherwise the Jet OLE DB provider is used with DBfile as the data source, so DSN wins when both
''' flags are set. The two properties differ only in the DSN and UDL branches, where
''' ADONETLoginString adds a 120-second connection timeout. Its UDL string also adds the user name
''' and password. The Jet strings of the two properties are identical.
''' </summary>
Class DatabaseLogin
    Public DBfile As String
    Public UserName As String
    Public Password As String
    Public fileIsDSN As Boolean
    Public fileIsUDL As Boolean

    Public ReadOnly Property LoginString As String
        Get
            Dim ConnectionString As String
            If fileIsDSN = True Then
                ConnectionString = "FileDSN=" & DBfile & ";UID=" & UserName & ";PWD=" & Password
            ElseIf fileIsUDL = True Then
                ConnectionString = "File Name=" & DBfile
            Else
                ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= " & DBfile & ";Jet OLEDB:System database=;User Id=" & UserName & "; Password=" & Password
            End If

            Return ConnectionString
        End Get
    End Property

    Public ReadOnly Property ADONETLoginString As String
        Get
            Dim ConnectionString As String
            If fileIsDSN = True Then
                ConnectionString = "FileDSN=" & DBfile & ";UID=" & UserName & ";PWD=" & Password & "; Connection Timeout=120"
            ElseIf fileIsUDL = True Then
                ConnectionString = "File Name=" & DBfile & "; User ID=" & UserName & "; Password=" & Password & "; Connection Timeout=120"
            Else
                ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= " & DBfile & ";Jet OLEDB:System database=;User Id=" & UserName & "; Password=" & Password
            End If

            Return ConnectionString
        End Get
    End Property
End Class
