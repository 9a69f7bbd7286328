' Tests of Core's .ftrs (SQLite) databases over the Devart SQLite stand-in: FUTUREApplication creates and initialises a
' database file, a folder is written into it, and once the database is let go it is opened again from the file.
Public Class FtrsDatabaseTests

    <Fact>
    Public Sub CreatesWritesAndReadsBackAnFtrsDatabase()
        Dim App = FUTUREApplication.GetNewOrExistingInstance("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_FtrsDatabaseTests_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            App.CreateFtrsDatabase(FileName)
            ' The file is a real SQLite database, holding the tables that Initialise made.
            Assert.Equal("SQLite format 3", Text.Encoding.ASCII.GetString(File.ReadAllBytes(FileName), 0, 15))
            Dim Db = App.FutureDatabaseFromAddress(FileName)
            Assert.NotNull(Db)
            Dim Folder As New DatabaseFolder(Db.HeadFolder, "Wells 2020")
            Assert.False(String.IsNullOrEmpty(Folder.ID))

            DisposeOfDatabasesOnceWritten(App)
            Dim Reopened = App.FutureDatabaseFromAddress(FileName)
            Assert.NotSame(Db, Reopened)
            Dim ReadBack = Reopened.HeadFolder.SubFolderFromName("Wells 2020")
            Assert.NotNull(ReadBack)
            Assert.Equal(Folder.ID, ReadBack.ID)
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

End Class
