' Holds one set of database login details, stores them as an encrypted XML file and turns them
' into an open ADO.NET connection for Oracle (through Devart) or SQL Server. WriteToFile
' serialises the public fields with CreateXmlString, and ReadFromFile decrypts and parses them
' back through ReadXml and ReadElementString, so the element names written and read must stay
' identical. CreateConnection builds the driver object, applies the string from ConnectionString,
' and opens it with a strategy chosen by database type. The instance caches the Oracle home that
' last worked, so later CreateConnection calls on the same object skip the search.
Imports System.IO

Public Class FtrlContent

    Public ServerName As String
    Public DatabaseName As String
    Public UserName As String
    Public DatabasePassword As String
    Public Port As Integer
    ''' <summary>
    ''' When True, the Oracle connection string carries Port and SID and opens directly; when False,
    ''' Data Source is resolved through an installed Oracle client home.
    ''' </summary>
    Public UseDevartOracleDirectMode As Boolean = True
    Public DatabaseType As DatabaseType

    Public FileAddress As String
    Public FilePassword As String
    ''' <summary>
    ''' When not blank, ReadFromFile refuses a file whose current UNC path differs from this value,
    ''' compared without regard to case.
    ''' </summary>
    Public RequiredFileUncName As String
    Public PreventUnlistedUsers As Boolean

    Public UseWindowsLogin As Boolean = False 'for SQL Server only
    Public AzureAuthenticationMode As SqlServerAzureAuthenticationMode = SqlServerAzureAuthenticationMode.Interactive

    ''' <summary>
    ''' Name of the Oracle home that last opened successfully; empty means no home has been found
    ''' yet.
    ''' </summary>
    Private m_OracleHomeName As String = ""
    ''' <summary>
    ''' Stored in Port to ask for SQL Server on port 1521, because ConnectionString treats a plain
    ''' 1521 like 0 and adds no port.
    ''' </summary>
    Private Const ValueRepresentingSqlServerPort1521 As Integer = 1521000

    Public Enum SqlServerAzureAuthenticationMode
        Interactive = 0
        Integrated = 1
        [Default] = 2
    End Enum

    Public Sub WriteToFile()
        Dim FileContent As String = CreateXmlString()
        ' The same FilePassword must be supplied to ReadFromFile to decrypt the result.
        FutureUtilities.Encryption.WriteEncryptedFile(FileContent, FileAddress, FilePassword)
    End Sub

    Public Function ReadFromFile() As Boolean
        Dim FileContent As String

        FileContent = FutureUtilities.Encryption.ReadEncryptedFile(FileAddress, FilePassword)

        ' ReadXml overwrites the login fields before any check below runs.
        ReadXml(FileContent)

        ' A file without a ServerName element is reported as unreadable rather than raising an
        ' error.
        If ServerName = "" Then
            Return False
        End If

        If Not String.IsNullOrWhiteSpace(RequiredFileUncName) Then
            Dim CurrentFileUncName As String = Utilities.UNCPath(FileAddress)
            ' On a mismatch the credentials just loaded are cleared before throwing, so a caller
            ' that catches the exception is left holding no usable login.
            If CurrentFileUncName.ToLower <> RequiredFileUncName.ToLower Then
                Me.ServerName = ""
                Me.UserName = ""
                Me.DatabaseName = ""
                Me.DatabasePassword = ""

                Dim CurrentLocationOfTheFile As String
                If Not String.IsNullOrWhiteSpace(CurrentFileUncName) Then
                    CurrentLocationOfTheFile = CurrentFileUncName
                Else
                    CurrentLocationOfTheFile = FileAddress
                End If
                Throw New System.ApplicationException("Unable to open the .ftrl file from its current location, '" & CurrentLocationOfTheFile & "', since the original file was specified as restricted to work only from its orginal location, '" & RequiredFileUncName & "'")
            End If
        End If

        Return True

    End Function

    Public Function CreateConnection() As IDbConnection
        Dim CtlConn As IDbConnection
        ' Each branch produces a closed connection of the driver type that matches the connection
        ' string built next.
        Select Case DatabaseType
            Case DatabaseType.ftOracle
                Dim CtlOraConn As New Devart.Data.Oracle.OracleConnection
                With CtlOraConn
                    .Unicode = True 'must be set once for the connection, and should then stay 
                End With
                CtlConn = CtlOraConn
            Case DatabaseType.ftMicrosoftSQLServer
                CtlConn = New Microsoft.Data.SqlClient.SqlConnection
            Case DatabaseType.ftSqlServerCompact
                CtlConn = New System.Data.SqlServerCe.SqlCeConnection
        End Select

        CtlConn.ConnectionString = ConnectionString()

        If Me.DatabaseType = DatabaseType.ftOracle Then
            If Me.UseDevartOracleDirectMode Then
                CtlConn.Open()
            Else
                'Try all Oracle Homes until one successful connection is established:
                Dim CtlOraConn As Devart.Data.Oracle.OracleConnection = CtlConn

                ' Without a cached home, every installed Oracle home is tried in turn; the first
                ' one that opens is remembered and the jump skips the SQL Server setup.
                If m_OracleHomeName = "" Then

                    Dim OracleHomes As Devart.Data.Oracle.OracleHomeCollection = Devart.Data.Oracle.OracleConnection.Homes
                    Dim NumberOfHomes As Integer = OracleHomes.Count
                    Dim NumberOfAttempts As Integer = 0

                    For Each OracleHome As Devart.Data.Oracle.OracleHome In OracleHomes
                        CtlOraConn.Home = OracleHome.Name
                        If FUTUREApplication.Instance.WriteFullDebugInfo Then
                            LogEntry.WriteToLog("Setting up Oracle Client Connection. Trying Oracle Home '" & CtlOraConn.Home & "'", False, Nothing, LogEntryTypes.Information)
                        End If

                        Try
                            NumberOfAttempts += 1
                            CtlConn.Open()
                            m_OracleHomeName = OracleHome.Name
                            GoTo SuccessfulOracleHome
                        Catch ex As Exception
                            ' Failures are swallowed until the last home has also failed, and then
                            ' only that last exception is kept as the inner exception.
                            If NumberOfAttempts = NumberOfHomes Then
                                Throw New ApplicationException("All attempts at Oracle Client connection failed. ", ex)
                            End If
                        End Try
                    Next

                Else
                    CtlOraConn.Home = m_OracleHomeName
                    CtlConn.Open()
                End If
            End If
        ElseIf Me.DatabaseType = DatabaseType.ftMicrosoftSQLServer Then
            ' Azure SQL databases are retried on SqlException, waiting 10 seconds between
            ' attempts, until StandardDatabaseTimeOut milliseconds have passed since the first
            ' attempt. For example, with a 30000 timeout a failure after 25 seconds still sleeps
            ' and retries, but one after 31 seconds is rethrown.
            If Me.IsSqlServerAzureDatabase Then
                Dim StartTime As Date = Now
                Dim ReopenNeeded As Boolean
                Do
                    ReopenNeeded = False
                    Try
                        CtlConn.Open()
                    Catch Ex As Microsoft.Data.SqlClient.SqlException
                        If Me.IsSqlServerAzureDatabase And (Now - StartTime).TotalMilliseconds < FUTUREApplication.Instance.CoreSettings.StandardDatabaseTimeOut Then
                            System.Threading.Thread.Sleep(10000)
                            ReopenNeeded = True
                        Else
                            Throw
                        End If
                    End Try
                Loop While ReopenNeeded
            Else
                CtlConn.Open()
            End If

            'Sets XACT_ABORT to ON for each connection
            Dim SqlSetComnd As IDbCommand
            ' XACT_ABORT ON makes SQL Server roll back the whole transaction when a statement
            ' raises a runtime error, instead of leaving it partly applied.
            SqlSetComnd = CtlConn.CreateCommand
            SqlSetComnd.CommandText = "SET XACT_ABORT ON"
            SqlSetComnd.ExecuteNonQuery()

        Else
            Throw New NotImplementedException("Unexpected type of database. Please contact Evvezo - tel +44 20 7946 0000 or email future@vendor.example. ")
        End If
