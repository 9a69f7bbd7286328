''' <summary> Checks, before a run is written, that the database's format is not too far ahead of this version of FUTURES. </summary>
Friend Module DatabaseVersioning

    ''' <summary>
    ''' When the database has been upgraded by a newer FUTURES to a format at least FormatsAheadTolerated + 1 beyond
    ''' <see cref="FUTUREDatabase.DBformat"/>, warns the user that writing to it may break that newer version, and
    ''' asks them to disconnect. Returns True if the warning was given.
    ''' </summary>
    Friend Function AskUserToDisconnectIfCompatibilityViolationAchieved(Database As FUTUREDatabase, FormatsAheadTolerated As Integer) As Boolean
        If Database Is Nothing OrElse Database.PriorDbFormat <= FUTUREDatabase.DBformat + FormatsAheadTolerated Then Return False
        FUTUREApplication.RaiseMessage("The database '" & Database.Address & "' has format " & Database.PriorDbFormat & ", written by a newer version of FUTURES than this one (format " &
            FUTUREDatabase.DBformat & "). Saving to it may leave data that the newer version cannot read: please disconnect and upgrade FUTURES.", FTR_MessageIcon.Exclamation)
        Return True
    End Function

End Module
