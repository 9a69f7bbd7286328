''' <summary>
''' Base class for items stored in a FUTURES database table, keeping an item's identity, name,
''' folder, owner, size and permission rules in step with its table row. Derived classes name the
''' table and ID column and maintain the in-memory folder and database collections through the
''' MustOverride members. Renames, moves and deletions change the database row first and then update
''' the in-memory state. Paste either moves an item or copies it through CreateCopy, which copies
''' the row column by column into a new row. Read and write permission combine the owner, the item's
''' rule, a per-user access list and the parent folder's permission.
''' </summary>
Public MustInherit Class DatabaseItem
    Implements IComparable
    Public Enum CutCopyStates
        ftNothing
        ftCut
        ftCopy
    End Enum

#Region "Private attributes (m_varName)"

    Protected m_Database As FUTUREDatabase
    Public Const PropertiesNeedRefreshedAfterMinutes As Double = 1
    ''' <summary>
    ''' Paste reads this to choose between moving the item and copying it.
    ''' </summary>
    Public CutCopyStatus As CutCopyStates
    Protected m_ParentFolderID As String = "" 'ID of the parent folder
    Protected m_Name As String 'Name of this item.
    Protected m_NamePriorToBackupOrDelete As String
    Protected m_ID As String 'Unique identifier for this item, used for foreign keys etc.
    Protected m_Owner As String = "" 'Name of the FUTURES user who loaded this database item into the database (can be used to set permissions).
    ''' <summary>
    ''' MinValue means the properties have not been read yet, so IsNeedingRefresh reports True until
    ''' ReadPropertiesFromRecordSet sets it.
    ''' </summary>
    Protected m_TimePropertiesReadFromDatabase As Date = System.DateTime.MinValue
    Public Description As String 'A user defined string which describes this class item
    ''' <summary>
    ''' 10000 is also the fallback that ReadPropertiesFromRecordSet uses when FileSize is null.
    ''' </summary>
    Public Size_Bytes As Long = 10000
    Protected m_LoadedFromAddress As String
    Protected m_DateLastModified As System.DateTime 'Date and time when this database item was last modified
    Protected m_DateCreated As System.DateTime = Date.FromOADate(0)

#End Region

    Protected MustOverride Sub RemoveFromParentFolderCollection()

    Protected MustOverride Sub AddToParentFolderCollection()

    Protected MustOverride ReadOnly Property SqlForInfoOnRunsUsingMeAsInput() As String

    Protected MustOverride Sub RemoveFromParentDatabaseDictionary()

    Public MustOverride ReadOnly Property MainTableSpecification() As FUTUREDatabase.DatabaseTableSpecification

    Public MustOverride ReadOnly Property NameOfIdField() As String

    Public MustOverride ReadOnly Property DatabaseItemType() As String

#Region "Databases, folders and NAMES"

    Public ReadOnly Property Size_MB() As Long
        Get
            ' Integer division rounds down, so the default 10000 bytes gives 0 MB.
            Return Size_Bytes \ (1024 * 1024)
        End Get
    End Property

    Public Overridable Function GetSizeAsString_InKB() As String
        ' Rounds down to whole KB with thousands separators: 1536000 bytes gives 1500, shown as
        ' "1,500".
        Return (Size_Bytes \ 1024).ToString("#,##0")
    End Function

    Public ReadOnly Property IsDeletedFromDatabase() As Boolean
        Get
            Return m_IsDeletedFromDatabase
        End Get
    End Property


    Public Property LoadedFromAddress() As String
        Get
            Return m_LoadedFromAddress
        End Get
        Set(newValue As String)
            m_LoadedFromAddress = newValue
        End Set
    End Property

    Public ReadOnly Property NamePriorToBackupOrDelete As String
        Get
            Return m_NamePriorToBackupOrDelete
        End Get
    End Property

    Public Overridable ReadOnly Property LongName() As String
        Get
            ' Builds the path by joining the parent folder's long name and this item's name with a
            ' back-slash.
            Return ParentFolder.LongName & "\" & Name
        End Get
    End Property

    Public Overridable ReadOnly Property ParentFolder() As DatabaseFolder
        Get
            Dim ret As DatabaseFolder = Nothing
            ' An unknown or stale folder ID falls back to the head folder, so this never returns
            ' Nothing while the database has a head folder.
            If Not Database.Folders.TryGetValue(ParentFolderID, ret) Then
                ret = Database.HeadFolder
            End If
            Return ret
        End Get
    End Property

    Friend Sub SetNewID()
        m_ID = System.Guid.NewGuid.ToString
    End Sub

    Friend Sub SetIdInObjectButNotInDatabase(ByVal IdToBeSet As String)
        m_ID = IdToBeSet
    End Sub

    Friend Sub SetLongName(NewLongName As String, AlsoUpdateDatabase As Boolean)
    End Sub

    ''' <summary>
    ''' Throws unless the user can write both to the item and to the destination folder. Moving to
    ''' the current folder makes no change.
    ''' </summary>
    Friend Overridable Sub ChangeParentFolder(ByVal NewParentFolder As DatabaseFolder)
        If Not WritePermission Then
            Throw New FUTUREException("You do not have write permission for Database Item '" & LongName & "', so you cannot change its location. ")
        End If
        If Not NewParentFolder.WritePermission Then
            Throw New FUTUREException("Unable to change parent folder for Database Item '" & LongName & "', because you do not have write permission for the new parent folder, '" & NewParentFolder.LongName & "'")
        End If
        If m_ParentFolderID <> NewParentFolder.ID Then
            ' Runs while m_ParentFolderID still names the old folder, and
            ' AddToParentFolderCollection runs after it names the new one, so overrides that find
            ' the parent through ParentFolderID reach the right folder each time.
            RemoveFromParentFolderCollection()
            Dim SQL As String
            SQL = "UPDATE " & MainTableSpecification.Name & " SET FolderID = '" & SqlEscape(NewParentFolder.ID) & "' WHERE " & NameOfIdField & " = '" & SqlEscape(ID) & "'"
            Database.Execute(SQL, True)
            m_ParentFolderID = NewParentFolder.ID
            AddToParentFolderCollection()
        End If
    End Sub

    Public Overridable Function Paste(ByVal DestinationFolder As DatabaseFolder) As DatabaseItem
        Dim ret As DatabaseItem
        ' There are three cases. Between databases the item is always copied, and a cut also
        ' deletes the source. Within one database a cut just moves the row, and a copy creates a
        ' new row.
        If Database.Address <> DestinationFolder.Database.Address Then
            Dim NewItem As DatabaseItem = CreateCopy(DestinationFolder)
            If CutCopyStatus = CutCopyStates.ftCut Then
                DeleteFromDatabase()
            End If
            ret = NewItem
        ElseIf CutCopyStatus = CutCopyStates.ftCut Then
            ChangeParentFolder(DestinationFolder)
            ret = Me
        Else
            ret = CreateCopy(DestinationFolder)
        End If
        Return ret
    End Function

    Public Overridable Function CreateCopy(ByVal DestinationFolder As DatabaseFolder) As DatabaseItem
        Dim SQL As String
        Dim SourceTable As System.Data.DataTable
        Dim TableName As String
        Dim ColNum, FieldCount As Integer
        Dim FieldIndex(150) As Integer
        Dim Insertion As SqlInsertion
        Dim FieldTypes(150) As FutureDataType
        Dim NewID As String
        Dim IsOtherDatabase As Boolean
        Dim ExistingItem As DatabaseItem
        Dim NewName As String
        Dim CopyNumber As Integer
        Dim NameClash As Boolean = False
        Dim Col As FUTUREDatabase.ColumnSpecification
        Dim TableSpec As FUTUREDatabase.DatabaseTableSpecification
        Dim ColName As String
        Dim AlreadyProcessed As Boolean

        ' The shared ID set makes an item that is reached twice in one paste log its "already
        ' exists" warning only once.
        If FUTUREApplication.Instance.IDsOfItemsAlreadyProcessedInThisPaste.Contains(ID) Then
            AlreadyProcessed = True
        Else
            AlreadyProcessed = False
            FUTUREApplication.Instance.IDsOfItemsAlreadyProcessedInThisPaste.Add(ID)
        End If

        ' A copy within the same database needs a fresh GUID. A copy into another database keeps
        ' the ID, so an item already pasted there is found and returned instead of being
        ' duplicated.
        If Database.Address = DestinationFolder.Database.Address Then
            IsOtherDatabase = False
            NewID = System.Guid.NewGuid.ToString
        Else
            IsOtherDatabase = True
            NewID = ID
        End If

        If IsOtherDatabase Then
            ExistingItem = DestinationFolder.Database.DatabaseItemFromId(ID)
            If ExistingItem IsNot Nothing Then
                If Not AlreadyProcessed Then
                    FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = True
                    LogEntry.WriteToLog("Warning - The database item '" & Name & "' will not be copied  because it already exists in +he database, at " & ExistingItem.LongName, True, Nothing, LogEntryTypes.Information)
                End If
                Return ExistingItem
            End If
        End If

        NewName = Name
        CopyNumber = 0
        ' Refreshes first so the name clash check also sees items added by other users.
        DestinationFolder.RefreshAllContents()
        ' Adds a suffix until the name is free in the destination: "Report", then "Report - Copy",
        ' then "Report - Copy(2)", "Report - Copy(3)" and so on.
        Do
            ExistingItem = DestinationFolder.DatabaseItemFromName(NewName)
            If ExistingItem IsNot Nothing Then
                NameClash = True
                CopyNumber += 1
                If CopyNumber = 1 Then
                    NewName = Name & " - Copy"
                Else
                    NewName = Name & " - Copy(" & CopyNumber & ")"
                End If
            Else
                NameClash = False
            End If
        Loop While NameClash

        TableSpec = MainTableSpecification
        TableName = TableSpec.Name
        Insertion = New SqlInsertion(DestinationFolder.Database)
        Insertion.TableName = TableName
        SQL = "SELECT * FROM " & TableName & " WHERE " & NameOfIdField & " = '" & SqlEscape(ID) & "'"
        SourceTable = Database.OpenDataTable(SQL, Nothing)
        If SourceTable.Rows.Count > 0 Then
            FieldCount = 0
            ' Copies each column the table specification knows about, except "Number". FolderID,
            ' the name and, within one database, the ID column are replaced; every other value is
            ' copied from the source row as it is.
            For ColNum = 0 To SourceTable.Columns.Count - 1
                FieldIndex(ColNum) = -1
                ColName = SourceTable.Columns(ColNum).ColumnName
                If ColName <> "Number" Then
                    Col = TableSpec.FindColumnFromName(SourceTable.Columns(ColNum).ColumnName)
                    If Col IsNot Nothing Then
                        FieldIndex(ColNum) = FieldCount
                        FieldTypes(ColNum) = Col.Future_DataType
                        If LCase(ColName) = "folderid" Then
                            Insertion.AddField(Col.Name, DestinationFolder.ID, FieldTypes(ColNum))
                        ElseIf LCase(ColName) = LCase(NameOfIdField) And Not IsOtherDatabase Then
                            Insertion.AddField(Col.Name, NewID, FieldTypes(ColNum))
                        ElseIf LCase(ColName) = "name" Then
                            Insertion.AddField(Col.Name, NewName, FieldTypes(ColNum))
                        Else
                            Insertion.AddField(Col.Name, SourceTable.Rows(0).Item(ColName), FieldTypes(ColNum))
                        End If
                        FieldCount += 1
                    End If
                End If
            Next
            ' If the source row is missing, nothing is inserted, and the lookup below finds no
            ' item for NewID.
            Insertion.SubmitSingleRecordImmediately()
        End If
        SourceTable.Dispose()
        ' Refreshes again so the new row is loaded as an item that can be returned.
        DestinationFolder.RefreshAllContents()
        Return DestinationFolder.DatabaseItemFromID(NewID)
    End Function

    ''' <summary>
    ''' Counts the runs that use this item as input and keeps the long names of at most the first
    ''' 10. For example, 25 runs give a count of 25 and 10 names. Runs that cannot be found by ID
    ''' are left out of the names but still counted.
    ''' </summary>
    Private Sub GetInfoOnRunsUsingMeAsInput()
        m_LongNamesOfSomeRunsUsingMeAsInput = New Specialized.StringCollection
        ' Derived classes return an empty string when their items cannot be run inputs, which
        ' gives a count of zero.
        If SqlForInfoOnRunsUsingMeAsInput = "" Then
            m_NumberOfRunsUsingMeAsInput = 0
            Exit Sub
        End If
        Dim RunsTable As System.Data.DataTable = Database.OpenDataTable(SqlForInfoOnRunsUsingMeAsInput, Nothing)
        m_NumberOfRunsUsingMeAsInput = RunsTable.Rows.Count
        Dim Rn As DatabaseRun
        Dim MaxToList As Integer = 10
        If m_NumberOfRunsUsingMeAsInput < MaxToList Then
            MaxToList = m_NumberOfRunsUsingMeAsInput
        End If
        For i As Integer = 1 To MaxToList
            Rn = Database.DatabaseRunFromId(Utilities.RemoveDBNullsFromString(RunsTable.Rows(i - 1).Item("Run"), ""))
            If Rn IsNot Nothing Then
                m_LongNamesOfSomeRunsUsingMeAsInput.Add(Rn.LongName)
            End If
        Next
        RunsTable.Dispose()
    End Sub

    Public ReadOnly Property NumberOfRunsUsingMeAsInput() As Integer
        Get
            If Not m_HaveLookedUpInfoOnRunsUsingMe Then
                GetInfoOnRunsUsingMeAsInput()
            End If
            Return m_NumberOfRunsUsingMeAsInput
        End Get
    End Property

    Public ReadOnly Property LongNamesOfSomeRunsUsingMeAsInput() As Specialized.StringCollection
        Get
            If Not m_HaveLookedUpInfoOnRunsUsingMe Then
                GetInfoOnRunsUsingMeAsInput()
            End If
            Return m_LongNamesOfSomeRunsUsingMeAsInput
        End Get
    End Property

