Friend Module TestDatabases
    ''' <summary>A new .ftrs database (FUTUREApplication.CreateFtrsDatabase, as File > New .ftrs File makes it), opened.</summary>
    Function CreateFtrsDatabase(App As FUTUREApplication, FileName As String) As FUTUREDatabase
        App.CreateFtrsDatabase(FileName)
        Return App.FutureDatabaseFromAddress(FileName)
    End Function
End Module
