Friend Module TestDatabases
    ''' <summary>A new .ftrs database (FUTUREApplication.CreateFtrsDatabase, as File > New .ftrs File makes it), opened.</summary>
    Function CreateFtrsDatabase(App As FUTUREApplication, FileName As String) As FUTUREDatabase
        App.CreateFtrsDatabase(FileName)
        Return App.FutureDatabaseFromAddress(FileName)
    End Function

    ''' <summary>
    ''' As DisposeOfAllDatabasesInUse, once each database's queued background writes are done, so that a database opened
    ''' again reads all that was written to it.
    ''' </summary>
    Sub DisposeOfDatabasesOnceWritten(App As FUTUREApplication)
        For Each Db In App.FutureDatabasesInUse.ToList : Db.PauseUntilBackgroundTransactionsExecuted("") : Next
        App.DisposeOfAllDatabasesInUse()
    End Sub
End Module
