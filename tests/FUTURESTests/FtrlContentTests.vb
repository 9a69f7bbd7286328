Imports System.IO
Imports System.Security.Cryptography
Imports FUTURES.Core
Imports Xunit

''' <summary>A .ftrl login file is written encrypted with its file password (FutureUtilities.Encryption) and
''' reads back only with that password, its values as they were written (an &amp; or &lt; in a password too).</summary>
Public Class FtrlContentTests

    <Fact>
    Public Sub FtrlFileReadsBackOnlyWithItsPassword()
        FUTUREApplication.GetNewOrExistingInstance("") ' CreateXmlString writes the application's user name into the file
        ' A fresh GUID name keeps runs from sharing a file, and the Finally block removes it even
        ' when an assert fails.
        Dim FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".ftrl")
        Try
            ' The database password holds ; & < and >, which are special in connection strings and
            ' XML, so the round trip also checks their escaping.
            Dim Written As New FtrlContent With {.FileAddress = FilePath, .FilePassword = "file pass 1", .ServerName = "dbhost\SQL1",
                .DatabaseName = "FuturesDb", .UserName = "planner", .DatabasePassword = "db;s&cret<1>", .Port = 1433, .DatabaseType = DatabaseType.ftMicrosoftSQLServer}
            Written.WriteToFile()
            ' The raw bytes are decoded as UTF-8 to show that no plain value reaches the disk.
            Dim Raw As String = System.Text.Encoding.UTF8.GetString(File.ReadAllBytes(FilePath))
            Assert.DoesNotContain("db;s&cret<1>", Raw)
            Assert.DoesNotContain("dbhost", Raw)

            ' A new object given only the path and password gets every later value from the file
            ' itself.
            Dim Read As New FtrlContent With {.FileAddress = FilePath, .FilePassword = "file pass 1"}
            Assert.True(Read.ReadFromFile())
            Assert.Equal("dbhost\SQL1", Read.ServerName)
            Assert.Equal("FuturesDb", Read.DatabaseName)
            Assert.Equal("planner", Read.UserName)
            Assert.Equal("db;s&cret<1>", Read.DatabasePassword)
            Assert.Equal(1433, Read.Port)
            Assert.Equal(DatabaseType.ftMicrosoftSQLServer, Read.DatabaseType)

            Dim WrongPassword As New FtrlContent With {.FileAddress = FilePath, .FilePassword = "file pass 2"}
            ' Reading with another password must throw CryptographicException.
            Assert.Throws(Of CryptographicException)(Function() WrongPassword.ReadFromFile())
            ' After the failed read the server name stays Nothing.
            Assert.Null(WrongPassword.ServerName)
        Finally
            File.Delete(FilePath)
        End Try
    End Sub

    <Fact>
    Public Sub AnOracleClientLoginSendsThePasswordAlone()
        FUTUREApplication.GetNewOrExistingInstance("")
        ' UseDevartOracleDirectMode set to False picks the Oracle client login this test is named
        ' for.
        Dim Login As New FtrlContent With {.ServerName = "ORCLTNS", .DatabaseName = "orcl", .UserName = "planner", .DatabasePassword = "secret",
            .DatabaseType = DatabaseType.ftOracle, .UseDevartOracleDirectMode = False}
        Using Conn = Login.CreateConnection()
            ' DbConnectionStringBuilder parses the string with case-insensitive keys and removes
            ' quoting, so the lookup sees the stored value.
            Dim Parts As New Data.Common.DbConnectionStringBuilder With {.ConnectionString = Conn.ConnectionString}
            ' An exact match means nothing is added to the password value.
            Assert.Equal("secret", Parts("Password"))
        End Using
    End Sub

End Class
