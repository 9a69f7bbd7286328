' Part of FUTUREDatabase that finds runs, pipelines, spreadsheets, images, auto-imports and
' folders by ID or by backslash-separated long name, starts up a database connection, works out
' the current user's privileges and brings the schema up to the format this build expects. Images,
' auto-imports and pipelines are read into a new object on each call. Runs are served from an
' in-memory dictionary until flagged for refresh. Long-name lookups split the name into a parent
' folder path and a short name, walk the folder tree from HeadFolder, then ask that folder for the
' item. Initialise fixes the start-up order: schema update and format check, SQL insertion
' templates, privileges, login stamp, reading items, maintenance, then the recent-folder list.
Option Strict Off
Option Explicit On

Imports System.Collections.Specialized
Imports System.Drawing
Imports FUTURES.Core.Future2Database
Imports FutureUtilities.Utilities
Imports SpreadsheetGear

Imports Devart.Data.SQLite


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42106
Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase

#Region "Fields"



    'User privileges

#End Region 'Fields

#Region "Folders and items containing members whose values don't automatically reflect database change - but which can be used temporarily for speed"



#Region "Reading database items into memory"

    ''' <summary>
    ''' Builds a new image bound to this database and fills it from the row with this ID. An empty
    ''' or Nothing ID returns Nothing before any read, and an ID with no row also yields Nothing
    ''' through the IsMissingFromDatabase check.
    ''' </summary>
    Public Function DatabaseImageFromId(ByVal ID As String) As DatabaseImage
        If ID Is Nothing Or ID = "" Then Return Nothing

        Dim Image As DatabaseImage
        Image = New DatabaseImage(Me)
        Image.ReadPropertiesFromDatabase(ID)
        If Image.IsMissingFromDatabase Then
            Image = Nothing
        End If
        Return Image
    End Function

    ''' <summary>
    ''' Same pattern as images: no dictionary is consulted, so every call reads the database again
    ''' and returns a separate object.
    ''' </summary>
    Public Function DatabaseAutoImportFromId(ByVal ID As String) As DatabaseAutoImport
        If ID Is Nothing Or ID = "" Then Return Nothing

        Dim AutoImport As DatabaseAutoImport
        AutoImport = New DatabaseAutoImport(Me)
        AutoImport.ReadPropertiesFromDatabase(ID)
        If AutoImport.IsMissingFromDatabase Then
            AutoImport = Nothing
        End If
        Return AutoImport
    End Function


    ''' <summary>
    ''' Tries each kind in a fixed order (run, pipeline, spreadsheet, image, auto-import, folder)
    ''' and returns the first match, so if two kinds shared an ID the earlier kind would win. A
    ''' folder ID is only found after every other kind has been tried.
    ''' </summary>
    Public Function DatabaseItemFromId(ByVal ID As String) As DatabaseItem
        Dim DatabaseItem As DatabaseItem

        DatabaseItem = DatabaseRunFromId(ID)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabasePipelineFromId(ID)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseSpreadsheetFromId(ID)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseImageFromId(ID)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseAutoImportFromId(ID)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseFolderFromId(ID)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        Return Nothing

    End Function

    ''' <summary>
    ''' Uses the same order as DatabaseItemFromId, but each probe resolves the parent folder again
    ''' from the long name and asks it for the short name.
    ''' </summary>
    Public Function DatabaseItemFromLongName(ByVal LongName As String) As DatabaseItem
        Dim DatabaseItem As DatabaseItem

        DatabaseItem = DatabaseRunFromLongName(LongName)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabasePipelineFromLongName(LongName)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseSpreadsheetFromLongName(LongName)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseImageFromLongName(LongName)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseAutoImportFromLongName(LongName)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        DatabaseItem = DatabaseFolderFromLongName(LongName)

        If Not DatabaseItem Is Nothing Then Return DatabaseItem

        Return Nothing

    End Function


    ''' <summary>
    ''' No cache is used; the pipeline is read afresh, and a missing row gives Nothing.
    ''' </summary>
    Public Function DatabasePipelineFromId(ByVal ID As String) As DatabasePipeline
        If ID Is Nothing Or ID = "" Then Return Nothing

        Dim Pipeline As DatabasePipeline
        Pipeline = New DatabasePipeline(Me)
        Pipeline.ReadPropertiesFromDatabase(ID)
        If Pipeline.IsMissingFromDatabase Then Pipeline = Nothing
        Return Pipeline
    End Function

    ''' <summary>
    ''' Returns the cached run when one exists and is not flagged IsNeedingRefresh. Otherwise it
    ''' queries Runs, and GetDatabaseRunFromRecordSet puts the fresh object into the dictionary in
    ''' place of the old one.
    ''' </summary>
    Public Function DatabaseRunFromId(ByVal ID As String) As DatabaseRun
        If ID Is Nothing Or ID = "" Then Return Nothing
        Dim Run As DatabaseRun

        If m_DatabaseRuns.TryGetValue(ID, Run) Then
            If Not Run Is Nothing Then
                If Not Run.IsNeedingRefresh Then
                    Return Run
                End If
            End If
        End If


        Dim RS As FutureRecordSet
        Const SelectRunSql As String = "SELECT * FROM  Runs WHERE Run = '"

        ' Single quotes are doubled so the ID stays inside the SQL string literal, e.g. O'Hara
        ' becomes 'O''Hara'.
        RS = OpenReadOnlyRecordSet(SelectRunSql & ID.Replace("'", "''") & "'")

        ' An ID with no row leaves the record set at EOF, so Nothing is returned.
        Run = GetDatabaseRunFromRecordSet(RS)

        RS.Close()

        Return Run

    End Function

    ''' <summary>
    ''' Reads only the current row, so the caller positions the record set and closes it afterwards;
    ''' at EOF it returns Nothing. Every run built here goes into the run dictionary, replacing any
    ''' earlier object with the same ID.
    ''' </summary>
    Public Function GetDatabaseRunFromRecordSet(ByVal RS As FutureRecordSet) As DatabaseRun
        If RS.EOF Then Return Nothing

        Dim ID As String

        ID = RS.Fields("Run").Value   'this line can be a bit slow!

        Dim Run As New DatabaseRun(Me)

        Run.ReadPropertiesFromRecordSet(RS)

        AddOrUpdateDatabaseRunsDictionary(Run)

        Return Run

    End Function

    ''' <summary>
    ''' The update function ignores the old value and returns the new object, so the dictionary
    ''' holds the most recently supplied instance for each ID. The four subs below apply the same
    ''' rule to their own dictionaries.
    ''' </summary>
    Friend Sub AddOrUpdateDatabaseRunsDictionary(ByVal WithDatabaseRun As DatabaseRun)
        m_DatabaseRuns.AddOrUpdate(WithDatabaseRun.ID, WithDatabaseRun,
            Function(key As String, OldDatabaseRun As DatabaseRun) WithDatabaseRun)
    End Sub

    Friend Sub AddOrUpdateDatabaseImagesDictionary(ByVal WithDatabaseImage As DatabaseImage)
        m_DatabaseImages.AddOrUpdate(WithDatabaseImage.ID, WithDatabaseImage,
            Function(key As String, OldDatabaseImage As DatabaseImage) WithDatabaseImage)
    End Sub

    Friend Sub AddOrUpdateDatabaseAutoImportsDictionary(ByVal WithDatabaseAutoImport As DatabaseAutoImport)
        m_DatabaseAutoImports.AddOrUpdate(WithDatabaseAutoImport.ID, WithDatabaseAutoImport,
            Function(key As String, OldDatabaseAutoImport As DatabaseAutoImport) WithDatabaseAutoImport)
    End Sub

    Friend Sub AddOrUpdateDatabasePipelinesDictionary(ByVal WithDatabasePipeline As DatabasePipeline)
        m_DatabasePipelines.AddOrUpdate(WithDatabasePipeline.ID, WithDatabasePipeline,
            Function(key As String, OldDatabasePipeline As DatabasePipeline) WithDatabasePipeline)
    End Sub

    Friend Sub AddOrUpdateDatabaseSpreadsheetsDictionary(ByVal WithDatabaseSpreadsheet As DatabaseSpreadsheet)
        m_DatabaseSpreadsheets.AddOrUpdate(WithDatabaseSpreadsheet.ID, WithDatabaseSpreadsheet,
            Function(key As String, OldDatabaseSpreadsheet As DatabaseSpreadsheet) WithDatabaseSpreadsheet)
    End Sub

    ''' <summary>
    ''' Only the in-memory Folders collection is searched and no query is made; an unknown ID leaves
    ''' Folder as Nothing.
    ''' </summary>
    Public Function DatabaseFolderFromId(ByVal ID As String) As DatabaseFolder
        If ID Is Nothing Or ID = "" Then Return Nothing

        Dim Folder As DatabaseFolder

        Folders.TryGetValue(ID, Folder)

        Return Folder

    End Function

