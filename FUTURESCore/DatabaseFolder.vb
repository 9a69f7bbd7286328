' Represents one folder of the database tree and keeps in-memory lists of the runs, pipelines,
' images, auto-imports, spreadsheets and subfolders it holds. The run, pipeline, image,
' auto-import and spreadsheet lists are loaded lazily: RequireRefreshOfContents stamps a time, and
' each list property reloads its list from the database on its next read if its own refresh time
' is older, registering each loaded item in the Database's dictionaries as it goes. Creating,
' renaming, moving and deleting a folder send SQL straight to the FutureFolders table and then
' update the parent's Folders list and the Database.Folders dictionary. Paste moves a cut folder
' within one database and otherwise rebuilds the folder and its contents under the destination.
Imports System.Collections.Concurrent
Imports FutureUtilities

Public Class DatabaseFolder
    Inherits DatabaseItem

    Private m_DbRuns As List(Of DatabaseRun)
    Private m_DbImages As List(Of DatabaseImage)
    Private m_DbAutoImports As List(Of DatabaseAutoImport)
    Private m_DbPipelines As List(Of DatabasePipeline)
    Private m_DbSpreadsheets As List(Of DatabaseSpreadsheet)
    ''' <summary>
    ''' Subfolders are not reloaded by any lazy property here; this list changes only through
    ''' AddToParentFolderCollection and RemoveFromParentFolderCollection calls on child folders.
    ''' </summary>
    Private m_Folders As List(Of DatabaseFolder)
    ''' <summary>
    ''' Set once ReadSizeOfThisAndLowerFolders has summed this folder, so the size is computed at
    ''' most once per instance.
    ''' </summary>
    Private m_SizeHasBeenRead As Boolean

    'I need to have separate "TimeOfLastRefresh" (etc) variables for each of the item types
    Private m_TimeOfLastRefreshOfDbRuns As Date
    Private m_TimeOfLastRefreshOfDbImages As Date
    Private m_TimeOfLastRefreshOfDbAutoImports As Date
    Private m_TimeOfLastRefreshOfDbPipelines As Date
    Private m_TimeOfLastRefreshOfDbSpreadsheets As Date
    ''' <summary>
    ''' Each list property compares its own refresh time with this value. Both start as Nothing
    ''' (Date.MinValue), and MinValue &lt; MinValue is false, so no list reloads until
    ''' RequireRefreshOfContents has been called at least once.
    ''' </summary>
    Private m_TimeOfLastRequirementForRefresh As Date

    ''' <summary>
    ''' Stamps all five per-type refresh times at once, so a caller that has just filled the lists
    ''' can mark them current and stop the next property read from reloading them.
    ''' </summary>
    Friend WriteOnly Property TimeOfLastRefresh As Date
        Set(value As Date)
            m_TimeOfLastRefreshOfDbRuns = value
            m_TimeOfLastRefreshOfDbImages = value
            m_TimeOfLastRefreshOfDbAutoImports = value
            m_TimeOfLastRefreshOfDbPipelines = value
            m_TimeOfLastRefreshOfDbSpreadsheets = value
        End Set
    End Property

    ''' <summary>
    ''' Example: called at 10:00:00; DbRuns read at 10:00:05 reloads and stamps 10:00:05; later
    ''' reads return the cached list until this is called again with a later time. Each list type
    ''' reloads separately, on its own next read.
    ''' </summary>
    Public Sub RequireRefreshOfContents()
        m_TimeOfLastRequirementForRefresh = Now()
    End Sub

    Protected Overrides ReadOnly Property SqlForInfoOnRunsUsingMeAsInput As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Takes this folder out of the parent's in-memory Folders list only; the database row is not
    ''' touched here.
    ''' </summary>
    Protected Overrides Sub RemoveFromParentFolderCollection()
        If Not ParentFolder.Folders.Remove(Me) Then
            For Each item In ParentFolder.Folders.ToArray
                If item.ID = ID Then

                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adding and then sorting keeps the parent's Folders list in the order given by the items'
    ''' default comparer.
    ''' </summary>
    Protected Overrides Sub AddToParentFolderCollection()
        ParentFolder.Folders.Add(Me)
        ParentFolder.Folders.Sort()
    End Sub

    Public Overrides ReadOnly Property MainTableSpecification As FUTUREDatabase.DatabaseTableSpecification
        Get
            Return Database.FolderMainTable
        End Get
    End Property

    Public Overrides ReadOnly Property NameOfIdField As String
        Get
            Return "FolderID"
        End Get
    End Property

    Public ReadOnly Property IsBackupFolder As Boolean
        Get
            If ID = Database.BackupFolderID Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Trims the requested name and returns the first run whose stored Name equals it, or Nothing.
    ''' Reading DbRuns can trigger a reload from the database first. The other FromName lookups
    ''' below follow the same pattern over their own lists.
    ''' </summary>
    Public Function DatabaseRunFromName(NameOfRun As String) As DatabaseRun
        NameOfRun = Trim(NameOfRun)
        For Each dbr In DbRuns
            If dbr.Name = NameOfRun Then Return dbr
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches runs, pipelines, images, spreadsheets and direct subfolders (not auto-imports, and
    ''' not deeper levels) by trimmed ID.
    ''' </summary>
    Public Function DatabaseItemFromID(IdOfItem As String) As DatabaseItem
        IdOfItem = Trim(IdOfItem)
        For Each dbi In GetAllDbItems()
            If dbi.ID = IdOfItem Then Return dbi
        Next
        Return Nothing
    End Function

    Public Function SubFolderFromName(NameOfSubFolder As String) As DatabaseFolder
        NameOfSubFolder = Trim(NameOfSubFolder)
        For Each dbf In Folders
            If dbf.Name = NameOfSubFolder Then Return dbf
        Next
        Return Nothing
    End Function
    Public Function DatabaseSpreadsheetFromName(NameOfSpreadsheet As String) As DatabaseSpreadsheet
        NameOfSpreadsheet = Trim(NameOfSpreadsheet)
        For Each dbs In DbSpreadsheets
            If dbs.Name = NameOfSpreadsheet Then Return dbs
        Next
        Return Nothing
    End Function

    Public Function DatabasePipelineFromName(NameOfPipeline As String) As DatabasePipeline
        NameOfPipeline = Trim(NameOfPipeline)
        For Each dbi In DbPipelines
            If dbi.Name = NameOfPipeline Then Return dbi
        Next
        Return Nothing
    End Function

    Public Function DatabaseImageFromName(NameOfImage As String) As DatabaseImage
        NameOfImage = Trim(NameOfImage)
        For Each dbi In DbImages
            If dbi.Name = NameOfImage Then Return dbi
        Next
        Return Nothing
    End Function

    Public Function DatabaseAutoImportFromName(NameOfAutoImport As String) As DatabaseAutoImport
        NameOfAutoImport = Trim(NameOfAutoImport)
        For Each dbi In DbAutoImports
            If dbi.Name = NameOfAutoImport Then Return dbi
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Lookup order decides ties: a run named "A" is returned ahead of a subfolder named "A".
    ''' Auto-imports are not searched.
    ''' </summary>
    Public Function DatabaseItemFromName(NameOfItem As String) As DatabaseItem
        Dim dbi As DatabaseItem = DatabaseRunFromName(NameOfItem)
        If dbi IsNot Nothing Then Return dbi
        dbi = DatabasePipelineFromName(NameOfItem)
        If dbi IsNot Nothing Then Return dbi
        dbi = DatabaseImageFromName(NameOfItem)
        If dbi IsNot Nothing Then Return dbi
        dbi = DatabaseSpreadsheetFromName(NameOfItem)
        If dbi IsNot Nothing Then Return dbi
        dbi = SubFolderFromName(NameOfItem)
        Return dbi
    End Function

    ''' <summary>
    ''' The head folder always shows as "DB:" whatever its stored name; every other folder uses the
    ''' base long name.
    ''' </summary>
    Public Overrides ReadOnly Property LongName() As String
        Get
            If ID = Database.HeadFolder.ID Then
                Return "DB:"
            End If
            Return MyBase.LongName
        End Get
    End Property

    ''' <summary>
    ''' Depth-first, each child followed by all of its descendants: children X (holding Y) and Z
    ''' give [X, Y, Z].
    ''' </summary>
    Public Function GetAllSubFolders() As List(Of DatabaseFolder)
        Dim folders As New List(Of Core.DatabaseFolder)
        For Each dbf In Me.Folders
            folders.Add(dbf)
            For Each subFolder In dbf.GetAllSubFolders
                folders.Add(subFolder)
            Next
        Next
        Return folders
    End Function

    ''' <summary>
    ''' Walks up one parent per call. Example: for A &gt; B &gt; C, C.IsDescendantOf(A) sees parent
    ''' B, recurses into B, whose parent is A, so it returns True. Reaching the head folder gives
    ''' False; passing the folder itself throws.
    ''' </summary>
    Public Function IsDescendantOf(FolderToCheck As DatabaseFolder) As Boolean
        If FolderToCheck Is Me Then
            Throw New ApplicationException("Loop in folder path for '" & Me.Name & "'. Please contact Evvezo - tel +44 20 7946 0000 or email future@vendor.example. ")
        End If
        If IsHeadFolder Then Return False
        If ParentFolder Is FolderToCheck Then Return True
        Return ParentFolder.IsDescendantOf(FolderToCheck)
    End Function


    Public ReadOnly Property IsHeadFolder As Boolean
        Get
            If Database.HeadFolder.ID = ID Then Return True Else Return False
        End Get
    End Property

    ''' <summary>
    ''' The head folder reports no parent, whatever its stored parent ID; callers such as Rename
    ''' rely on this Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property ParentFolder As DatabaseFolder
        Get
            If IsHeadFolder Then Return Nothing Else Return MyBase.ParentFolder
        End Get
    End Property
    ''' <summary>
    ''' Sorts all the lists representing the contents of this folder
    ''' but does NOT check for changes in the contents of the folder. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SortAllContentsAlphabetically()
        m_DbRuns.Sort()
        m_DbPipelines.Sort()
        m_DbImages.Sort()
        m_DbSpreadsheets.Sort()
        m_Folders.Sort()
    End Sub
    ''' <summary>
    ''' Reloads runs, pipelines, images and spreadsheets; the auto-import list is reloaded only
    ''' through DbAutoImports.
    ''' </summary>
    Friend Overloads Sub RefreshAllContents()
        RefreshDbRuns()
        RefreshDbPipelines()
        RefreshDbImages()
        RefreshDbSpreadsheets()
    End Sub
    Friend Sub RefreshDbSpreadsheets()
        ' Clear empties the old list object before a new one replaces it, so a caller still
        ' holding the old reference sees it empty rather than stale.
        m_DbSpreadsheets.Clear()
        m_DbSpreadsheets = New List(Of DatabaseSpreadsheet)
        ' One instance is filled per row and a fresh one is created after it has been stored,
        ' because the list and the dictionary keep the filled object itself; reusing one instance
        ' would leave every entry pointing to the last row.
        Dim dbs As New DatabaseSpreadsheet(Database)
        ' Rows come back ordered by Name, so the list is already alphabetical without a Sort.
        Dim RS As FutureRecordSet = Database.OpenReadOnlyRecordSet("SELECT " & dbs.SqlFieldsForReadPropertiesFromDatabase _
                & " FROM " & dbs.MainTableSpecification.Name _
                & " WHERE FolderID = " & ID _
                & " ORDER BY Name")
        While Not RS.EOF
            dbs.ReadPropertiesFromRecordSet(RS)
            m_DbSpreadsheets.Add(dbs)
            Database.AddOrUpdateDatabaseSpreadsheetsDictionary(dbs)
            RS.MoveNext()
            dbs = New DatabaseSpreadsheet(Database)
        End While
        RS.Close()
    End Sub
    Public ReadOnly Property DbSpreadsheets() As List(Of DatabaseSpreadsheet)
        Get
            ' Strict less-than: a refresh stamped at the same moment as the requirement counts as
            ' current.
            If m_TimeOfLastRefreshOfDbSpreadsheets < m_TimeOfLastRequirementForRefresh Then
                RefreshDbSpreadsheets()
                m_TimeOfLastRefreshOfDbSpreadsheets = Now()
            End If
            Return m_DbSpreadsheets
        End Get
    End Property

    Public ReadOnly Property DbPipelines() As List(Of DatabasePipeline)
        Get
            If m_TimeOfLastRefreshOfDbPipelines < m_TimeOfLastRequirementForRefresh Then
                RefreshDbPipelines()
                m_TimeOfLastRefreshOfDbPipelines = Now()
            End If
            Return m_DbPipelines
        End Get
    End Property

    Friend Sub RefreshDbPipelines()
        m_DbPipelines.Clear()
        m_DbPipelines = New List(Of DatabasePipeline)
        Dim dbp As New DatabasePipeline(Database)
        Dim RS As FutureRecordSet = Database.OpenReadOnlyRecordSet("SELECT " & dbp.SqlFieldsForReadPropertiesFromDatabase _
                & " FROM " & dbp.MainTableSpecification.Name _
                & " WHERE FolderID = " & ID _
                & " ORDER BY Name")
        While Not RS.EOF
            dbp.ReadPropertiesFromRecordSet(RS)
            m_DbPipelines.Add(dbp)
            Database.AddOrUpdateDatabasePipelinesDictionary(dbp)
            RS.MoveNext()
            dbp = New DatabasePipeline(Database)
        End While
        RS.Close()
    End Sub

    Public ReadOnly Property DbRuns() As List(Of DatabaseRun)
        Get
            If m_TimeOfLastRefreshOfDbRuns < m_TimeOfLastRequirementForRefresh Then
                RefreshDbRuns()
                m_TimeOfLastRefreshOfDbRuns = Now()
            End If
            Return m_DbRuns
        End Get
    End Property


    ''' <summary>
    ''' Reloads the list of runs in the folder from the database. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RefreshDbRuns()
        ' Unlike the other Refresh methods, this clears and refills the same list object, so
        ' references already handed out see the new contents.
        m_DbRuns.Clear()
        Dim RS As FutureRecordSet = Database.OpenReadOnlyRecordSet("SELECT * FROM Runs WHERE FolderID = " & ID & " ORDER BY RunName")
        While RS.EOF = False
            ' The Database builds each run from the current row; the run goes both into this
            ' folder's list and into the Database's run dictionary.
            Dim DatabaseRun As DatabaseRun = Database.GetDatabaseRunFromRecordSet(RS)
            m_DbRuns.Add(DatabaseRun)           'add the Databaserun to the Folder's run collection
            Database.AddOrUpdateDatabaseRunsDictionary(DatabaseRun) 'add or update Databaserun in Database's run dictionary
            RS.MoveNext()
        End While
        RS.Close()
    End Sub
    Friend Sub RefreshDbImages()
        m_DbImages.Clear()
        m_DbImages = New List(Of DatabaseImage)
        Dim dbi As New DatabaseImage(Database)
        Dim RS As FutureRecordSet = Database.OpenReadOnlyRecordSet("SELECT " & dbi.SqlFieldsForReadPropertiesFromDatabase _
                & " FROM " & dbi.MainTableSpecification.Name _
                & " WHERE FolderID = " & ID _
                & " ORDER BY Name")
        While Not RS.EOF
            dbi.ReadPropertiesFromRecordSet(RS)
            m_DbImages.Add(dbi)
            Database.AddOrUpdateDatabaseImagesDictionary(dbi)
            RS.MoveNext()
            dbi = New DatabaseImage(Database)
        End While
        RS.Close()
    End Sub
    Friend Sub RefreshDbAutoImports()
        m_DbAutoImports.Clear()
        m_DbAutoImports = New List(Of DatabaseAutoImport)
        Dim dbai As New DatabaseAutoImport(Database)
        ' No ORDER BY here, so auto-imports keep the order the database returns them in.
        Dim RS As FutureRecordSet = Database.OpenReadOnlyRecordSet("SELECT " & dbai.SqlFieldsForReadPropertiesFromDatabase _
                & " FROM " & dbai.MainTableSpecification.Name _
                & " WHERE FolderID = " & ID)
        While Not RS.EOF
            dbai.ReadPropertiesFromRecordSet(RS)
            m_DbAutoImports.Add(dbai)
            Database.AddOrUpdateDatabaseAutoImportsDictionary(dbai)
            RS.MoveNext()
            dbai = New DatabaseAutoImport(Database)
        End While
        RS.Close()
    End Sub


    Public ReadOnly Property DbImages() As List(Of DatabaseImage)
        Get
            If m_TimeOfLastRefreshOfDbImages < m_TimeOfLastRequirementForRefresh Then
                RefreshDbImages()
                m_TimeOfLastRefreshOfDbImages = Now()
            End If
            Return m_DbImages
        End Get
    End Property
    Public ReadOnly Property DbAutoImports() As List(Of DatabaseAutoImport)
        Get
            If m_TimeOfLastRefreshOfDbAutoImports < m_TimeOfLastRequirementForRefresh Then
                RefreshDbAutoImports()
                m_TimeOfLastRefreshOfDbAutoImports = Now()
            End If
            Return m_DbAutoImports
        End Get
    End Property


    ''' <summary>
    ''' Type label reported for folders.
    ''' </summary>
    Public Overrides ReadOnly Property DatabaseItemType As String
        Get
            Return "Folder"
        End Get
    End Property

    Public ReadOnly Property Folders() As List(Of DatabaseFolder)
        Get
            Return m_Folders
        End Get
    End Property

    ''' <summary>
    ''' Creates a new folder with the given name, or with the next available
    ''' "New Folder" name. 
    ''' </summary>
    ''' <param name="Parent_Folder"></param>
    ''' <remarks></remarks>
    Public Sub New(Parent_Folder As DatabaseFolder, Optional NewFolderName As String = "")
        Me.New(Parent_Folder.Database)

        'First check that the name given doesn't clash with that of an
        ' existing folder; if it does, increment the name until we
        ' find a name that doesn't clash
        If NewFolderName = "" Then NewFolderName = "New Folder"
        Dim NameNotFound As Boolean
        ' Each clash renames the candidate and restarts the scan from the first sibling, since the
        ' new name may match one already passed; the loop ends only after a full pass with no
        ' match. Example: with "New Folder" taken, NameIncrementedByOne supplies the next
        ' candidate and that is checked against all siblings again.
        Do
            NameNotFound = True
            For Each dbf In Parent_Folder.Folders
                If dbf.Name = NewFolderName Then
                    NewFolderName = NameIncrementedByOne(NewFolderName)
                    NameNotFound = False
                    Exit For
                End If
            Next
        Loop Until NameNotFound

        m_ParentFolderID = Parent_Folder.ID
        m_Name = NewFolderName
        Dim CDbFls As ConcurrentDictionary(Of String, DatabaseFolder) = Database.Folders
        ' Must run before TryAdd: writing the row sets the real ID, and the dictionary is keyed by
        ' ID.
        WritePropertiesToDatabase()
        CDbFls.TryAdd(ID, Me)
        ' Adds to the parent's Folders list and re-sorts it.
        AddToParentFolderCollection()
    End Sub

    ''' <summary>
    ''' Inserts a FutureFolders row with both dates set to now and the current user as owner. The
    ''' insertion does not hand back the new ID, so it is looked up afterwards by name and parent;
    ''' ParentFolderID must convert to an integer for the FolderParent field.
    ''' </summary>
    Friend Sub WritePropertiesToDatabase()
        Dim sql As New SqlInsertion(Database) With {.TableName = "FutureFolders"}
        sql.AddField("FolderName", Name, FutureDataType.ftString)
        sql.AddField("FolderParent", CInt(ParentFolderID), FutureDataType.ftInteger)
        sql.AddField("DateCreated", Now(), FutureDataType.ftDate)
        sql.AddField("Owner", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
        sql.AddField("LastModified", Now(), FutureDataType.ftDate)
        sql.SubmitSingleRecordImmediately()
        ReadIdFromDatabaseWithNameAndParent(Name, ParentFolderID)
    End Sub

    ''' <summary>
    ''' Constructor used by the class internally. New instances
    ''' should be added using similar functions in the parent 
    ''' Database class. 
    ''' </summary>
    ''' <param name="ParentDatabase"></param>
    ''' <remarks></remarks>
    Public Sub New(ParentDatabase As FUTUREDatabase)
        ' The values below are defaults until ReadPropertiesFromRecordSet or
        ' WritePropertiesToDatabase sets the real ones; read and write permission in the list
        ' start granted.
        MyBase.New(ParentDatabase)
        m_DbRuns = New List(Of DatabaseRun)
        m_DbImages = New List(Of DatabaseImage)
        m_DbAutoImports = New List(Of DatabaseAutoImport)
        m_DbPipelines = New List(Of Core.DatabasePipeline)
        m_DbSpreadsheets = New List(Of Core.DatabaseSpreadsheet)
        m_Folders = New List(Of DatabaseFolder)
        m_SizeHasBeenRead = False
        m_TimeOfLastRefreshOfDbRuns = Nothing
        m_TimeOfLastRefreshOfDbImages = Nothing
        m_TimeOfLastRefreshOfDbAutoImports = Nothing
        m_TimeOfLastRefreshOfDbPipelines = Nothing
        m_TimeOfLastRefreshOfDbSpreadsheets = Nothing
        m_TimeOfLastRequirementForRefresh = Nothing

        m_DateCreated = Now()
        m_DateLastModified = m_DateCreated
        m_ID = -1000
        m_Name = "DB:"
        m_ParentFolderID = -1
        m_HasWritePermissionInList = True
        m_HasReadPermissionInList = True
    End Sub

    ''' <summary>
    ''' Copies the FutureFolders row into the fields; NULL dates leave the current values and a NULL
    ''' owner becomes "".
    ''' </summary>
    Public Overrides Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)

        m_TimePropertiesReadFromDatabase = Now()
        m_ID = CStr(RS.Fields("FolderID").Value)
        m_ParentFolderID = CStr(RS.Fields("FolderParent").Value)
        m_Name = RS.Fields("FolderName").Value
        If Not IsDBNull(RS.Fields("LastModified").Value) Then m_DateLastModified = CType(RS.Fields("LastModified").Value, Date)
        If Not IsDBNull(RS.Fields("DateCreated").Value) Then m_DateCreated = CType(RS.Fields("DateCreated").Value, Date)
        m_Owner = RemoveDBNullsFromString(RS.Fields("Owner").Value, "")
        m_TimePropertiesReadFromDatabase = Now()

        Dim WritePermissionString As String = RemoveDBNullsFromString(RS.Fields("WritePermissionRule").Value, "")
        ' "Private" and "List" are the only recognised values; anything else, including NULL or
        ' empty, means public. "List" also marks the permission lists to be read later; the flag
        ' is never cleared here.
        Select Case WritePermissionString
            Case "Private"
                m_WritePermissionRule = RunPermissionRules.ftPrivate
            Case "List"
                m_WritePermissionRule = RunPermissionRules.ftList
                m_PermissionListsNeedToBeRead = True
            Case Else
                m_WritePermissionRule = RunPermissionRules.ftPublic
        End Select
        Dim ReadPermissionString As String = RemoveDBNullsFromString(RS.Fields("ReadPermissionRule").Value, "")
        Select Case ReadPermissionString
            Case "Private"
                m_ReadPermissionRule = RunPermissionRules.ftPrivate
            Case "List"
                m_ReadPermissionRule = RunPermissionRules.ftList
                m_PermissionListsNeedToBeRead = True
            Case Else
                m_ReadPermissionRule = RunPermissionRules.ftPublic
        End Select
    End Sub


    ''' <summary>
    ''' If you know the name and the ID of the parent isn't null, 
    ''' this function can read the ID of the folder from the database. 
    ''' </summary>
    ''' <param name="ShortName"></param>
    ''' <remarks></remarks>
    Private Sub ReadIdFromDatabaseWithNameAndParent(ShortName As String, Parent_ID As String)
        ' Name and parent together pick the row; the name-clash loop in the constructor keeps this
        ' pair unique among the in-memory siblings. Single quotes in the name are doubled for the
        ' SQL literal.
        Dim sql As String = "SELECT FolderID FROM FutureFolders WHERE FolderName = '" & Replace(ShortName, "'", "''") & "' AND FolderParent = " & Parent_ID
        Dim RS As FutureRecordSet = Me.Database.OpenReadOnlyRecordSet(sql)
        m_ID = CStr(RS.Fields("FolderID").Value)
        RS.Close()
    End Sub


    ''' <summary>
    ''' Names are trimmed and an unchanged name does nothing. The clash check covers sibling folders
    ''' only, skips this folder itself, and is skipped for the head folder, which has no parent.
    ''' </summary>
    Public Overrides Sub Rename(NewName As String, CheckForNameClash As Boolean)
        If Not WritePermission Then Throw New FUTUREException("You do not have write permission for Folder '" & LongName & "', so you cannot change its name. ")
        Dim sql As New Text.StringBuilder
        NewName = Trim(NewName)
        If NewName <> Name Then
            If CheckForNameClash AndAlso ParentFolder IsNot Nothing Then
                For Each dbf In ParentFolder.Folders
                    If dbf.Name = NewName AndAlso dbf IsNot Me Then
                        Throw New FUTUREException("New name clashes with existing folder")
                    End If
                Next
            End If
            m_Name = NewName
            UpdatePropertiesInDatabase()
            ' Re-sorts the siblings so the list order follows the new name; the null-conditional
            ' operators make this a no-op for the head folder.
            ParentFolder?.Folders?.Sort()
        End If
    End Sub

    Protected Overrides Sub SubmitDeletionCommandToDatabase()
        ' Matches the row by name and parent rather than by FolderID.
        Dim SQL As String = "DELETE FROM FutureFolders WHERE FolderName = '" & Replace(Name, "'", "''") & "' AND FolderParent = " & ParentFolderID
        Database.Execute(SQL, True)
    End Sub

    ''' <summary>
    ''' Guards the backup and head folders, then deletes every run, pipeline, image, spreadsheet and
    ''' subfolder first; each subfolder's own DeleteFromDatabase empties it in turn before the base
    ''' removes this folder.
    ''' </summary>
    Public Overrides Sub DeleteFromDatabase()
        If IsBackupFolder Then Throw New ApplicationException("Folder '" & LongName & "' is the system folder holding previous versions of Models etc and so cannot be deleted. ")
        If IsHeadFolder Then Throw New ApplicationException("The head folder of a database cannot be deleted. ")
        If Not WritePermission Then Throw New ApplicationException("You do not have permission to delete folder '" & Name & "'")
        For Each item In GetAllDbItems()
            item.DeleteFromDatabase()
        Next
        MyBase.DeleteFromDatabase()
    End Sub

    Protected Overrides Sub RemoveFromParentDatabaseDictionary()
        Dim dbi As DatabaseFolder
        ' TryRemove does nothing if no folder with this ID is in the dictionary.
        Database.Folders.TryRemove(ID, dbi)
    End Sub

    Public Overrides Function Paste(DestinationFolder As DatabaseFolder) As DatabaseItem
        ' Only a cut within the same database is a move. A copy, or a cut into another database,
        ' rebuilds the folder and its contents under the destination.
        'Error message if the destination folder is this folder or lies within it
        If DestinationFolder Is Me OrElse DestinationFolder.IsDescendantOf(Me) Then
            Throw New ApplicationException("Cannot paste folder '" & Name & "' into folder '" & DestinationFolder.Name & "', since the latter is contained within the former.")
        End If
        ' Both sides of And are evaluated; the move path needs the same Address and a cut.
        If Database.Address = DestinationFolder.Database.Address And CutCopyStatus = CutCopyStates.ftCut Then
            ChangeParentFolder(DestinationFolder)
            Return Me
        Else
            ' The constructor may give the copy an incremented name if the destination already has
            ' a folder with this name.
            Dim NewFolder As New DatabaseFolder(DestinationFolder, Name)
            For Each DbI In GetAllDbItems()
                ' Each item inherits this folder's cut or copy state, so subfolders repeat the
                ' same move-or-rebuild choice for their own contents.
                DbI.CutCopyStatus = CutCopyStatus
                DbI.Paste(NewFolder)
            Next
            If CutCopyStatus = DatabaseItem.CutCopyStates.ftCut Then
                ' For a cut into another database, the source folder and everything in it are
                ' deleted only after all contents have been pasted.
                DeleteFromDatabase()
            End If
            Return NewFolder
        End If
    End Function

    ''' <summary>
    ''' Needs write permission on this folder and on the new parent. Moving to the current parent
    ''' does nothing.
    ''' </summary>
    Friend Overrides Sub ChangeParentFolder(NewParentFolder As DatabaseFolder)
        If Not WritePermission Then
            Throw New FUTUREException("You do not have write permission for Folder '" & LongName & "', so you cannot change its location. ")
        End If
        If Not NewParentFolder.WritePermission Then
            Throw New FUTUREException("Unable to change parent folder for Folder '" & LongName & "', because you do not have write permission for the new parent folder, '" & NewParentFolder.LongName & "'")
        End If
        If m_ParentFolderID <> NewParentFolder.ID Then
            ' The removal happens while m_ParentFolderID still holds the old parent, and the
            ' addition below after it holds the new one.
            RemoveFromParentFolderCollection()
            Dim sql As String = "UPDATE " & MainTableSpecification.Name & " SET FolderParent = " & NewParentFolder.ID & " WHERE " & NameOfIdField & " = " & ID
            Database.Execute(sql, True)
            m_ParentFolderID = NewParentFolder.ID
            AddToParentFolderCollection()
        End If
    End Sub
    ''' <summary>
    ''' Combines the lazily refreshed lists with the direct subfolders, in the order runs,
    ''' pipelines, images, spreadsheets, folders; auto-imports are not included. Deletion and Paste
    ''' both work from this list.
    ''' </summary>
    Public Function GetAllDbItems() As List(Of DatabaseItem)
        Dim AllDbItems As New List(Of Core.DatabaseItem)
        AllDbItems.AddRange(DbRuns)
        AllDbItems.AddRange(DbPipelines)
        AllDbItems.AddRange(DbImages)
        AllDbItems.AddRange(DbSpreadsheets)
        AllDbItems.AddRange(Folders)
        Return AllDbItems
    End Function
    Friend Sub ReadSizeOfThisAndLowerFolders()
        If Not m_SizeHasBeenRead Then
            ' Set before recursing, so a second call on this instance returns at once.
            m_SizeHasBeenRead = True
            Dim Dbis As List(Of DatabaseItem) = GetAllDbItems()
            Dim TotalSize_bytes As Long
            ' Subfolders are sized first because they appear in Dbis and their Size_Bytes feeds
            ' this sum. Example: runs of 100 and 200 bytes plus a subfolder totalling 50 give 350.
            For Each dbf In Folders
                dbf.ReadSizeOfThisAndLowerFolders()
            Next
            For Each item In Dbis
                TotalSize_bytes += item.Size_Bytes
            Next
            Me.Size_Bytes = TotalSize_bytes
        End If

    End Sub
    Friend Sub UpdatePropertiesInDatabase()
        If Not WritePermission Then Throw New FUTUREException("You do not have write permission for Folder '" & LongName & "', so you cannot update its properties. ")
        ' Rewrites parent, name, both dates and owner in one statement: LastModified becomes now
        ' and Owner becomes the current user on every update. Single quotes in text values are
        ' doubled.
        Dim sql As String = "UPDATE FutureFolders SET FolderParent = " & ParentFolderID _
               & " , FolderName = '" & Replace(Name, "'", "''") & "'" _
               & ", LastModified = " & Database.FormatDateForSQL(Now()) _
               & ", DateCreated = " & Database.FormatDateForSQL(DateCreated) _
               & ", Owner = '" & Replace(FUTUREApplication.Instance.UserName, "'", "''") _
               & "' WHERE FolderID = " & ID
        Database.Execute(sql, True)
    End Sub


End Class