SuccessfulOracleHome:

        Return CtlConn
    End Function

    ''' <summary>
    ''' Maps the stored database type to the ConnectionType value that callers should supply; any
    ''' type not listed here throws.
    ''' </summary>
    Public ReadOnly Property ConnectionTypeToBeSupplied As ConnectionType
        Get
            Dim result As ConnectionType
            Select Case Me.DatabaseType
                Case DatabaseType.ftOracle
                    result = ConnectionType.OdpOracle
                Case DatabaseType.ftMicrosoftSQLServer
                    result = ConnectionType.SqlClient
                Case DatabaseType.ftSqlServerCompact
                    result = ConnectionType.SqlCe
                Case DatabaseType.ftSQLite
                    result = ConnectionType.SQLite
                Case Else
                    Throw New ApplicationException("Unexpected connection type. Please contact Evvezo - tel +44 20 7946 0000 or email future@vendor.example. ")
            End Select
            Return result
        End Get
    End Property

    Public Function TestConnection() As Boolean
        ' Under Mono, Microsoft.Data.SqlClient can't load its Windows-only network library: an Open fails, and the half-made
        ' handle that it leaves to the finalizer ends the program. So none is tried, and the login is refused.
        If DatabaseType = DatabaseType.ftMicrosoftSQLServer AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then Return False
        ' CreateConnection either opens the connection or throws, so a failed login reaches the
        ' caller as an exception rather than as False.
        Dim CtlConn As IDbConnection = CreateConnection()
        If CtlConn.State = ConnectionState.Open Then
            TestConnection = True
        Else
            TestConnection = False
        End If
        ' The test connection is closed and disposed, so it is never handed on.
        CtlConn.Close()
        CtlConn.Dispose()
    End Function

    Private Function ConnectionString() As String
        Select Case Me.DatabaseType
            Case DatabaseType.ftOracle

                ' Direct mode needs Port and SID, with DatabaseName used as the SID. The other
                ' form relies on the Oracle client to resolve ServerName.
                If Me.UseDevartOracleDirectMode Then
                    Return "Data Source=" & ServerName & ";User Id=" & UserName & ";Password=" & DatabasePassword & ";Direct=True;Port=" & Port.ToString & ";SID=" & DatabaseName & ";License Key=" & GenericDatabase.DevartOracleLicenseKey()
                Else
                    Return "Data Source=" & ServerName & ";User Id=" & UserName & ";Password=" & DatabasePassword & ";License Key=" & GenericDatabase.DevartOracleLicenseKey()
                End If

            Case DatabaseType.ftMicrosoftSQLServer

                Dim PortName As String
                ' Port 0 and 1521 both give the default SQL Server port; for example, Port 1433
                ' gives "Data Source=server,1433", and 1521000 gives "server,1521".
                Select Case Me.Port
                    Case 0, 1521
                        PortName = ""
                    Case ValueRepresentingSqlServerPort1521
                        PortName = "," & 1521
                    Case Else
                        PortName = "," & Me.Port.ToString
                End Select

                Dim SqlServerAuthentication As String
                ' UseWindowsLogin means Azure Active Directory authentication on Azure servers and
                ' integrated Windows security elsewhere; any stored mode other than Integrated or
                ' Default falls back to Interactive.
                If UseWindowsLogin Then
                    If IsSqlServerAzureDatabase Then
                        Select Case AzureAuthenticationMode
                            Case SqlServerAzureAuthenticationMode.Integrated
                                SqlServerAuthentication = "; Authentication=Active Directory Integrated"
                            Case SqlServerAzureAuthenticationMode.Default
                                SqlServerAuthentication = "; Authentication=Active Directory Default"
                            Case Else
                                SqlServerAuthentication = "; Authentication=Active Directory Interactive"
                        End Select
                    Else
                        SqlServerAuthentication = ";Integrated Security=True"
                    End If
                Else
                    ' Without Windows login, the user name and password are placed in the string
                    ' as SQL Server credentials.
                    SqlServerAuthentication = ";User Id=" & UserName & ";Password=" & DatabasePassword
                End If

                Return "Data Source=" & ServerName & PortName & ";Initial Catalog=" & DatabaseName & SqlServerAuthentication & ";MultipleActiveResultSets=True; Encrypt=True; Language=English"

            Case DatabaseType.ftMicrosoftJet
                Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= " & ServerName & ";Jet OLEDB:System database=;User Id=" & UserName & "; Password=" & DatabasePassword

            Case DatabaseType.ftSqlServerCompact
                ' SQL Server Compact gets an empty connection string.
                Return ""

            Case Else
                Throw New ApplicationException("Unexpected type of database. Please contact Evvezo")

        End Select
    End Function

    Public Function CreateXmlString() As String

        Dim stringWriter As New StringWriter
        Dim XTextWriter As New Xml.XmlTextWriter(stringWriter)
        With XTextWriter
            .Formatting = Xml.Formatting.Indented
            .Indentation = 2
            .WriteStartDocument(True)
            ' The comment records who wrote the file and when; ReadXml ignores it.
            .WriteComment("Database login details for Evvezo FUTURES .ftrl file. Created by " & FUTUREApplication.Instance.UserName & " at " & Now.ToFUTUREStoredDateAndTimeFormat)
            .WriteStartElement("doc")
            .WriteStartElement("DatabaseLogin")
            .WriteElementString("ServerName", ServerName)
            .WriteElementString("DatabaseType", Me.DatabaseType.ToString)
            .WriteElementString("DatabaseName", DatabaseName)
            ' The element is named UseOracleDirectMode, not after the field, and ReadXml looks it
            ' up by that same name.
            .WriteElementString("UseOracleDirectMode", Me.UseDevartOracleDirectMode.ToString)
            .WriteElementString("Port", Port.ToString)
            .WriteElementString("UserName", UserName)
            .WriteElementString("DatabasePassword", DatabasePassword)
            ' Boolean.ToString writes "True" or "False", which is the exact text ReadXml compares
            ' against.
            .WriteElementString("UseWindowsLogin", UseWindowsLogin.ToString)
            .WriteElementString("SqlServerAzureAuthenticationMode", AzureAuthenticationMode.ToString)
            .WriteElementString("RequiredFileUncName", RequiredFileUncName)
            .WriteElementString("PreventUnlistedUsers", Me.PreventUnlistedUsers.ToString)
            .WriteEndElement() 'DatabaseLogin
            .WriteEndElement() 'doc
            .WriteEndDocument()
        End With
        Dim XmlText As String = stringWriter.GetStringBuilder.ToString
        XTextWriter.Close()

        Return XmlText

    End Function

    Public Sub ReadXml(ByVal XmlText As String)
        'Read Database login details

        ServerName = ReadElementString(XmlText, "ServerName")

        Dim Buffer As String = ReadElementString(XmlText, "DatabaseType")
        ' A missing DatabaseType element leaves the current value unchanged. An unknown name makes
        ' Enum.Parse throw.
        If Buffer <> "" Then Me.DatabaseType = System.Enum.Parse(GetType(DatabaseType), Buffer)
        DatabaseName = ReadElementString(XmlText, "DatabaseName")
        UserName = ReadElementString(XmlText, "UserName")
        DatabasePassword = ReadElementString(XmlText, "DatabasePassword")

        Buffer = ReadElementString(XmlText, "UseOracleDirectMode")
        ' Anything other than the exact text "True", including a missing element, reads as False.
        If Buffer = "True" Then
            Me.UseDevartOracleDirectMode = True
        Else
            Me.UseDevartOracleDirectMode = False
        End If

        Buffer = ReadElementString(XmlText, "UseWindowsLogin")
        If Buffer = "True" Then
            UseWindowsLogin = True
        Else
            UseWindowsLogin = False
        End If

        ' Files without this element, or with an unparseable value, fall back to Interactive;
        ' parsing ignores case.
        Dim SqlServerAzureAuthenticationModeAsString As String = ReadElementString(XmlText, "SqlServerAzureAuthenticationMode")
        If String.IsNullOrWhiteSpace(SqlServerAzureAuthenticationModeAsString) Then
            AzureAuthenticationMode = SqlServerAzureAuthenticationMode.Interactive
        Else
            Try
                AzureAuthenticationMode = System.Enum.Parse(GetType(SqlServerAzureAuthenticationMode), SqlServerAzureAuthenticationModeAsString, True)
            Catch ex As Exception
                AzureAuthenticationMode = SqlServerAzureAuthenticationMode.Interactive
            End Try
        End If

        Dim PortAsString As String = ReadElementString(XmlText, "Port")
        ' A missing or non-numeric Port becomes 0, which ConnectionString treats as the default
        ' port.
        If IsNumeric(PortAsString) Then Port = PortAsString Else Port = 0

        RequiredFileUncName = ReadElementString(XmlText, "RequiredFileUncName")

        Buffer = ReadElementString(XmlText, "PreventUnlistedUsers")
        If Buffer = "True" Then
            Me.PreventUnlistedUsers = True
        Else
            Me.PreventUnlistedUsers = False
        End If

    End Sub

    ''' <summary>
    ''' Reads by plain text search, taking only the first occurrence. The entities the writer
    ''' escapes (&amp;, &lt;, &gt;) are decoded, so a value reads back as it was written.
    ''' </summary>
    Private Function ReadElementString(ByVal XmlText As String, ByVal ElementName As String) As String
        ' InStr is 1-based while Substring is 0-based, so the offsets line up. For
        ' "<Port>1521</Port>", the open tag is at 1, giving NodeStart 1+4+1=6, the index of "1".
        ' The close tag is at 11, giving NodeEnd 10, so Substring(6, 4) returns "1521".
        Dim NodeStart As Integer = InStr(XmlText, "<" & ElementName & ">") + ElementName.Length + 1
        Dim NodeEnd As Integer = InStr(XmlText, "</" & ElementName & ">") - 1
        If NodeStart > 0 And NodeEnd > 0 Then
            Return Net.WebUtility.HtmlDecode(XmlText.Substring(NodeStart, NodeEnd - NodeStart))
        Else
            Return ""
        End If
    End Function

    Friend ReadOnly Property IsSqlServerAzureDatabase As Boolean
        Get
            Dim result As Boolean = False
            ' A server is treated as Azure SQL only when the type is SQL Server and the server
            ' name contains "database.windows.net" in any letter case.
            If Me.DatabaseType = DatabaseType.ftMicrosoftSQLServer And Me.ServerName.IndexOf("database.windows.net", StringComparison.InvariantCultureIgnoreCase) >= 0 Then
                result = True
            End If
            Return result
        End Get
    End Property

End Class