#End Region

#Region "Delete item"

    Public Overridable Sub DeleteFromDatabase()
        If Not IsDeletedFromDatabase Then
            ' Deletion is refused while runs use this item as input. The check is skipped only
            ' when the application says to omit checks and the user is also a database
            ' administrator.
            If NumberOfRunsUsingMeAsInput > 0 And Not (FUTUREApplication.Instance.OmitChecksWhenDeletingDbItems And Database.Administrator) Then
                Dim msg As String
                msg = LongName & " is used as input by " & NumberOfRunsUsingMeAsInput & " Models/Scenarios, including the following, so you cannot delete it until you have deleted them."
                For Each rn As String In LongNamesOfSomeRunsUsingMeAsInput
                    msg = msg & vbLf & rn
                Next
                Throw New ApplicationException(msg)
            End If
            ' Removes the database row first, then the in-memory collection entries, and then
            ' marks the item deleted so a second call does nothing.
            SubmitDeletionCommandToDatabase()
            If Not ParentFolder Is Nothing Then RemoveFromParentFolderCollection()
            RemoveFromParentDatabaseDictionary()
            m_IsDeletedFromDatabase = True
        End If
    End Sub

    Protected Overridable Sub SubmitDeletionCommandToDatabase()
        Dim SQL As String
        SQL = "DELETE FROM " & MainTableSpecification.Name & " WHERE " & NameOfIdField & " = '" & SqlEscape(ID) & "'"
        Database.Execute(SQL, True)
    End Sub

    ''' <summary>
    ''' Same steps as DeleteFromDatabase but with no run-usage check and no deleted-flag guard. It
    ''' builds its own DELETE, so overrides of SubmitDeletionCommandToDatabase are not used here.
    ''' </summary>
    Friend Overridable Sub DeleteFromDatabaseWithoutChecks()
        Dim SQL As String
        SQL = "DELETE FROM " & MainTableSpecification.Name & " WHERE " & NameOfIdField & " = '" & SqlEscape(ID) & "'"
        Database.Execute(SQL, True)
        If Not ParentFolder Is Nothing Then RemoveFromParentFolderCollection()
        RemoveFromParentDatabaseDictionary()
        m_IsDeletedFromDatabase = True
    End Sub

    Public Overridable Sub Rename(
                                  ByVal NewName As String,
                                  ByVal CheckForNameClash As Boolean)

        If Not WritePermission Then
            Throw New FUTUREException("You do not have write permission for Database Item '" & LongName & "', so you cannot change its name. ")
        End If
        ' The name is trimmed before it is checked and stored, so "  Data " is saved as "Data".
        NewName = Trim(NewName)

        'InStr returns 0 if string not found 
        If InStr(NewName, "'") > 0 Then
            Throw New FUTUREException("Database Item name cannot contain a single quote,', since this has a special meaning in SQL")
        ElseIf InStr(NewName, "\") > 0 Then
            Throw New FUTUREException("Database Item name cannot contain a back-slash,\, since this is used as a folder separator")
        End If

        If CheckForNameClash Then
            Dim Itm As DatabaseItem = ParentFolder.DatabaseItemFromName(NewName)
            ' Finding the item itself is not a clash, so renaming an item to its current name is
            ' allowed.
            If Not Itm Is Nothing AndAlso Not Itm Is Me Then
                Throw New FUTUREException("There already exists a Database Item of that name")
            End If
        End If
        Database.Execute("UPDATE " & MainTableSpecification.Name & " SET Name = '" & NewName & "' WHERE " & NameOfIdField & " = '" & SqlEscape(ID) & "'", True)
        m_Name = NewName
    End Sub

    Public ReadOnly Property Owner() As String
        Get
            Return m_Owner
        End Get
    End Property

#End Region

    Public ReadOnly Property DateLastModified() As System.DateTime
        Get
            Return m_DateLastModified
        End Get
    End Property

    Public ReadOnly Property DateCreated() As System.DateTime
        Get
            Return m_DateCreated
        End Get
    End Property

    Public ReadOnly Property TimePropertiesReadFromDatabase() As Date
        Get
            Return m_TimePropertiesReadFromDatabase
        End Get
    End Property

    Public ReadOnly Property IsNeedingRefresh As Boolean
        Get
            ' Stale if the properties are older than the folder refresh interval, or if they were
            ' read before the database last asked for folders and runs to be refreshed.
            If Now - TimePropertiesReadFromDatabase > FUTUREDatabase.FoldersRefreshInterval _
                Or TimePropertiesReadFromDatabase < Database.TimeOfLastRequirementForFoldersAndRunsRefresh Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property NameOfOwnerField As String
        Get
            Return "Owner"
        End Get
    End Property

    Public ReadOnly Property ParentFolderID() As String
        Get
            ' An item with no stored folder reports the database's default folder.
            If m_ParentFolderID = "" Then
                Return Database.DefaultFolderId
            Else
                Return m_ParentFolderID
            End If
        End Get
    End Property

    Public Shared Function ShortNameFromLongNameString(ByVal LongName As String) As String
        If LongName Is Nothing Then
            Return Nothing
        End If
        Dim LastSlashAt As Integer
        ' "A\B\C" gives "C". With no back-slash, LastIndexOf returns -1 and the whole string is
        ' returned. A trailing back-slash gives an empty string.
        LastSlashAt = LongName.LastIndexOf("\"c)
        Return LongName.Substring(LastSlashAt + 1)
    End Function

    Public ReadOnly Property Name() As String
        Get
            Return m_Name
        End Get
    End Property

    Public ReadOnly Property ID() As String
        Get
            Return m_ID
        End Get
    End Property

#Region "User permissions, locks etc"

    Public Enum RunPermissionRules
        ftPublic 'Item is readable/writeable by all users
        ftList 'Item is readable/writeable by users in lists only
        ftPrivate 'Item is private to owner
    End Enum


#Region "Private (m_varName) attributes"

    Private m_NumberOfRunsUsingMeAsInput As Integer
    Private m_LongNamesOfSomeRunsUsingMeAsInput As Specialized.StringCollection
    Private m_HaveLookedUpInfoOnRunsUsingMe As Boolean = False
    Private m_IsMissingFromDatabase As Boolean = False
    Protected m_IsDeletedFromDatabase As Boolean = False
    Protected Friend m_WritePermissionRule As RunPermissionRules = RunPermissionRules.ftPublic
    Protected Friend m_ReadPermissionRule As RunPermissionRules = RunPermissionRules.ftPublic
    Protected m_PermissionListsNeedToBeRead As Boolean = False
    Protected m_HasReadPermissionInList As Boolean = True
    Protected m_HasWritePermissionInList As Boolean = True

#End Region

    Public Overridable ReadOnly Property ReadPermission() As Boolean
        Get
            Dim ret As Boolean = False
            ' The owner, compared case-insensitively, can always read the item itself. Any
            ' positive result is then also limited by the parent folder's read permission.
            If Owner.ToLower = FUTUREApplication.Instance.UserName.ToLower Then
                ret = True
            Else
                Select Case ReadPermissionRule
                    Case RunPermissionRules.ftList
                        ' The access list is read only once and then cached until the rule is set
                        ' to List again.
                        If m_PermissionListsNeedToBeRead Then
                            ReadPermissionListsFromDatabase()
                        End If
                        ret = m_HasReadPermissionInList
                    Case RunPermissionRules.ftPrivate
                        ret = False
                    Case Else
                        ret = True
                End Select
            End If
            If ret = True And Not ParentFolder Is Nothing Then ret = ParentFolder.ReadPermission
            Return ret
        End Get
    End Property

    Public Overridable ReadOnly Property WritePermission() As Boolean
        Get
            Dim ret As Boolean = False
            ' Same order as ReadPermission: owner, then the write rule, then the parent folder's
            ' write permission.
            If Owner.ToLower = FUTUREApplication.Instance.UserName.ToLower Then
                ret = True
            Else
                Select Case WritePermissionRule
                    Case RunPermissionRules.ftList
                        If m_PermissionListsNeedToBeRead Then
                            ReadPermissionListsFromDatabase()
                        End If
                        ret = m_HasWritePermissionInList
                    Case RunPermissionRules.ftPrivate
                        ret = False
                    Case Else
                        ret = True
                End Select
            End If
            If ret = True And Not ParentFolder Is Nothing Then ret = ParentFolder.WritePermission
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Looks up this user's row in RunAccessLists, matching the user case-insensitively. With no
    ''' row, any List rule denies access. With a row, read access is granted and write access
    ''' follows the WritePermission column, which is False when null. Only the flags whose rule is
    ''' List are changed.
    ''' </summary>
    Protected Sub ReadPermissionListsFromDatabase()
        Dim SQL As String
        SQL = "SELECT FutureUser, WritePermission FROM RunAccessLists WHERE Run = '" & SqlEscape(m_ID) & "' AND UPPER(FutureUser) = '" & SqlEscape(FUTUREApplication.Instance.UserName.ToUpper) & "'"
        'Knows if you CAN access this run
        Dim ReadRS As System.Data.DataTable
        ReadRS = Database.OpenDataTable(SQL, Nothing)
        If ReadRS.Rows.Count < 1 Then
            If WritePermissionRule = RunPermissionRules.ftList Then
                m_HasWritePermissionInList = False
            End If
            If ReadPermissionRule = RunPermissionRules.ftList Then
                m_HasReadPermissionInList = False
            End If
        Else
            If WritePermissionRule = RunPermissionRules.ftList Then
                m_HasWritePermissionInList = Utilities.RemoveDBNullsFromBoolean(ReadRS.Rows(0).Item("WritePermission"), False)
            End If
            If ReadPermissionRule = RunPermissionRules.ftList Then
                m_HasReadPermissionInList = True
            End If
        End If
        ReadRS.Dispose()
        m_PermissionListsNeedToBeRead = False
    End Sub


    Public Overridable Property ReadPermissionRule() As RunPermissionRules
        Get
            Return m_ReadPermissionRule
        End Get
        Set(ByVal newValue As RunPermissionRules)
            ' Setting the current value does nothing, so no permission check or database write
            ' happens.
            If newValue = m_ReadPermissionRule Then Exit Property
            ' Administrators may change the rule even without write permission.
            If Not WritePermission And Not Database.Administrator Then
                Throw New FUTUREException("Unable to change permissions for Database Item '" & LongName & "', because you do not have write permission")
            End If
            ' The in-memory rule is set before the UPDATE, and choosing List forces the access
            ' list to be read again on the next permission check.
            m_ReadPermissionRule = newValue
            Dim PermissionString As String
            Select Case newValue
                Case RunPermissionRules.ftList
                    m_PermissionListsNeedToBeRead = True
                    PermissionString = "List"
                Case RunPermissionRules.ftPrivate
                    PermissionString = "Private"
                Case Else
                    PermissionString = "Public"
            End Select
            Dim cmdSQL As String
            ' Also makes the current user the item's owner.
            cmdSQL = "UPDATE " & MainTableSpecification.Name & " SET ReadPermissionRule = '" & PermissionString & "', " & NameOfOwnerField & " = '" & SqlEscape(FUTUREApplication.Instance.UserName) & "'" &
                  " WHERE " & NameOfIdField & " = '" & SqlEscape(ID) & "'"
            Database.Execute(cmdSQL, True)
        End Set
    End Property


    Public Overridable Property WritePermissionRule() As RunPermissionRules
        Get
            Return m_WritePermissionRule
        End Get
        Set(ByVal newValue As RunPermissionRules)
            ' Same steps as the ReadPermissionRule setter, applied to the write rule.
            If newValue = m_WritePermissionRule Then Exit Property
            If Not WritePermission And Not Database.Administrator Then
                Throw New FUTUREException("Unable to change permissions for Database Item '" & LongName & "', because you do not have write permission")
            End If
            m_WritePermissionRule = newValue
            Dim PermissionString As String
            Select Case newValue
                Case RunPermissionRules.ftList
                    m_PermissionListsNeedToBeRead = True
                    PermissionString = "List"
                Case RunPermissionRules.ftPrivate
                    PermissionString = "Private"
                Case Else
                    PermissionString = "Public"
            End Select
            Dim cmdSQL As String
            cmdSQL = "UPDATE " & MainTableSpecification.Name & " SET WritePermissionRule = '" & PermissionString & "', " & NameOfOwnerField & " = '" & SqlEscape(FUTUREApplication.Instance.UserName) & "'" &
                  " WHERE " & NameOfIdField & " = '" & SqlEscape(ID) & "'"
            Database.Execute(cmdSQL, True)
        End Set
    End Property

    ''' <summary>
    ''' Replaces this item's access list. The current user is always added with write permission.
    ''' Each non-blank name in the write/read array is then added with write permission, and each
    ''' name in the read-only array without it. Names are trimmed, and a name equal to the current
    ''' user is skipped. A name that appears in both arrays gets two rows.
    ''' </summary>
    Public Overridable Sub SpecifyUserPermissionsList(ByVal UsersWithWriteReadPermission() As String, ByVal UsersWithReadOnlyPermission() As String)

        Dim i As Integer, TempUser As String
        Dim rec As New SqlInsertion(Database)
        Dim KnownComputerName As String = FUTUREApplication.Instance.UserName

        Database.Execute("DELETE FROM RunAccessLists WHERE Run = '" & SqlEscape(ID) & "'", True)

        rec.TableName = "RunAccessLists"
        rec.AddField("Run", ID, FutureDataType.ftString)
        rec.AddField("FutureUser", KnownComputerName, FutureDataType.ftString)
        rec.AddField("WritePermission", True, FutureDataType.ftBoolean)
        ' One SqlInsertion is reused for every row, so only the fields that change are updated
        ' before each submit.
        rec.SubmitSingleRecordImmediately()

        ' An empty array has an upper bound of -1, so its loop does not run.
        For i = 0 To UsersWithWriteReadPermission.GetUpperBound(0)
            TempUser = Trim(UsersWithWriteReadPermission(i))
            If TempUser = KnownComputerName Or TempUser = "" Then
                Continue For
            End If
            rec.ChangeValue("FutureUser", TempUser)
            rec.SubmitSingleRecordImmediately()
        Next i

        ' Set once here, so every row submitted after this is read-only.
        rec.ChangeValue("WritePermission", False)
        For i = 0 To UsersWithReadOnlyPermission.GetUpperBound(0)
            TempUser = Trim(UsersWithReadOnlyPermission(i))
            If TempUser = KnownComputerName Or TempUser = "" Then
                Continue For
            End If
            rec.ChangeValue("FutureUser", TempUser)
            rec.SubmitSingleRecordImmediately()
        Next i
    End Sub 'SpecifyUserPermissionsList

    ''' <summary>
    ''' Used for items whose properties are then read from the database, so the ID, name and folder
    ''' stay unset until that read.
    ''' </summary>
    Friend Sub New(ByVal ParentDatabase As FUTUREDatabase)
        m_Database = ParentDatabase
    End Sub

    ''' <summary>
    ''' Creates a new item with a fresh GUID, named from the last part of the long name and placed
    ''' in the folder named by the rest of it, or in the head folder if that folder is not found. It
    ''' is added to that folder's collection at once.
    ''' </summary>
    Friend Sub New(ByVal ParentDatabase As FUTUREDatabase, ByVal LongName As String)
        m_DateCreated = Now
        m_DateLastModified = m_DateCreated
        m_ID = System.Guid.NewGuid.ToString
        m_Database = ParentDatabase
        m_Name = ShortNameFromLongNameString(LongName)
        Dim ParentFldr As DatabaseFolder
        ParentFldr = ParentDatabase.DatabaseFolderFromLongNameOfItemWithin(LongName)
        If ParentFldr Is Nothing Then ParentFldr = ParentDatabase.HeadFolder
        m_ParentFolderID = ParentFldr.ID
        AddToParentFolderCollection()
    End Sub

#End Region

    Public ReadOnly Property Database() As FUTUREDatabase
        Get
            Return m_Database
        End Get
    End Property

    ''' <summary>
    ''' True when both objects are the same item (same ID) and have the same last-modified time.
    ''' </summary>
    Default Protected Overridable ReadOnly Property IsUnchangedFrom(ByVal OlderItem As DatabaseItem) As Boolean
        Get
            If OlderItem.ID = ID And OlderItem.DateLastModified = DateLastModified Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Overridable Function GetCurrentDbItemWithMyLongName() As DatabaseItem
        Return Me
    End Function

    Friend ReadOnly Property IsMissingFromDatabase() As Boolean
        Get
            Return m_IsMissingFromDatabase
        End Get
    End Property

    Public Overridable ReadOnly Property SqlFieldsForReadPropertiesFromDatabase() As String
        Get
            Return "*"
        End Get
    End Property

    Friend Sub ReadPropertiesFromDatabase(ByVal ForId As String)
        Dim RS As FutureRecordSet
        ' A missing row sets IsMissingFromDatabase and leaves the item's properties as they were.
        RS = Database.OpenReadOnlyRecordSet("SELECT " & SqlFieldsForReadPropertiesFromDatabase & " FROM " & MainTableSpecification.Name & " WHERE " & NameOfIdField & " = '" & SqlEscape(ForId) & "'")
        If Not RS.EOF Then
            ReadPropertiesFromRecordSet(RS)
            Exit Sub
        End If
        m_IsMissingFromDatabase = True
    End Sub

    Public Overridable Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)
        ' Records the read time that IsNeedingRefresh compares against.
        m_TimePropertiesReadFromDatabase = Now
        m_ID = Utilities.RemoveDBNullsFromString(RS.Fields(NameOfIdField).Value, "")
        m_ParentFolderID = Utilities.RemoveDBNullsFromString(RS.Fields("FolderID").Value, "")
        m_Name = Utilities.RemoveDBNullsFromString(RS.Fields("Name").Value, "")
        Description = Utilities.RemoveDBNullsFromString(RS.Fields("Description").Value, "")
        ' Null dates become the fallback date given here, and a null size becomes 10000 bytes.
        m_DateLastModified = Utilities.RemoveDBNullsFromDate(RS.Fields("FileLastModified").Value, #1/1/1900#)
        m_DateCreated = Utilities.RemoveDBNullsFromDate(RS.Fields("DateLoaded").Value, #1/1/1900#)
        m_Owner = Utilities.RemoveDBNullsFromString(RS.Fields("Owner").Value, "")
        m_LoadedFromAddress = Utilities.RemoveDBNullsFromString(RS.Fields("LoadedFromAddress").Value, "")
        Size_Bytes = Utilities.RemoveDBNullsFromInteger(RS.Fields("FileSize").Value, 10000)
        EnsureItemHasValidIdsAndName()
    End Sub

    ''' <summary>
    ''' Repairs rows read with no ID by using the name, or a new GUID when the name is also empty.
    ''' The row is updated by matching on Name and is moved to the default folder. An item with no
    ''' name is then renamed "Needs_Naming_" plus its ID without a clash check, which still needs
    ''' write permission.
    ''' </summary>
    Private Sub EnsureItemHasValidIdsAndName()
        If m_ID = "" Then
            If m_Name <> "" Then
                m_ID = m_Name
            Else
                m_ID = System.Guid.NewGuid.ToString
            End If
            Dim SQL As String
            SQL = "UPDATE " & MainTableSpecification.Name & " SET " & NameOfIdField & " = '" & SqlEscape(m_ID) & "', FolderID = '" & SqlEscape(Database.DefaultFolderId) & "' WHERE Name = '" & SqlEscape(m_Name) & "'"
            Database.Execute(SQL, True)
        End If
        If m_Name = "" Then
            Rename("Needs_Naming_" & ID, False)
        End If
    End Sub

    Private Shared Function SqlEscape(ByVal Value As String) As String
        ' Doubles each single quote so a value stays inside a quoted SQL literal: O'Brien becomes
        ' O''Brien.
        Return Replace(Value, "'", "''")
    End Function

    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Sorts by name, ignoring case and using the current culture.
        Return String.Compare(Name, CType(obj, DatabaseItem).Name, StringComparison.CurrentCultureIgnoreCase)
    End Function

    Public Shared Operator =(ByVal left As DatabaseItem, ByVal right As DatabaseItem) As Boolean
        If left Is Nothing Then
            Return right Is Nothing
        End If
        ' Equality goes through Equals, after treating two Nothing values as equal and Nothing as
        ' unequal to any item.
        Return left.Equals(right)
    End Operator

    Public Shared Operator <>(ByVal left As DatabaseItem, ByVal right As DatabaseItem) As Boolean
        Return Not (left = right)
    End Operator

    Public Shared Operator <(ByVal left As DatabaseItem, ByVal right As DatabaseItem) As Boolean
        If left Is Nothing Then
            ' Nothing sorts before any item, so Nothing < item is True and Nothing < Nothing is
            ' False.
            Return right IsNot Nothing
        End If
        Return left.CompareTo(right) < 0
    End Operator

    Public Shared Operator <=(ByVal left As DatabaseItem, ByVal right As DatabaseItem) As Boolean
        ' Nothing is treated as the lowest value, so Nothing <= x is always True.
        Return left Is Nothing OrElse left.CompareTo(right) <= 0
    End Operator

    Public Shared Operator >(ByVal left As DatabaseItem, ByVal right As DatabaseItem) As Boolean
        ' Nothing is never greater than anything.
        Return left IsNot Nothing AndAlso left.CompareTo(right) > 0
    End Operator

    Public Shared Operator >=(ByVal left As DatabaseItem, ByVal right As DatabaseItem) As Boolean
        ' Nothing >= x is True only when x is also Nothing.
        If left Is Nothing Then
            Return right Is Nothing
        End If
        Return left.CompareTo(right) >= 0
    End Operator

End Class