#End Region 'Reading database items into memory

#End Region 'Folders and items containing members whose values don't automatically reflect database change - but which can be used temporarily for speed

    ''' <summary>
    ''' Turns a not-found result into an ApplicationException naming the ID and the database
    ''' Address. With the flag False it behaves exactly like the one-argument overload.
    ''' </summary>
    Public Function DatabaseRunFromId(ByVal ID As String, ByVal ThrowExceptionIfNotFound As Boolean) As DatabaseRun
        Dim X As DatabaseRun
        X = DatabaseRunFromId(ID)
        If X Is Nothing And ThrowExceptionIfNotFound Then
            Throw New ApplicationException("Unable to find Run with ID= " &
            ID & " in database '" & Address & "'")
        Else
            Return X
        End If
    End Function


    ''' <summary>
    ''' Same throw-or-return wrapper as the ID overload, keyed on the long name.
    ''' </summary>
    Public Function DatabaseRunFromLongName(ByVal LongName As String, ByVal ThrowExceptionIfNotFound As Boolean) As DatabaseRun
        Dim X As DatabaseRun
        X = DatabaseRunFromLongName(LongName)
        If X Is Nothing And ThrowExceptionIfNotFound Then
            Throw New ApplicationException("Unable to find '" & LongName & "' in database '" & Address & "'")
        Else
            Return X
        End If
    End Function

    ''' <summary>
    ''' Example: "DB:\Fields\North\Run1" gives short name "Run1" and parent "DB:\Fields\North", and
    ''' the run is then looked up by name inside that folder only. A missing parent folder gives
    ''' Nothing.
    ''' </summary>
    Public Function DatabaseRunFromLongName(ByVal LongName As String) As DatabaseRun
        Dim Folder As DatabaseFolder
        Dim ShortName As String
        ShortName = DatabaseItem.ShortNameFromLongNameString(LongName)
        Folder = DatabaseFolderFromLongNameOfItemWithin(LongName)
        If Not Folder Is Nothing Then
            Return Folder.DatabaseRunFromName(ShortName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Throw-or-return wrapper over the one-argument image lookup.
    ''' </summary>
    Public Function DatabaseImageFromLongName(ByVal LongName As String, ByVal ThrowExceptionIfNotFound As Boolean) As DatabaseImage
        Dim X As DatabaseImage
        X = DatabaseImageFromLongName(LongName)
        If X Is Nothing And ThrowExceptionIfNotFound Then
            Throw New ApplicationException("Unable to find '" & LongName & "' in database '" & Address & "'")
        Else
            Return X
        End If
    End Function

    ''' <summary>
    ''' Splits the long name the same way as the run lookup, then asks the parent folder for an
    ''' image with the short name.
    ''' </summary>
    Public Function DatabaseImageFromLongName(ByVal LongName As String) As DatabaseImage
        Dim Folder As DatabaseFolder
        Dim ShortName As String
        ShortName = DatabaseItem.ShortNameFromLongNameString(LongName)
        Folder = DatabaseFolderFromLongNameOfItemWithin(LongName)
        If Not Folder Is Nothing Then
            Return Folder.DatabaseImageFromName(ShortName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Throw-or-return wrapper over the one-argument auto-import lookup.
    ''' </summary>
    Public Function DatabaseAutoImportFromLongName(ByVal LongName As String, ByVal ThrowExceptionIfNotFound As Boolean) As DatabaseAutoImport
        Dim X As DatabaseAutoImport
        X = DatabaseAutoImportFromLongName(LongName)
        If X Is Nothing And ThrowExceptionIfNotFound Then
            Throw New ApplicationException($"Unable to find '{LongName}' in database '{Address}'")
        Else
            Return X
        End If
    End Function

    ''' <summary>
    ''' Resolves the parent folder, then searches only that folder by short name for an auto-import.
    ''' </summary>
    Public Function DatabaseAutoImportFromLongName(ByVal LongName As String) As DatabaseAutoImport
        Dim Folder As DatabaseFolder
        Dim ShortName As String
        ShortName = DatabaseItem.ShortNameFromLongNameString(LongName)
        Folder = DatabaseFolderFromLongNameOfItemWithin(LongName)
        If Not Folder Is Nothing Then
            Return Folder.DatabaseAutoImportFromName(ShortName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Throw-or-return wrapper over the one-argument pipeline lookup.
    ''' </summary>
    Public Function DatabasePipelineFromLongName(ByVal LongName As String, ByVal ThrowExceptionIfNotFound As Boolean) As DatabasePipeline
        Dim X As DatabasePipeline
        X = DatabasePipelineFromLongName(LongName)
        If X Is Nothing And ThrowExceptionIfNotFound Then
            Throw New ApplicationException("Unable to find '" & LongName & "' in database '" & Address & "'")
        Else
            Return X
        End If
    End Function

    ''' <summary>
    ''' Resolves the parent folder, then searches only that folder by short name for a pipeline.
    ''' </summary>
    Public Function DatabasePipelineFromLongName(ByVal LongName As String) As DatabasePipeline
        Dim Folder As DatabaseFolder
        Dim ShortName As String
        ShortName = DatabaseItem.ShortNameFromLongNameString(LongName)
        Folder = DatabaseFolderFromLongNameOfItemWithin(LongName)
        If Not Folder Is Nothing Then
            Return Folder.DatabasePipelineFromName(ShortName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Throw-or-return wrapper over the one-argument spreadsheet lookup.
    ''' </summary>
    Public Function DatabaseSpreadsheetFromLongName(ByVal LongName As String, ByVal ThrowExceptionIfNotFound As Boolean) As DatabaseSpreadsheet
        Dim X As DatabaseSpreadsheet
        X = DatabaseSpreadsheetFromLongName(LongName)
        If X Is Nothing And ThrowExceptionIfNotFound Then
            Throw New ApplicationException("Unable to find '" & LongName & "' in database '" & Address & "'")
        Else
            Return X
        End If
    End Function

    ''' <summary>
    ''' Resolves the parent folder, then searches only that folder by short name for a spreadsheet.
    ''' </summary>
    Public Function DatabaseSpreadsheetFromLongName(ByVal LongName As String) As DatabaseSpreadsheet
        Dim Folder As DatabaseFolder
        Dim ShortName As String

        ShortName = DatabaseItem.ShortNameFromLongNameString(LongName)

        Folder = DatabaseFolderFromLongNameOfItemWithin(LongName)
        If Not Folder Is Nothing Then
            Return Folder.DatabaseSpreadsheetFromName(ShortName)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Relative paths are made absolute, so "Fields\North" and "DB:\Fields\North" resolve to the
    ''' same folder.
    ''' </summary>
    Public Function DatabaseFolderFromLongName(ByVal LongName As String) As DatabaseFolder
        If Left(LongName, 3) <> "DB:" Then LongName = "DB:\" & LongName

        Dim SplitLongName() As String, i As Integer, ulim As Integer, Folder As DatabaseFolder

        ' Segment 0 is the "DB:" root, which stands for HeadFolder, so the walk below starts at
        ' index 1. Example: "DB:\Fields\North" splits into "DB:", "Fields", "North", giving ulim
        ' 2.
        SplitLongName = LongName.Split("\"c)

        ulim = SplitLongName.GetUpperBound(0)

        ' Drops one trailing empty segment, so "DB:\Fields\" resolves like "DB:\Fields". An empty
        ' long name becomes "DB:\", ulim drops to 0, the loop never runs, and HeadFolder is
        ' returned.
        If SplitLongName(ulim) = "" Then ulim -= 1

        Folder = HeadFolder

        ' Each step looks for a child folder with exactly this segment name among the current
        ' folder's direct children, descending one level per segment.
        For i = 1 To ulim

            Dim FoundFlag As Boolean, df As DatabaseFolder

            FoundFlag = False

            For Each df In Folder.Folders
                If df.Name = SplitLongName(i) Then
                    FoundFlag = True
                    Folder = df
                    Exit For
                End If
            Next df

            ' The first segment with no matching child ends the search. The miss is logged at
            ' Information level and Nothing is returned rather than an exception.
            If FoundFlag = False Then
                LogEntry.WriteToLog("In database '" & Address & "', cannot find '" & LongName &
                "' since there is no folder '" & SplitLongName(i) & "' in folder '" &
                Folder.LongName & "'", False, Nothing, LogEntryTypes.Information)
                Return Nothing
            End If
        Next i


        Return Folder

    End Function

    ''' <summary>
    ''' Returns the folder that would contain the item named by LongName, by dropping everything
    ''' from the last backslash onward.
    ''' </summary>
    Public Function DatabaseFolderFromLongNameOfItemWithin(ByVal LongName As String) As DatabaseFolder

        If LongName Is Nothing Then Return Nothing

        Dim ParentFolderLongName As String, i As Integer

        ' Example: "DB:\Fields\Run1" gives index 10 and parent "DB:\Fields".
        i = LongName.LastIndexOf("\", System.StringComparison.InvariantCulture)

        If i >= 0 Then
            ParentFolderLongName = LongName.Substring(0, i)
        Else
            ' A name with no backslash is treated as sitting directly in HeadFolder, because an
            ' empty path resolves to the head folder.
            ParentFolderLongName = ""
        End If

        Return DatabaseFolderFromLongName(ParentFolderLongName)

    End Function

    ''' <summary>
    ''' Returns the text after the last backslash. LastIndexOf gives -1 when there is none, so
    ''' Substring(0) returns the whole string: "DB:\A\B" gives "B", "Run1" gives "Run1", and
    ''' "DB:\A\" gives "".
    ''' </summary>
    Public Shared Function ShortNameFromLongNameString(ByVal LongName As String) As String
        If LongName Is Nothing Then Return Nothing

        Dim i As Integer
        i = LongName.LastIndexOf(CChar("\"))
        Return LongName.Substring(i + 1)
    End Function


    ''' <summary>
    ''' At various times &lt;FUTUREDatabase&gt;.ConnectionFailed is used to decide whether the database can be 
    ''' initialised and read.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns> 
    ''' <remarks>&lt;FUTUREDatabase&gt;.ConnectionFailed is here defined to be True if a database is not 
    ''' connected whose AllowRead property is True.</remarks>
    Public Overrides ReadOnly Property ConnectionFailed() As Boolean
        Get
            ' Both operands are evaluated, so a connected database still reports failure until
            ' UpdateAdminStatus has granted read access.
            Return MyBase.ConnectionFailed Or Not AllowRead
        End Get

    End Property

    ''' <summary>
    ''' Initialises the database, and carries out consistency checks.
    ''' </summary>
    ''' <remarks>Will stop with an error message if the user does not have read access 
    ''' 'or if the database format is outdated or in conflict with the version of FUTURES.</remarks>
    Friend Overrides Sub Initialise()
        MyBase.Initialise()
        ' The base property is checked here rather than the override, because AllowRead is only
        ' established later in this sub by UpdateAdminStatus.
        If MyBase.ConnectionFailed Then Exit Sub

        'stop if there has been no connection made 
        'or if the database format is outdated or in conflict with the version of FUTURES
        EnsureUpToDateFutureFormat()

        ' Each example entity may supply a SqlInsertion; those returning Nothing are skipped, and
        ' the rest are stored under the entity's runtime type.
        For Each ConstantPropertyInstance As Entity In FUTUREApplication.Instance.EntityExampleInstances
            Dim sql As SqlInsertion = ConstantPropertyInstance.GetSqlInsertion(Me)
            If sql IsNot Nothing Then m_SqlInsertionsForProperties.Add(ConstantPropertyInstance.GetType, sql)
        Next ConstantPropertyInstance


        ' Each of these insertions is kept in its own field for direct use and also added to
        ' SqlInsertionsForSubordinateProperties, so code working through the collection covers
        ' them all.
        SqlInsertionForWellMembership = EntityInModelWithForecastProfile.GetSqlInsertionForWellMembership(Me)
        SqlInsertionsForSubordinateProperties.Add(SqlInsertionForWellMembership)
        SqlInsertionForMembershipOfCategory = Category.GetSqlInsertionForMembershipOfCategory(Me)
        SqlInsertionsForSubordinateProperties.Add(SqlInsertionForMembershipOfCategory)
        SqlInsertionForMembershipOfForecast = ForecastDefinition.GetSqlInsertionForMembershipOfForecast(Me)
        SqlInsertionsForSubordinateProperties.Add(SqlInsertionForMembershipOfForecast)
        SqlInsertionForAdjustableTables = AdjustableTable.GetSqlInsertion(Me)
        SqlInsertionsForSubordinateProperties.Add(SqlInsertionForAdjustableTables)
        SqlInsertionForWorkItems = WorkItem.GetSqlInsertion(Me)
        SqlInsertionsForSubordinateProperties.Add(SqlInsertionForWorkItems)
        SqlInsertionForFlowRatePaymentTerms = FlowRatePaymentTerm.GetSqlInsertion(Me)
        SqlInsertionsForSubordinateProperties.Add(SqlInsertionForFlowRatePaymentTerms)

        ' Privileges are settled before anything is written or read into memory, so a user without
        ' read access gets the exception before the login stamp, ReadItems or maintenance run.
        UpdateAdminStatus()
        If Not AllowRead Then
            Throw New FUTUREException("You have not been authorized to access this FUTURES Database. " &
                                    "Please contact your database administrator.")
        End If
        ' Records this login time in DatabaseProperties on every successful initialisation.
        Execute("UPDATE DatabaseProperties SET DateOfLastFutureLogin = " & FormatDateForSQL(Now()), True)

        ReadItems()

        CarryOutMaintainenceIfRequired()

        ' Sizes the recent-folder list to one slot per RecentFolderTypes value. The first slot
        ' starts at the head folder and the rest start empty; with three enum values the list is
        ' HeadFolder.ID, "", "".
        Dim NumOfRecentFolderTypes As Integer = [Enum].GetValues(GetType(RecentFolderTypes)).Length
        m_RecentFolderIDs = New StringCollection()
        ' HeadFolder is read only here, after ReadItems and maintenance have run.
        m_RecentFolderIDs.Add(HeadFolder.ID)
        For v As Integer = 1 To NumOfRecentFolderTypes - 1
            m_RecentFolderIDs.Add("")
        Next v

    End Sub

    ''' <summary>
    ''' Builds a SqlInsertion that defines the LogEntries table name and the column names and data
    ''' types, with every value left as Nothing.
    ''' </summary>
    Friend Function GetSqlInsertionForLogEntries() As SqlInsertion
        Dim sql As New SqlInsertion(Me)
        sql.TableName = "LogEntries"
        sql.AddField("DateTimeOfEntry", Nothing, FutureDataType.ftDate)
        sql.AddField("Run", Nothing, FutureDataType.ftString)
        sql.AddField("SessionID", Nothing, FutureDataType.ftString)
        sql.AddField("TextOfEntry", Nothing, FutureDataType.ftMemo)
        sql.AddField("EntryType", Nothing, FutureDataType.ftString)
        sql.AddField("EntityName", Nothing, FutureDataType.ftString)
        sql.AddField("EntityType", Nothing, FutureDataType.ftString)
        sql.AddField("TimeStepStart", Nothing, FutureDataType.ftDate)
        Return sql
    End Function


    ''' <summary>
    ''' The m_IsDisposed guard makes repeated calls do nothing. The database takes itself out of the
    ''' application's in-use list before base disposal, and the Instance check lets this run when no
    ''' application instance exists.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not Me.m_IsDisposed Then
            If FUTUREApplication.Instance IsNot Nothing AndAlso
                FUTUREApplication.Instance.FutureDatabasesInUse.Contains(Me) Then _
                             FUTUREApplication.Instance.FutureDatabasesInUse.Remove(Me)
            MyBase.Dispose(disposing)
        End If
    End Sub


#Region "Database table definitions and update code"


    Public Shared ReadOnly Property MaxDBformatToOpen As Integer
        Get
            Return 1000  'this property holds the highest database format (PriorDbFormat) which can be upgraded by the present version of FUTURES
        End Get
    End Property

    ' Format numbers at which the database layout changed; DatabaseRun reads older layouts by them.
    Friend Const r430_IntroducingScenarios As Integer = 430, r464_UsingFlowPressureTables As Integer = 464, r520_Flow_Pressure_Tables_combined_with_Cum_Prod_Tables As Integer = 520,
        r563_UsePercentageShares As Integer = 563, r565_ProfileEntityTypesStoredCentrally As Integer = 565

    Public Shared ReadOnly Property MinDBformatToOpen As Integer
        Get
            Return 20  'this property holds the lowest database format (PriorDbFormat) which can be opened by current FUTURES version
        End Get
    End Property

    'DBformat indicates the latest version number to which support has been added. This changes for every FUTURES release which alters the database format. 
    Public Shared ReadOnly Property DBformat As Integer
        Get
            Return 619
            'Returns the latest database format number for which support has been added, so that this version of FUTURES can detect any database with a higher format number 
            'which has not been updated for this version of FUTURES
            '
            'we hold a database format "number" for this purpose and save this number in the DBformat field of the databases' 
            'DatabaseProperties table
        End Get
    End Property

    ''' <summary>
    ''' Set only by UpdateAdminStatus. While it is False, ConnectionFailed reports True.
    ''' </summary>
    Public ReadOnly Property AllowRead As Boolean
        Get
            Return m_AllowRead
        End Get
    End Property

    Public ReadOnly Property Administrator As Boolean
        Get
            Return m_Administrator
        End Get
    End Property

    Public ReadOnly Property Approver As Boolean
        Get
            Return m_Approver
        End Get
    End Property

    Public ReadOnly Property Endorser As Boolean
        Get
            Return m_Endorser
        End Get
    End Property

    Public ReadOnly Property SubmitWellsPrivs As Boolean
        Get
            Return m_SubmitWellsPrivs
        End Get
    End Property

    Public ReadOnly Property SubmitNodesPrivs As Boolean
        Get
            Return m_SubmitNodesPrivs
        End Get
    End Property

    Public ReadOnly Property SubmitModificationsPrivs As Boolean
        Get
            Return m_SubmitModificationsPrivs
        End Get
    End Property

    Public ReadOnly Property CalculatePrivs As Boolean
        Get
            Return m_CalculatePrivs
        End Get
    End Property

    Friend ReadOnly Property DefaultFolderId As String
        Get
            Return m_DefaultFolderId
        End Get
    End Property

    ''' <summary>
    ''' Root of the folder tree: DatabaseFolderFromLongName starts every path walk here, and the
    ''' "DB:" segment maps to it.
    ''' </summary>
    Public ReadOnly Property HeadFolder As DatabaseFolder
        Get
            Return m_HeadFolder
        End Get
    End Property

    ''' <summary>
    ''' Reads the privileges of the current user from table UserWindowsIDs, adding the user if allowed.
    ''' Any privilege which no user holds is granted to the current user.
    ''' </summary>
    Public Sub UpdateAdminStatus()
        ' Works in three stages: find the current user's row, or decide whether to add one; read
        ' the stored flags; then, for each flag the user lacks, grant it in memory if no user in
        ' the table holds it. Granted flags are not written back to UserWindowsIDs.
        Dim UserName As String = FUTUREApplication.Instance.UserName
        Dim RS As FutureRecordSet
        ' Both sides are uppercased, so the match ignores case, and quotes in the name are doubled
        ' for the SQL literal.
        Dim SqlText As String = "SELECT * FROM UserWindowsIDs WHERE UPPER(FutureUser) = '" & UserName.ToUpper().Replace("'", "''") & "'"
        RS = OpenReadOnlyRecordSet(SqlText)
        If RS.EOF Then
            Dim AddUser As Boolean = False
            ' Unlisted users are added freely unless PreventUnlistedUsers is set. Even then, the
            ' very first user of an empty table is added, so a new database can always be opened
            ' by someone.
            If Not PreventUnlistedUsers Then
                AddUser = True
            Else
                RS.Close()
                RS = Nothing
                SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs"
                RS = OpenReadOnlyRecordSet(SqlText)
                If CInt(RS.Fields("CountOfUser").Value) < 1 Then
                    AddUser = True
                End If
            End If
            ' A newly added user is stored with every privilege False. Only read access is granted
            ' at this point, and the checks below may still grant privileges no one holds.
            If AddUser Then
                Dim sql As New SqlInsertion(Me)
                sql.TableName = "UserWindowsIDs"
                sql.AddField("FutureUser", UserName, FutureDataType.ftString)
                sql.AddField("Administrator", False, FutureDataType.ftBoolean)
                sql.AddField("Approver", False, FutureDataType.ftBoolean)
                sql.AddField("Endorser", False, FutureDataType.ftBoolean)
                sql.AddField("SubmitWells", False, FutureDataType.ftBoolean)
                sql.AddField("SubmitNodes", False, FutureDataType.ftBoolean)
                sql.AddField("SubmitModifications", False, FutureDataType.ftBoolean)
                sql.AddField("Calculate", False, FutureDataType.ftBoolean)
                sql.SubmitSingleRecordImmediately()
                m_AllowRead = True
            Else
                ' Denies read access and returns before any privilege checks; Initialise then
                ' throws.
                m_AllowRead = False
                RS.Close()
                RS = Nothing
                Exit Sub
            End If
        Else
            RS.MoveFirst()
            m_AllowRead = True
            ' A NULL flag counts as False.
            m_Administrator = Utilities.RemoveDBNullsFromBoolean(RS.Fields("Administrator").Value, False)
            m_Approver = Utilities.RemoveDBNullsFromBoolean(RS.Fields("Approver").Value, False)
            m_Endorser = Utilities.RemoveDBNullsFromBoolean(RS.Fields("Endorser").Value, False)
            m_SubmitWellsPrivs = Utilities.RemoveDBNullsFromBoolean(RS.Fields("SubmitWells").Value, False)
            m_SubmitNodesPrivs = Utilities.RemoveDBNullsFromBoolean(RS.Fields("SubmitNodes").Value, False)
            m_SubmitModificationsPrivs = Utilities.RemoveDBNullsFromBoolean(RS.Fields("SubmitModifications").Value, False)
            m_CalculatePrivs = Utilities.RemoveDBNullsFromBoolean(RS.Fields("Calculate").Value, False)
        End If
        RS.Close()
        RS = Nothing

        ' When no row has Administrator set, the current user becomes administrator for this
        ' session. The same rule follows for each privilege below, so the first user of a fresh
        ' table ends up with all of them.
        If Not Administrator Then
            SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs WHERE Administrator <> 0 "
            RS = OpenReadOnlyRecordSet(SqlText)
            If CInt(RS.Fields("CountOfUser").Value) < 1 Then
                m_Administrator = True
            End If
            RS.Close()
            RS = Nothing
        End If

        If Not Approver Then
            SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs WHERE Approver <> 0 "
            RS = OpenReadOnlyRecordSet(SqlText)
            If CInt(RS.Fields("CountOfUser").Value) < 1 Then
                m_Approver = True
            End If
            RS.Close()
            RS = Nothing
        End If

        If Not Endorser Then
            SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs WHERE Endorser <> 0 "
            RS = OpenReadOnlyRecordSet(SqlText)
            ' Endorser is granted only to a user who is also Approver, and Approver may itself
            ' have just been granted above, so the order of these blocks matters. Example: a table
            ' where nobody approves or endorses gives the current user both flags.
            If CInt(RS.Fields("CountOfUser").Value) < 1 AndAlso Approver Then
                m_Endorser = True
            End If
            RS.Close()
            RS = Nothing
        End If

        If Not SubmitWellsPrivs Then
            SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs WHERE SubmitWells <> 0 "
            RS = OpenReadOnlyRecordSet(SqlText)
            If CInt(RS.Fields("CountOfUser").Value) < 1 Then
                m_SubmitWellsPrivs = True
            End If
            RS.Close()
            RS = Nothing
        End If

        If Not SubmitNodesPrivs Then
            SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs WHERE SubmitNodes <> 0 "
            RS = OpenReadOnlyRecordSet(SqlText)
            If CInt(RS.Fields("CountOfUser").Value) < 1 Then
                m_SubmitNodesPrivs = True
            End If
            RS.Close()
            RS = Nothing
        End If

        If Not SubmitModificationsPrivs Then
            SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs WHERE SubmitModifications <> 0 "
            RS = OpenReadOnlyRecordSet(SqlText)
            If CInt(RS.Fields("CountOfUser").Value) < 1 Then
                m_SubmitModificationsPrivs = True
            End If
            RS.Close()
            RS = Nothing
        End If

        If Not CalculatePrivs Then
            SqlText = "SELECT Count(FutureUser) as CountOfUser FROM UserWindowsIDs WHERE Calculate <> 0 "
            RS = OpenReadOnlyRecordSet(SqlText)
            If CInt(RS.Fields("CountOfUser").Value) < 1 Then
                m_CalculatePrivs = True
            End If
            RS.Close()
            RS = Nothing
        End If
    End Sub


    ''' <summary>
    ''' updates tables by adding new fields if necessary. Also copies content to any new fields (eg copying table DependentPropertyName to new DependentPropertyName1).
    ''' Also copies to new fields any contents from fields that are no longer used.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub EnsureUpToDateFutureFormat()
        'this is the routine used to ensure that the database format is up to the latest format used by FUTURES

        'we hold a database format "number" which states the version of FUTURES last used to alter the database


        'BEFORE ANY FUTURE "RELEASE"......
        'MAKE SURE THAT ANY NEW CODE**.WHICH MAY BE RUN WHEN VERIFYING OR UPDATING THE DATABASE FORMAT MAY BE EXECUTED MULTIPLE TiMES, OR 
        '     UNTIL IT SUCCEEDS in creating the condition intended whereupon it will not be able to create any ill effect, and will only (if necessary) be executed once
        '               


        'This routine arranges that any database is brought up to the latest format required by this version of FUTURES   
        'Although we try to avoid it, it is sometimes necessary to alter the format of a database eg to new fields in database tables to hold additional FUTURES variables


        'if the format of the connected database is outdated, this subroutine will attempt to update the database format to latest version

        UpdateDatabasePropertiesTable()

        ' DatabaseProperties and Runs are brought up to date before anything else, since the
        ' properties read next depend on them.
        UpdateRunsTable()

        ' PriorDbFormat, tested below, is examined only after this call.
        GetDataBaseProperties()

        ' Cases are tested in order. Above 1000 raises an error; 619 to 1000 is accepted without
        ' further change; below 20 raises an error. Anything from 20 to 618 matches no case and
        ' falls through to the updates, e.g. 500 gets updated and stamped 619.
        Select Case PriorDbFormat
            Case Is > MaxDBformatToOpen
                Err.Raise(vbObjectError + 7000,
                " Database.EnsureUpToDateFutureFormat",
                "The database's FUTURES format number is " & CStr(PriorDbFormat) &
                ". This is too new to be opened by your version of " & "   Please upgrade to a newer version of FUTURES or contact Evvezo Ltd for assistance.")
            ' A format between DBformat and MaxDBformatToOpen is opened as it stands, and the
            ' DBformat stamp below is not lowered.
            Case Is >= DBformat
                If PriorDbFormat > DBformat Then
                    'this situation indicates that the version of Future is out of date or there is a problem with the PublishDate of Future versions
                End If
            Case Is < MinDBformatToOpen
                Err.Raise(vbObjectError + 7000,
                " Database.EnsureUpToDateFutureFormat",
                "The database's FUTURES format number is " & CStr(PriorDbFormat) &
                ". This is too old to be opened by your version of " & "   Please contact Evvezo Ltd for assistance.")
        End Select

        ' The table updates below run on every open that gets past the format check, whatever
        ' PriorDbFormat is. They rely on each step being repeatable, as the note above requires.
        UpdateTimeStepsSpecificationsTable()

        UpdateGUIHCFieldsTable()

        UpdateGUINetworksTable()

        UpdateGUIReservoirsTable()

        UpdateGUIWellsTable()

        UpdateAdjustableTables()

        UpdateGUIPlannedChangesTable()

        UpdateGUIPlatformsTable()

        UpdateReportingGroupTable()

        UpdateWorkItemsTable()


        UpdateWorkSequencesTable()

        UpdateDependencyLinksTable()

        UpdateProjectsTable()

        UpdateProjectGroupsTable()

        UpdateCasesTable()

        UpdateCaseMembersTable()

        UpdateLogEntriesTable()

        UpdateRecurrentPaymentsTable()

        UpdatePaymentsMadeTable()

        UpdateFlowRatePaymentTermsTable()

        UpdateStandardProjectsTable()

        UpdatePreviousVersionsOfRunsTable()

        UpdateCumulativesAndPressuresTable()

        UpdateProfileArraysTable()

        UpdateProfileEntityTypesTable()

        UpdateFlowPressureDataTable()

        UpdateFlowPressureArrays()

        UpdateActivityImpactsTable()

        UpdatePipelineTables()

        UpdateExportForVOLTSTable()

        UpdateExportForPHDWinTable()

        UpdateUserWindowsIDsTable()

        UpdateRunAccessListsTable()

        UpdateFutureFoldersTable()

        UpdateUserGroupsTable()

        UpdateUserGroupMembersTable()

        UpdateAssetsTable()

        UpdateAssetTypesTable()

        UpdateEntityAccessListTable()

        UpdateWellsFlowingToNodeOrGroupTable()

        UpdateCategoryMembershipTable()

        UpdateSpreadsheetsTable()

        ' Each example entity updates the schema of its own tables at this point in the sequence.
        For Each fe As Entity In FUTUREApplication.Instance.EntityExampleInstances
            fe.UpdateDatabaseSchema(Me)
        Next fe

        UpdateTempStringListsTable()

        UpdateImagesTable()

        UpdateAutoImportsTable()

        UpdateMapLabelsTable()

        UpdateMapContainerLabelsTable()

        UpdateGUIReservoirsContainersTable()

        UpdateJobsTable()
        UpdateJobCommandsTable()
        UpdateJobServersTable()

        ' Checked once, after every update step has been attempted.
        If ProblemsEncounteredInUpdatingFormat Then
            Throw New ApplicationException("Problems encountered when verifying database format for '" & Address &
             "'. Please contact Evvezo - tel +44 20 7946 0000 or email support@vendor.example. ")
        End If
        ' The stored format is only ever raised, so a database stamped with a newer format keeps
        ' its number.
        If PriorDbFormat < DBformat Then Execute("UPDATE DatabaseProperties SET DBformat = " & DBformat.ToString(), True)

        ' Set only when the whole sequence completes without an exception.
        m_IsUpToDateInFormat = True

    End Sub


#End Region


End Class
