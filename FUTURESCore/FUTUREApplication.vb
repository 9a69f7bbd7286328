' Holds the single application-wide object of the FUTURES core. The private constructor stores
' itself in a shared field, and shared members such as RaiseMessage, ChangeStatusMessage and
' OpenModel reach it through Instance, so GetNewOrExistingInstance must run before any of them. It
' keeps caches of open FUTURE, generic and Galmelia databases keyed by trimmed file address, and
' lazily creates the utility databases for undo changes and new runs. It opens Models only after
' checking the run type, the backup restore details, the licence level and any missing data; the
' licence level is worked out at construction from a PIN and a stored setting. Messages, status
' changes and password requests leave the core only as events, so a host must handle them to see
' them.
Imports System.IO
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports Devart.Data.SQLite
Imports System.Runtime.CompilerServices
Imports System.Security.Policy


Public Class FUTUREApplication

#Region "Singleton class constructors etc"

    ''' <summary>
    ''' Assigned only inside the constructor. It stays Nothing until GetNewOrExistingInstance has
    ''' run, and every shared member that goes through Instance depends on it being set.
    ''' </summary>
    Private Shared m_Instance As FUTUREApplication
    ''' <summary>
    ''' Set once in the constructor, either to the settings supplied by the caller or to a fresh
    ''' default. The licence check, the date formats, SafeStart and the directory properties all
    ''' read it.
    ''' </summary>
    Private m_CoreSettings As FUTURES.Core.FUTURESCoreSettings

    Public Event RequestFilePassword As EventHandler(Of RequestFilePasswordEventArgs)
    Public Event MessageRaised As EventHandler(Of FUTURESEventArgs)
    Public Event StatusChanged As EventHandler(Of FUTURESStatusEventArgs)
    ''' <summary>
    ''' CheckAndReportErrorsIfAny turns this flag into a single user message and then clears it, so
    ''' several logged errors produce one notice.
    ''' </summary>
    Public ErrorEncounteredAndReportedOnlyToLog As Boolean

    Protected Sub OnMessageRaised(ByVal message As String, Optional ByVal iconlevel As FTR_MessageIcon = FTR_MessageIcon.None)
        RaiseEvent MessageRaised(Me, New FUTURESEventArgs(message, iconlevel))
    End Sub
    Protected Sub OnStatusChanged(ByVal message As String, Optional ByVal percent_0to100 As Integer = -1)
        RaiseEvent StatusChanged(Me, New FUTURESStatusEventArgs(message, percent_0to100))
    End Sub

    ''' <summary>
    ''' Lets code without a reference to the application raise a message. It goes through Instance,
    ''' so it throws NullReferenceException if no instance has been created yet.
    ''' </summary>
    Public Shared Sub RaiseMessage(ByVal message As String, Optional ByVal iconlevel As FTR_MessageIcon = FTR_MessageIcon.None)
        Instance.OnMessageRaised(message, iconlevel)
    End Sub
    Public Shared Sub ChangeStatusMessage(ByVal message As String, Optional ByVal percent_0to100 As Integer = -1)
        Instance.OnStatusChanged(message, percent_0to100)
    End Sub

    ''' <summary>
    ''' The host answers by handling RequestFilePassword, setting FilePassword and marking the args
    ''' Handled. If no handler sets Handled, including when nothing is subscribed, an empty string
    ''' comes back, so empty means either no answer or an empty password.
    ''' </summary>
    Friend Function GetFilePasswordFromUser(ByVal ForDatabase As GenericDatabase) As String
        Dim args As New RequestFilePasswordEventArgs
        args.ForDatabase = ForDatabase
        RaiseEvent RequestFilePassword(Me, args)
        If args.Handled Then
            Return args.FilePassword
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Delegates to JobServer's own shared instance and does not depend on this object existing.
    ''' </summary>
    Public Shared ReadOnly Property Server() As JobServer
        Get
            Return JobServer.Instance
        End Get
    End Property
    Public Shared ReadOnly Property Instance() As FUTUREApplication
        Get
            Return m_Instance
        End Get
    End Property

    Public ReadOnly Property CoreSettings() As FUTURES.Core.FUTURESCoreSettings
        Get
            Return m_CoreSettings
        End Get
    End Property

    Friend m_LicenceLevelHeld As LicenceLevels = LicenceLevels.None
    Public ReadOnly Property LicenceLevelHeld As LicenceLevels
        Get
            Return m_LicenceLevelHeld
        End Get
    End Property

    ''' <summary>
    ''' Only the Community level is limited here. Any other level, including the initial None,
    ''' passes every non-null run.
    ''' </summary>
    Public Function IsLicenseValidToOpenDatabaseRun(dbRunToOpen As DatabaseRun) As Boolean
        If dbRunToOpen Is Nothing Then
            Return False
        End If

        If LicenceLevelHeld = LicenceLevels.Community Then
            Dim maxEntities As Int32 = 25
            With dbRunToOpen
                ' NumberOfNodes includes wells, so non-well nodes are counted as Nodes minus
                ' Wells. For example, 40 nodes with 20 wells gives 20, which is within the limit,
                ' while 26 wells alone fails.
                If (.NumberOfWells > maxEntities) OrElse (.NumberOfChanges > maxEntities) OrElse (.NumberOfCurbs > maxEntities) OrElse (.NumberOfNodes - .NumberOfWells > maxEntities) OrElse (.NumberOfProjects > maxEntities) OrElse (.NumberOfReservoirs > maxEntities) Then
                    Return False
                End If
            End With
        End If
        Return True
    End Function

    Friend Shared Function GetMemoryAvailable() As ULong
        Return MemoryHelper.GetAvailableMemoryFloor()
    End Function

#End Region '----------------------------------------------------------------------------------------------------

#Region "Open Models in Databases in general - not database specific"

    Friend ReadOnly Property EntityExampleInstances() As List(Of Entity)
        Get
            Return m_EntityExampleInstances
        End Get
    End Property
    ''' <summary>
    ''' Matches on the exact runtime type, so asking for a base type does not return an instance of
    ''' a subclass. Returns Nothing when no example of that type was created in the constructor.
    ''' </summary>
    Friend Function GetExampleInstance(ForEntityType As Type) As Entity
        For Each exampleInstance In Me.EntityExampleInstances
            If exampleInstance.GetType Is ForEntityType Then
                Return exampleInstance
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Public functions and subs"

    ''' <summary>
    ''' Shows one combined message with a pointer to the session log, then resets the flag so the
    ''' same errors are not reported twice.
    ''' </summary>
    Public Sub CheckAndReportErrorsIfAny(FirstMessage As String, iconLevel As FTR_MessageIcon)
        If ErrorEncounteredAndReportedOnlyToLog Then
            RaiseMessage($"{FirstMessage}{System.Environment.NewLine}See Session Log for details.", iconLevel)
            ErrorEncounteredAndReportedOnlyToLog = False
        End If
    End Sub

    ''' <summary>
    ''' Resolves the run by its long name and delegates to the other overload. When the lookup
    ''' yields Nothing, which happens when throwExceptionIfNotFound is False, this returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Public Shared Function OpenModel(db As FUTUREDatabase, modelLongName As String, openAsReadOnly As Boolean, Optional throwExceptionIfNotFound As Boolean = False,
                                     Optional progressReporter As IProgress(Of (percentComplete As Int32, message As String)) = Nothing,
                                     Optional openOverrides As DBRunOpenOverrides = DBRunOpenOverrides.None, Optional restoreLocation As DBItemFileEntry = Nothing) As Model

        Dim dbRun As DatabaseRun = db.DatabaseRunFromLongName(modelLongName, throwExceptionIfNotFound)
        If dbRun IsNot Nothing Then
            Return OpenModel(dbRun, openAsReadOnly, progressReporter, openOverrides, restoreLocation)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Validates in a fixed order before any reading: null, run type, backup restore details, then
    ''' licence. It then reads the run into a new Model and applies the missing-data and error-count
    ''' checks. Any failing check throws unless the matching openOverrides flag allows it.
    ''' </summary>
    Public Shared Function OpenModel(dbRunToOpen As DatabaseRun, openAsReadOnly As Boolean, Optional progressReporter As IProgress(Of (percentComplete As Int32, message As String)) = Nothing,
                                     Optional openOverrides As DBRunOpenOverrides = DBRunOpenOverrides.None, Optional restoreLocation As DBItemFileEntry = Nothing) As Model

        If dbRunToOpen Is Nothing Then Throw New ArgumentNullException(NameOf(dbRunToOpen))

        If dbRunToOpen.RunType <> DatabaseRun.RunTypes.Model Then
            Throw New FUTUREException($"'{dbRunToOpen.Name}' is not a Model and cannot be opened.")
        End If

        ' A backup copy is renamed and saved to restoreLocation further down. It therefore needs a
        ' folder and a non-blank file name before anything is read.
        If dbRunToOpen.IsBackupCopy AndAlso (restoreLocation Is Nothing OrElse restoreLocation.Folder Is Nothing OrElse String.IsNullOrWhiteSpace(restoreLocation.FileName)) Then
            Throw New FUTUREException("Attempt to open a back-up copy without providing a valid new name and folder. Please contact Support - tel 555-0100 or email support@vendor.example. ")
        End If

        If Not Instance.IsLicenseValidToOpenDatabaseRun(dbRunToOpen) Then
            Throw New FUTUREException($"With a FUTURES 'Community' Licence, it is not possible to open Models with more than {25} Wells or Nodes or Reservoirs, Projects etc. {"Please contact Support - tel 555-0100 or email support@vendor.example. "}")
        End If

        ' A default Progress is supplied so that OpenAndReadDbRun always receives a non-null
        ' reporter.
        If progressReporter Is Nothing Then progressReporter = New Progress(Of (percentComplete As Integer, message As String))()
        Dim newModel As Model = New Model()
        ' The second argument is the inverse of openAsReadOnly, so True asks for a writable open.
        ' The returned count of read errors is checked after the missing-data check.
        Dim errCount As Int32 = newModel.OpenAndReadDbRun(dbRunToOpen, Not openAsReadOnly, progressReporter)
        Dim listOfMissingData As String = newModel.GetListOfMissingData()
        ' Missing data is always written to the session log, even when ContinueWithIncompleteData
        ' lets the open go on.
        If Not String.IsNullOrWhiteSpace(listOfMissingData) Then
            LogEntry.WriteToLog($"Problem - Missing data when opening Model '{newModel.Name}' - {listOfMissingData}", False, newModel, LogEntryTypes.Input_Error)
            If Not openOverrides.HasFlag(DBRunOpenOverrides.ContinueWithIncompleteData) Then
                Throw New FUTUREException($"Problem - Missing data when opening Model '{newModel.Name}' - {listOfMissingData}")
            End If
        End If
        If errCount > 0 AndAlso Not openOverrides.HasFlag(DBRunOpenOverrides.ContinueWhenErrorsEncountered) Then
            Throw New FUTUREException($"Number of errors encounted on opening Model '{newModel.Name}' = {errCount}. See session log for details.")
        End If
        ' A backup copy becomes a new Model saved at the restore location, and openAsReadOnly is
        ' ignored for it. A normal read-only open marks the Model and renames it in memory, so
        ' "Base" becomes "Base_Copy".
        If dbRunToOpen.IsBackupCopy Then
            newModel.Name = restoreLocation.FileName
            newModel.Folder = restoreLocation.Folder
            newModel.SaveRunToFile()
        Else
            If openAsReadOnly Then
                newModel.OpenedReadOnly = True
                newModel.Name += "_Copy"
            End If
        End If
        Return newModel
    End Function

    ''' <summary>
    ''' A new GUID generated once for each application object; it stays the same for that object's
    ''' lifetime.
    ''' </summary>
    Private m_SessionID As String = System.Guid.NewGuid().ToString()

    Public ReadOnly Property SessionID As String
        Get
            Return m_SessionID
        End Get
    End Property

    ''' <summary>
    ''' Turns a name into a number deterministically. For "AB", the weighted sum is 65*1 + 66*2 =
    ''' 197, and the exponent 13.815509557/ln(197) ≈ 2.615 is floored to a quarter step, giving 2.5.
    ''' The result is Int(197^2.5), roughly 544,700.
    ''' </summary>
    Public Function NameToID(ByVal myName As String) As Double
        '...Number used in Generating 7 digit License Key given 5 digit Site ID
        '...Test Values found in sheet LicenseKey Main
        Dim aID As Double
        Dim aVal As Double
        Dim i As Integer
        Dim dblModulas As Double

        ' Each character code is weighted by its 1-based position, so the same letters in a
        ' different order give a different sum.
        For i = 1 To Len(myName)
            aVal = aVal + Asc(Mid(myName, i, 1)) * i
        Next
        ' Large sums are brought down to at most 999999 by repeated subtraction of 123456, not by
        ' a modulus. The result therefore depends on how far over the limit the sum was.
        Do While aVal > 999999
            aVal = aVal - 123456
        Loop
        dblModulas = 13.815509557 / Math.Log(aVal)
        ' Multiplying by 4, truncating and dividing by 4 floors the exponent to a multiple of
        ' 0.25, so names with close sums often share an exponent.
        dblModulas = Int(dblModulas * 4) / 4
        aID = Int(aVal ^ (dblModulas))
        NameToID = aID
    End Function

    ''' <summary>
    ''' Spans longer than one minute are spelled out in parts. For example, 1 day 2 h 3 min 4 s
    ''' gives "1 days, 2 hrs, 3 mins, 4 secs". Minutes and seconds always appear, while days and
    ''' hours appear only when non-zero. Exactly one minute or less uses the short form.
    ''' </summary>
    Public Function LongFormatTimeSpan(ByVal TimeSpanToFormat As TimeSpan) As String
        Dim ReturnString As New Text.StringBuilder
        If TimeSpanToFormat.TotalMinutes > 1 Then
            If TimeSpanToFormat.Days > 0 Then
                ReturnString.Append(TimeSpanToFormat.Days & " days, ")
            End If
            If TimeSpanToFormat.Hours > 0 Then
                ReturnString.Append(TimeSpanToFormat.Hours & " hrs, ")
            End If
            ReturnString.Append(TimeSpanToFormat.Minutes & " mins, ")
            ReturnString.Append(TimeSpanToFormat.Seconds & " secs")
        Else
            ' The short form uses three significant digits, so 45.678 seconds becomes "45.7 secs".
            ReturnString.Append(TimeSpanToFormat.TotalSeconds.ToString("G3") & " secs")
        End If
        Return ReturnString.ToString
    End Function

    ''' <summary>
    ''' Returns the cached database for the trimmed address or opens, initialises and caches a new
    ''' one. The list itself is the lock, so concurrent callers get the same object for the same
    ''' address.
    ''' </summary>
    Public Function FutureDatabaseFromAddress(ByVal DBAddress As String) As FUTUREDatabase
        Dim AccessingDB As FUTUREDatabase = Nothing
        DBAddress = Trim(DBAddress)
        SyncLock FutureDatabasesInUse
            ' The file check runs before the cache is searched, so a cached database whose file
            ' has gone returns Nothing, and the cache entry is left in place.
            If Not IO.File.Exists(DBAddress) Then
                Return Nothing
            End If
            For Each ConsideredDB As FUTUREDatabase In FutureDatabasesInUse
                If (ConsideredDB.Address = DBAddress) Then
                    AccessingDB = ConsideredDB
                    Exit For
                End If
            Next
            If AccessingDB Is Nothing Then
                AccessingDB = New FUTUREDatabase(DBAddress)
                AccessingDB.Initialise()
                ' Only databases that connected are cached. A failed one returns Nothing, and the
                ' next call tries to open it again from scratch.
                If Not AccessingDB.ConnectionFailed Then
                    FutureDatabasesInUse.Add(AccessingDB)
                Else
                    AccessingDB = Nothing
                End If
            End If
        End SyncLock
        Return AccessingDB
    End Function

    ''' <summary>
    ''' Same cache-or-open pattern as FutureDatabaseFromAddress, but on the Galmelia list with its
    ''' own lock, so the two caches never share entries.
    ''' </summary>
    Public Function GalmeliaDatabaseFromAddress(ByVal DBAddress As String) As GalmeliaDatabase
        Dim AccessingDB As GalmeliaDatabase = Nothing
        DBAddress = Trim(DBAddress)
        SyncLock GalmeliaDatabasesInUse
            If Not IO.File.Exists(DBAddress) Then
                Return Nothing
            End If
            For Each ConsideredDB As GalmeliaDatabase In GalmeliaDatabasesInUse
                If (ConsideredDB.Address = DBAddress) Then
                    AccessingDB = ConsideredDB : Exit For
                End If
            Next
            If AccessingDB Is Nothing Then
                AccessingDB = New GalmeliaDatabase(DBAddress)
                AccessingDB.Initialise()
                If Not AccessingDB.ConnectionFailed Then
                    GalmeliaDatabasesInUse.Add(AccessingDB)
                Else
                    AccessingDB = Nothing
                End If
            End If
        End SyncLock
        Return AccessingDB
    End Function

    ''' <summary>
    ''' FUTURE databases are searched first, under their own lock and before the file-exists check.
    ''' A cached FUTUREDatabase is therefore returned instead of opening a second, generic
    ''' connection to the same file.
    ''' </summary>
    Public Function GenericDatabaseFromAddress(ByVal DBAddress As String) As GenericDatabase
        Dim AccessingDB As GenericDatabase = Nothing
        DBAddress = Trim(DBAddress)
        ' Leaving with Return inside SyncLock still releases the lock, so the generic lock below
        ' is never taken while this one is held.
        SyncLock FutureDatabasesInUse
            For Each ConsideredDB As FUTUREDatabase In FutureDatabasesInUse
                If ConsideredDB.Address = DBAddress Then
                    Return ConsideredDB
                End If
            Next
        End SyncLock
        SyncLock GenericDatabasesInUse
            If Not IO.File.Exists(DBAddress) Then
                Return Nothing
            End If
            For Each ConsideredDB As GenericDatabase In GenericDatabasesInUse
                If ConsideredDB.Address = DBAddress Then
                    AccessingDB = ConsideredDB
                    Exit For
                End If
            Next
            ' A generic entry is created only when neither the FUTURE cache nor the generic cache
            ' holds the address. Like the other caches, it is kept only if the connection
            ' succeeded.
            If AccessingDB Is Nothing Then
                AccessingDB = New GenericDatabase(DBAddress)
                AccessingDB.Initialise()
                If Not AccessingDB.ConnectionFailed Then
                    GenericDatabasesInUse.Add(AccessingDB)
                Else
                    AccessingDB = Nothing
                End If
            End If
        End SyncLock
        Return AccessingDB
    End Function

    Private OriginalCopy As DatabaseItem
    Private m_CurrentItemCopied As DatabaseItem
    Public Property CurrentExplorerItemCopied() As DatabaseItem
        Get
            Return m_CurrentItemCopied
        End Get
        Set(ByVal value As DatabaseItem)
            m_CurrentItemCopied = value
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------

#End Region '----------------------------------------------------------------------------------------------------

#Region "Setup of databases to be used - absolute address etc"

    ''' <summary>
    ''' The getter falls back to the ApplicationData folder when the setting is blank. The setter
    ''' stores a blank value when given that same folder, so the default keeps following the current
    ''' user profile instead of being saved as a fixed path.
    ''' </summary>
    Public Property UtilityDirectory() As String
        Get
            Dim ReturnString As String = CoreSettings.UtilityDirectory
            If String.IsNullOrWhiteSpace(ReturnString) Then ReturnString = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)
            Return ReturnString
        End Get
        Set(ByVal aDir As String)
            '...Remove any risk of duplicate backslashes:
            aDir = Trim(aDir)
            ' Dropping one trailing backslash, so "C:\Work\" becomes "C:\Work", lets callers
            ' append "\name" without doubling the separator.
            If Right(aDir, 1) = "\" Then
                aDir = Left(aDir, Len(aDir) - 1)
            End If
            If aDir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) Then
                CoreSettings.UtilityDirectory = ""
            Else
                CoreSettings.UtilityDirectory = aDir
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as UtilityDirectory, with the user's Documents folder as the default that is
    ''' stored as blank.
    ''' </summary>
    Public Property ExportDirectory() As String
        Get
            Dim ReturnString As String = CoreSettings.ExportDirectory
            If String.IsNullOrWhiteSpace(ReturnString) Then ReturnString = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments)
            Return ReturnString
        End Get
        Set(ByVal aDir As String)
            '...Remove any risk of duplicate backslashes:
            aDir = Trim(aDir)
            If Right(aDir, 1) = "\" Then
                aDir = Left(aDir, Len(aDir) - 1)
            End If
            If aDir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) Then
                CoreSettings.ExportDirectory = ""
            Else
                CoreSettings.ExportDirectory = aDir
            End If
        End Set
    End Property

    '----------------------------------------------------------------------------------------------------

    Public ReadOnly Property DBForUndoChanges_Address() As String
        Get
            ' Built by plain concatenation, which relies on UtilityDirectory never ending in a
            ' backslash.
            Return Me.UtilityDirectory & "\FutureUndoChangesAndSessionLog.ftrs"
        End Get
    End Property

    ''' <summary>
    ''' The wildcard also matches the numbered fallback files such as "_1" created by
    ''' DBForUndoChanges. When CoreSettings.SafeStart is set, every such file is kept.
    ''' </summary>
    Private Sub DeleteOldDbForUndoChangesIfLastShutdownWasNormal()
        '...Delete any old "FutureUndoChanges" file unless the last shutdown was abnormal
        Try
            If CoreSettings.SafeStart Then
                Exit Sub
            End If
            If IO.Directory.Exists(UtilityDirectory) Then
                For Each deleted As String In IO.Directory.GetFiles(UtilityDirectory, "FutureUndoChangesAndSessionLog*")
                    ' Each file is tried separately, so one locked file does not stop the rest
                    ' from being deleted.
                    Try
                        IO.File.Delete(deleted)
                    Catch ex As Exception
                        '...Just try again next time
                    End Try
                Next
            End If
        Catch ex As Exception
            '...No problem if unable to delete the old undo changes database
        End Try
    End Sub

    '----------------------------------------------------------------------------------------------------

    Public ReadOnly Property VersionString As String
        Get
            Try
                Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
            Catch ex As Exception
                Return "0.0.0.0"
            End Try
        End Get
    End Property

    '----------------------------------------------------------------------------------------------------

    Private m_DbForUndoChanges As FUTUREDatabase
    ''' <summary>
    ''' Clearing both cached pointers makes the next read of DBForUndoChanges or DBForNewRuns
    ''' resolve the address again from UtilityDirectory, so a changed directory takes effect.
    ''' </summary>
    Public Sub ReSetPointerForUtilityDatabases()
        '...To be used only for debugging purposes - enables utility databases to be directed for 
        '...testing purposes.
        m_DbForUndoChanges = Nothing
        m_DbForNewRuns = Nothing
    End Sub
    ''' <summary>
    ''' Serialises only the check-then-create step, so two threads can't both create the file.
    ''' Opening happens outside it and relies on the lock in FutureDatabaseFromAddress.
    ''' </summary>
    Private m_LockObjectForCreationOfNewUndoDatabase As Object = New Object()
    Public ReadOnly Property DBForUndoChanges() As FUTUREDatabase
        Get
            '...Return the database used to enable Undo of Changes, or store details of Changed set by FUTURE users
            If m_DbForUndoChanges Is Nothing Then
                Try
                    SyncLock m_LockObjectForCreationOfNewUndoDatabase
                        If Not IO.File.Exists(DBForUndoChanges_Address) Then
                            CreateFtrsDatabase(DBForUndoChanges_Address)
                        End If
                    End SyncLock
                    ' If the connection fails, FutureDatabaseFromAddress returns Nothing without
                    ' throwing. The field then stays Nothing, and the next read of the property
                    ' tries again.
                    m_DbForUndoChanges = FutureDatabaseFromAddress(DBForUndoChanges_Address)
                Catch
                    '...Possibly the DBForUndoChanges was already open in another copy of FUTURE, or has not closed properly following a crash
                    Dim Success As Boolean = False
                    ' Any exception from creating or opening the main file falls through to
                    ' numbered names. The first of _1 to _100 that does not exist is created and
                    ' opened; for example, if _1 and _2 exist, _3 is used. An existing numbered
                    ' file is never reused.
                    Dim Index As Integer = 0
                    Dim FileAddress As String
                    Do
                        Index = Index + 1
                        FileAddress = Me.UtilityDirectory & "\FutureUndoChangesAndSessionLog_" & Index.ToString & ".ftrs"
                        If Not IO.File.Exists(FileAddress) Then
                            Success = True
                            CreateFtrsDatabase(FileAddress)
                        End If
                    Loop Until Success Or Index >= 100
                    ' Success only means a free name was found and created. The open that follows
                    ' can still return Nothing, in which case the field stays empty.
                    If Success Then
                        m_DbForUndoChanges = FutureDatabaseFromAddress(FileAddress)
                    Else
                        Throw New ApplicationException("Unable to create the utility database '" & DBForUndoChanges_Address & "'. It is recommended that you close FUTURE, then use Windows Task Manager to close any remaining FUTURES processes, then restart  ")
                    End If
                End Try
            End If
            Return m_DbForUndoChanges
        End Get
    End Property

    Private ReadOnly Property DBForNewRuns_Address() As String
        Get
            Return Me.UtilityDirectory & "\NewRuns.ftrs"
        End Get
    End Property
    Private m_DbForNewRuns As FUTUREDatabase
    Private m_LockObjectForCreationOfNewRunDatabase As Object = New Object()
    ''' <summary>
    ''' Uses the same lazy create, open and numbered-fallback scheme as DBForUndoChanges, with
    ''' NewRuns_N names and a separate lock object.
    ''' </summary>
    Public ReadOnly Property DBForNewRuns() As FUTUREDatabase
        Get
            '...Return the database used to store DataBaseRuns immediately after Opening a FUTURE Run.
            '...Note it is not possible to copy from one DBRun to another in the same database, hence the need for this one.
            If m_DbForNewRuns Is Nothing Then
                Try
                    SyncLock m_LockObjectForCreationOfNewRunDatabase
                        If Not IO.File.Exists(DBForNewRuns_Address) Then
                            CreateFtrsDatabase(DBForNewRuns_Address)
                        End If
                    End SyncLock
                    m_DbForNewRuns = FutureDatabaseFromAddress(DBForNewRuns_Address)
                Catch
                    '...Possibly the DBForNewRuns was already open in another copy of FUTURE, or has not closed properly following a crash
                    Dim Success As Boolean = False
                    Dim Index As Integer = 0
                    Dim FileAddress As String
                    Do
                        Index = Index + 1
                        FileAddress = Me.UtilityDirectory & "\NewRuns_" & Index.ToString & ".ftrs"
                        If Not IO.File.Exists(FileAddress) Then
                            Success = True
                            CreateFtrsDatabase(FileAddress)
                        End If
                    Loop Until Success Or Index >= 100
                    If Success Then
                        m_DbForNewRuns = FutureDatabaseFromAddress(FileAddress)
                    Else
                        Throw New ApplicationException("Unable to access the database used by new Models, '" & DBForNewRuns_Address & "'. It is recommended that you close FUTURE, then use Windows Task Manager to close any remaining FUTURES processes, then restart  ")
                    End If
                End Try
            End If
            Return m_DbForNewRuns
        End Get
    End Property

    '----------------------------------------------------------------------------------------------------

    Private Function ExtractNamesFromRunPath(ByVal RunPath As String) As Microsoft.VisualBasic.Collection
        '...e.g. If RunPath = "SISR1\SISR1_Base_Run" then will return the names of the Repository and BaseRun
        Dim myReturnValue As New Microsoft.VisualBasic.Collection
        Dim ContainerName As String
        Dim RemainingLength As Integer = Len(RunPath)
        Dim index As Integer
        Do While RemainingLength > 0
            index = InStr(RunPath, "\", CompareMethod.Text)
            If index > 0 Then
                myReturnValue.Add(Left(RunPath, index - 1))
                ' Keeps everything after the separator, so each pass removes one leading name plus
                ' its backslash.
                RunPath = Right(RunPath, RemainingLength - index)
                RemainingLength = Len(RunPath)
            Else
                myReturnValue.Add(RunPath)
                RemainingLength = 0
            End If
        Loop
        Return myReturnValue
    End Function

#End Region '----------------------------------------------------------------------------------------------------

#Region "Security of running Models etc"

    Private m_UserName As String '...User name recorded at time of log-in
    Public ReadOnly Property UserName() As String
        Get
            ' In VB a comparison with "" is also true for Nothing, so the first read fills the
            ' name from the operating system and later reads return the cached value.
            If m_UserName = "" Then m_UserName = System.Environment.UserName
            Return m_UserName
        End Get
    End Property

#End Region

#Region "Entities and Databases In Use etc"

    Private WithEvents m_Models As New List(Of Model)
    Private m_ActiveModel As Model
    Public ReadOnly Property Models() As List(Of Model)
        Get
            Return Me.m_Models
        End Get
    End Property

    ''' <summary>
    ''' Searches the loaded Models in list order and returns the first forecast whose ID matches,
    ''' even if another Model holds a forecast with the same ID.
    ''' </summary>
    Public Function GetForecastRunFromMemory(ForecastId As String) As ForecastRun
        '...Get any Forecast already loaded into memory that matches one in the database
        '...This will also pick up any ForecastRun with no ID - from earlier versions of FUTURES which
        '...  did not have ID property for every ForecastRun.
        For Each consideredModel In Models
            For Each consideredForecast In consideredModel.GetAllForecastRuns()
                If consideredForecast.ID = ForecastId Then Return consideredForecast
            Next
        Next
        '...If not currently loaded as a forecast run, this is handled by the calling procedure.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first loaded Model whose ID matches, or Nothing when that Model is not in
    ''' memory.
    ''' </summary>
    Public Function GetModelFromID(ModelId As String) As Model
        For Each consideredModel In Models
            If consideredModel.ID = ModelId Then Return consideredModel
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when either the Model is not loaded or it has no entity with that name.
    ''' Otherwise it returns that entity's historical profile.
    ''' </summary>
    Public Function GetHistoricalProfileFromMemory(ModelId As String, EntityName As String) As DatabaseProductionProfile
        Dim ModelWithHistoricalProd As Model = GetModelFromID(ModelId)
        If ModelWithHistoricalProd Is Nothing Then Return Nothing
        Dim EntityWithProfile As EntityInModelWithForecastProfile = ModelWithHistoricalProd.EntityWithProfileFoundFromName(EntityName)
        If EntityWithProfile Is Nothing Then
            Return Nothing
        End If
        Return EntityWithProfile.HistoricalProductionProfile
    End Function

    Private Function GetDatabaseProfileFromMemory(ForecastId As String, EntityName As String) As DatabaseProductionProfile
        Dim ForecastInMemory As ForecastRun = GetForecastRunFromMemory(ForecastId)
        If ForecastInMemory Is Nothing Then Return Nothing
        Return ForecastInMemory.GetProductionProfile(EntityName)
    End Function

    ''' <summary>
    ''' Prefers a profile already held by a forecast in memory and falls back to reading it through
    ''' DbRun.
    ''' </summary>
    Public Function GetDatabaseProfile(DbRun As DatabaseRun, EntityName As String, IsPossiblyForecastInMemory As Boolean) As DatabaseProductionProfile
        Dim profileInMemory As DatabaseProductionProfile = Nothing
        If IsPossiblyForecastInMemory Then
            ' DbRun.ID is read here, so DbRun must be non-null whenever IsPossiblyForecastInMemory
            ' is True.
            profileInMemory = GetDatabaseProfileFromMemory(DbRun.ID, EntityName)
        End If
        If profileInMemory IsNot Nothing Then
            ' The in-memory profile object is reparented to the run passed in. This changes the
            ' same object the loaded forecast holds, not a copy.
            profileInMemory.ParentRun = DbRun
            Return profileInMemory
        Else
            If DbRun IsNot Nothing Then
                Return DbRun.GetProductionProfile(EntityName)
            Else
                ' Reached only when DbRun is Nothing. It returns a new profile with a Nothing
                ' parent instead of failing.
                Return New DatabaseProductionProfile(DbRun, EntityName)
            End If
        End If
    End Function

#End Region

#Region "EXCEL Handling"

    ''' <summary>
    ''' No return type is declared, so the result is typed as Object and callers receive the cleaned
    ''' name boxed.
    ''' </summary>
    Public Function ConvertNameToExcelSpecification(ByVal Name As String)
        '...Remove any characters from a string that cannot be used as Excel sheet names
        Dim DemandedCharacter(7) As String
        DemandedCharacter(1) = ":"
        DemandedCharacter(2) = "\"
        DemandedCharacter(3) = "/"
        DemandedCharacter(4) = "?"
        DemandedCharacter(5) = "*"
        DemandedCharacter(6) = "["
        DemandedCharacter(7) = "]"
        Dim Position As Integer, SecondPart As String, FirstPart As String
        ' Removes every occurrence of each character, one at a time, so "Q1/Q2:Plan" becomes
        ' "Q1Q2Plan". Element 0 of the array is never set or used.
        For index As Integer = 1 To 7
            Position = InStr(1, Name, DemandedCharacter(index), CompareMethod.Text)
            Do While Position > 0
                FirstPart = Left(Name, Position - 1)
                SecondPart = Right(Name, Len(Name) - Position)
                Name = FirstPart & SecondPart
                Position = InStr(1, Name, DemandedCharacter(index), CompareMethod.Text)
            Loop
        Next
        ' A name that is empty after stripping gets a fixed prefix plus three random numbers of up
        ' to 10000 joined together. The result may therefore differ on every call.
        If Name = "" Then Name = "Unknown - random ID = " & CShort(10000 * Rnd()) & CShort(10000 * Rnd()) & CShort(10000 * Rnd())
        ' Long names keep 14 characters from each end around "...". A 40-character name becomes 14
        ' + 3 + 14 = 31 characters, which is Excel's sheet-name limit.
        If Len(Name) > 31 Then
            Name = Left(Name, 14) & "..." & Right(Name, 14)
        End If
        Return Name
    End Function

    '----------------------------------------------------------------------------------------------------

    Public Sub CreateFtrsDatabase(ByRef DBaddress As String)
        '...If the DB specified by DBaddress already exists, take no action - otherwise, create a blank FUTURES *.ftrs file
        If IO.File.Exists(DBaddress) Then
            ' An existing file is not left alone: Err.Raise throws. The utility database
            ' properties check for the file before calling this.
            Err.Raise(vbObjectError + 7200, "Application.CreateDatabase", "There already exists a file called " & DBaddress)
        End If
        '...Find the extension of the new database to determine what type it is
        '.../ Normally blank .ftrs databases are held in the folder to which installation takes place,
        '.../ then copied to specify location if and when the user wishes to ceate a database at that location
        Dim FileDetails As New IO.FileInfo(DBaddress)
        ' Creates the whole missing folder chain so that the SQLite file can be written.
        If System.IO.Directory.Exists(FileDetails.DirectoryName) = False Then
            System.IO.Directory.CreateDirectory(FileDetails.DirectoryName)
        End If
        FileDetails = Nothing
        Dim Connext As New Devart.Data.SQLite.SQLiteConnection()

        With Connext
            ' Opening with FailIfMissing=False creates an empty SQLite file, and the connection is
            ' closed and disposed at once. The call to FutureDatabaseFromAddress that follows sets
            ' up the tables and also adds the new database to the cache.
            .ConnectionString = "Data Source=" & DBaddress & ";FailIfMissing=False; License Key = " & GenericDatabase.DevartSQLiteLicenseKey()
            .Open()
            .Close()
            .Dispose()
        End With
        '...Initialise the database, in particular the required tables are filled
        Me.FutureDatabaseFromAddress(DBaddress)
    End Sub


    '----------------------------------------------------------------------------------------------------

    Public Sub CreateFtrxDatabase(ByRef DBaddress As String)
        '...If the DB specified by DBaddress already exists, take no action
        '...otherwise, MOVE A BLANK SKELETON .FTRX FILE TO THE SPECIFIED LOCATION.
        '...REMEMBER .FTRX FILES MUST BE USED ON LOCAL DRIVES NOT SHARED DRIVES.
        If IO.File.Exists(DBaddress) Then
            ' Same duplicate-file rule as CreateFtrsDatabase: an existing file raises an error.
            Err.Raise(vbObjectError + 7200, "Application.CreateDatabase", "There already exists a file called " & DBaddress)
        End If

        Dim FileDetails As New IO.FileInfo(DBaddress)
        Dim myDrive As New IO.DriveInfo(DBaddress)
        ' The network-drive check runs before any folder is created or file copied, so a refused
        ' address leaves nothing behind.
        If myDrive.DriveType = IO.DriveType.Network Then
            Throw New ApplicationException("Because of restrictions built in Microsoft SqlServerCe, .ftrx databases must be created and used on local drives, not network drives.")
        End If
        If System.IO.Directory.Exists(FileDetails.DirectoryName) = False Then
            System.IO.Directory.CreateDirectory(FileDetails.DirectoryName)
        End If
        FileDetails = Nothing

        ' Copies the skeleton file from the "FTR files" folder under the application base
        ' directory. File.Copy throws if the skeleton is missing or the target already exists.
        IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FTR files\SkeletonFtrxFile.ftrx"), DBaddress)
        '...Initialise the database in memory
        Me.FutureDatabaseFromAddress(DBaddress)
    End Sub

    Public Function GasCompositionFunction(ByRef SpecGravity As Double, Optional ByRef CO2_MoleFrac As Double = Nothing, Optional ByRef N2_MoleFrac As Double = Nothing, Optional ByRef H2S_ppm As Double = Nothing _
                                           , Optional ByRef Correlation As GasCompositionCorrelation = GasCompositionCorrelation.ft2004MeltarixOML123) As Double()
        ' Every correlation value, including unknown ones, currently routes to the same function.
        ' Omitted optional Double arguments arrive as 0.
        Select Case Correlation
            Case GasCompositionCorrelation.ft2004MeltarixOML123
                Return GasComp_2004MeltarixOML123(SpecGravity, CO2_MoleFrac, N2_MoleFrac, H2S_ppm)
            Case Else
                Return GasComp_2004MeltarixOML123(SpecGravity, CO2_MoleFrac, N2_MoleFrac, H2S_ppm)
        End Select
    End Function

    ''' <summary>
    ''' Returns a Double array with components in indices 1 to 7, while index 0 stays 0. For a
    ''' gravity of 0.7 with no impurities, the results are about 0.8784, 0.0415, 0.0327, 0.0222,
    ''' 0.0109, 0.0069 and 0.0074, which sum to 1.
    ''' </summary>
    Private Function GasComp_2004MeltarixOML123(ByRef SpecGravity As Double, Optional ByRef CO2_MoleFrac As Double = Nothing, Optional ByRef N2_MoleFrac As Double = Nothing, Optional ByRef H2S_ppm As Double = Nothing) As Double()
        Dim Comp_GasComp(7) As Double, Tot_HCpart As Double
        ' The input is given in parts per million, so 500 ppm becomes 0.0005 as a mole fraction.
        Dim H2S_MoleFrac As Double = H2S_ppm / 1000000
        Dim HC_SpecGrav As Double
        Dim Tot_HCfrac As Double = 1 - CO2_MoleFrac - N2_MoleFrac - H2S_MoleFrac
        ' The non-hydrocarbon share of the gravity is removed. The remainder is then divided by
        ' the hydrocarbon fraction to get a gravity for the hydrocarbons alone.
        Dim OSR_GasComp As Double = (CO2_MoleFrac * 44.01 / 28.97) + (N2_MoleFrac * 28.01 / 28.97) + (H2S_MoleFrac * 34.07 / 28.97)

        HC_SpecGrav = (SpecGravity - OSR_GasComp) / Tot_HCfrac
        ' Components are filled from index 5 down to 2. Each one subtracts those already set, is
        ' clamped at 0, and is capped so the running total never exceeds 1. Index 1 then takes
        ' whatever is left.
        Comp_GasComp(5) = 0.22572 * HC_SpecGrav - 0.13273
        If Comp_GasComp(5) < 0 Then Comp_GasComp(5) = 0
        If Comp_GasComp(5) > 1 Then Comp_GasComp(5) = 1
        Comp_GasComp(4) = 0.38531 * HC_SpecGrav - 0.22222 - Comp_GasComp(5)
        If Comp_GasComp(4) < 0 Then Comp_GasComp(4) = 0
        If (Comp_GasComp(4) + Comp_GasComp(5)) > 1 Then Comp_GasComp(4) = 1 - Comp_GasComp(5)
        Comp_GasComp(3) = 0.5605 * HC_SpecGrav - 0.3122 - Comp_GasComp(5) - Comp_GasComp(4)
        If Comp_GasComp(3) < 0 Then Comp_GasComp(3) = 0

        If (Comp_GasComp(3) + Comp_GasComp(4) + Comp_GasComp(5)) > 1 Then Comp_GasComp(3) = 1 - Comp_GasComp(5) - Comp_GasComp(4)
        Comp_GasComp(2) = -1.4425 * HC_SpecGrav * HC_SpecGrav + 2.6025 * HC_SpecGrav - 0.99328 - Comp_GasComp(5) - Comp_GasComp(4) - Comp_GasComp(3)
        If Comp_GasComp(2) < 0 Then Comp_GasComp(2) = 0

        If (Comp_GasComp(2) + Comp_GasComp(3) + Comp_GasComp(4) + Comp_GasComp(5)) > 1 Then Comp_GasComp(2) = 1 - Comp_GasComp(5) - Comp_GasComp(4) - Comp_GasComp(3)
        Comp_GasComp(1) = 1 - Comp_GasComp(2) - Comp_GasComp(3) - Comp_GasComp(4) - Comp_GasComp(5)
        ' Index 5 is split into 5, 6 and 7 with weights 0.432 + 0.274 + 0.294 = 1, so the total is
        ' unchanged. Index 5 must be overwritten last because 6 and 7 read its unsplit value.
        Comp_GasComp(7) = 0.294 * Comp_GasComp(5)
        Comp_GasComp(6) = 0.274 * Comp_GasComp(5)
        Comp_GasComp(5) = 0.432 * Comp_GasComp(5)
        ' Scaling by the hydrocarbon fraction makes the seven values sum to 1 minus the impurity
        ' fractions instead of 1.
        For i As Int32 = 1 To 7
            Comp_GasComp(i) = Comp_GasComp(i) * Tot_HCfrac
        Next
        Return Comp_GasComp
    End Function

    '----------------------------------------------------------------------------------------------------

#End Region

#Region "Permanent constants"

    ''' <summary>
    ''' Built once in the constructor as a read-only wrapper around a FluidSet whose values are all
    ''' False.
    ''' </summary>
    Private m_AllNegativeReadOnlyBooleanFluidSet As ReadOnlyWrapperForFluidSet(Of Boolean)
    Friend ReadOnly Property AllNegativeReadOnlyBooleanFluidSet As ReadOnlyWrapperForFluidSet(Of Boolean)
        Get
            Return m_AllNegativeReadOnlyBooleanFluidSet
        End Get
    End Property

    ''' <summary>
    ''' Filled once in the constructor with 0, 1, 2, 4, 5 and 6. The property hands out a read-only
    ''' view so callers cannot change the list.
    ''' </summary>
    Private m_FluidSetIndicesUsedForPowerConsumption As New List(Of Int32)
    Friend ReadOnly Property FluidSetIndicesUsedForPowerConsumption As ReadOnlyCollection(Of Int32)
        Get
            Return m_FluidSetIndicesUsedForPowerConsumption.AsReadOnly
        End Get
    End Property

#End Region

#Region "Instantiate"

    Private m_EntityExampleInstances As New List(Of Entity)
    Friend IdForCreatingNextVariable As Int64 = 0

    ''' <summary>
    ''' These public lists are also used as the lock objects in the FromAddress methods. Code that
    ''' edits them directly should lock the same list.
    ''' </summary>
    Public FutureDatabasesInUse As New List(Of FUTUREDatabase)
    Public GenericDatabasesInUse As New List(Of GenericDatabase)
    Public GalmeliaDatabasesInUse As New List(Of GalmeliaDatabase)

    Public WriteFullDebugInfo As Boolean = False
    Public DisableBatchWritingToAllDatabases As Boolean = False
    Public AllowOpeningOfPossiblyDamagedModels As Boolean = False
    Public OmitChecksWhenDeletingDbItems As Boolean = False
    Public AutoScaleDeclineChartsOnChangeOfWell As Boolean = True
    Public SwapDeclineCurvesWithScenarioChange As Boolean = True

    ''' <summary>
    ''' Creating the object is enough because the constructor stores itself in m_Instance. If an
    ''' instance already exists, the license and settings passed here are ignored.
    ''' </summary>
    Public Shared Function GetNewOrExistingInstance(license As String, Optional CoreSettingsToApply As FUTURESCoreSettings = Nothing) As FUTUREApplication
        If m_Instance Is Nothing Then
            Dim CreatingAnApp As New FUTUREApplication(license, CoreSettingsToApply)
        End If
        Return m_Instance
    End Function

    Private Sub New(license As String, Optional CoreSettingsToApply As FUTURESCoreSettings = Nothing)
        ' Non-Windows platforms are accepted only when running on Mono.
        If Not RuntimeInformation.IsOSPlatform(OSPlatform.Windows) AndAlso Type.GetType("Mono.Runtime") Is Nothing Then ' Mono stands in for Windows
            Throw New PlatformNotSupportedException("This DLL supports Windows only.")
        End If

        If m_Instance IsNot Nothing Then
            Throw New InvalidOperationException("Only one instance of FUTURESApplication is allowed.")
        End If

        ' The shared field is set before the rest of the setup, so any code reached during that
        ' setup that reads Instance sees this object.
        m_Instance = Me


        m_AllNegativeReadOnlyBooleanFluidSet = New ReadOnlyWrapperForFluidSet(Of Boolean)(New FluidSet(Of Boolean)(False))


        '...Get an instance of every Entity-derived class to assist with enumerations of Entities:
        For Each consideredType As Type In System.Reflection.Assembly.GetExecutingAssembly.GetTypes
            ' Every concrete type assignable to Entity gets one example created through its
            ' parameterless constructor. A type without one makes Activator.CreateInstance throw,
            ' which aborts construction.
            If GetType(Entity).IsAssignableFrom(consideredType) And Not consideredType.IsAbstract Then
                m_EntityExampleInstances.Add(CType(Activator.CreateInstance(consideredType), Entity))
            End If
        Next

        Dim indices As List(Of Int32) = m_FluidSetIndicesUsedForPowerConsumption
        With indices
            ' Index 3 is left out of this list.
            .Add(0) : .Add(1) : .Add(2) : .Add(4) : .Add(5) : .Add(6)
        End With

        ' Names the thread that constructs the application object.
        System.Threading.Thread.CurrentThread.Name = "FuturesMainThread"
        If CoreSettingsToApply IsNot Nothing Then
            '...From version V522. FUTURES allows new CoreSettings to be provided when an application is initiated
            '...and these become the CoreSettings even following logout/login/abort
            m_CoreSettings = CoreSettingsToApply
        Else
            m_CoreSettings = New FUTURES.Core.FUTURESCoreSettings
        End If

        ' CoreSettings must already be assigned here, because all three calls read it: the stored
        ' licence reference, the date formats, and SafeStart with the utility folder.
        UpdateLicenseLevel(license)
        InitializeFUTUREDateAndTimeFormats()
        DeleteOldDbForUndoChangesIfLastShutdownWasNormal()
    End Sub

    ''' <summary>
    ''' A blank license gives the Community level. Any other text must convert to a number, because
    ''' CDbl throws InvalidCastException otherwise.
    ''' </summary>
    Public Sub UpdateLicenseLevel(license As String, Optional DatabaseForId As FUTUREDatabase = Nothing)
        If String.IsNullOrWhiteSpace(license) Then
            m_LicenceLevelHeld = LicenceLevels.Community
        Else
            m_LicenceLevelHeld = GetLicenceLevelFromPIN(CDbl(license), DatabaseForId)
        End If
    End Sub

    ''' <summary>
    ''' First rejects an implausible stored reference value. It then derives a category from the PIN
    ''' and an ID for this machine or the given database, and maps that category to a level. A
    ''' category outside the listed cases leaves the enum at its default value.
    ''' </summary>
    Public Function GetLicenceLevelFromPIN(PIN As Double, Optional DatabaseForId As FUTUREDatabase = Nothing) As LicenceLevels
        Dim LicenseLevel As LicenceLevels = Nothing
        Dim StoredTChartPreferences As Double = CoreSettings.TChartPreferencesRef
        Dim DateFromTChart As Double = FutureUtilities.Encryption.DateFromTCetc(StoredTChartPreferences)

        Dim CorruptionDetected As Boolean
        ' The decoded value is treated as corrupt if it is negative, above 55000, or converts to a
        ' date more than two days after today.
        If DateFromTChart < 0 Then
            CorruptionDetected = True
        ElseIf DateFromTChart > 55000 Then
            CorruptionDetected = True
        ElseIf Date.FromOADate(FutureUtilities.Encryption.DateFromTCetc(StoredTChartPreferences)) > Date.FromOADate(Date.Today.ToOADate + 2) Then
            CorruptionDetected = True
        End If
        If CorruptionDetected Then
            Throw New FUTUREException($"Fatal error when accessing TChart, possibly following irregular changes to user settings. {"Please contact Support - tel 555-0100 or email support@vendor.example. "}")
        End If

        Dim PCID As Double, PcodeNumber As Int32
        ' Without a database, the ID comes from NameToID applied to the machine name. With one,
        ' the database's own ID is used, so the same PIN can give different levels on different
        ' machines or databases.
        If DatabaseForId Is Nothing Then
            PCID = NameToID(System.Environment.MachineName)
        Else
            PCID = DatabaseForId.DbOrServerId
        End If
        PcodeNumber = FutureUtilities.Encryption.CalculatedLicenseCategory(PCID, PIN)

        Dim ExpiryDateFromCodeNumber As Double
        ' Time-limited categories expire a number of quarter-years after the fixed base date. Code
        ' 80 expires 80 × 91.3125 = 7305 days after it as Enterprise, and code 180 uses 180 − 100
        ' = 80 quarters, the same expiry, as Professional. Codes 101 and 200 never expire.
        Select Case PcodeNumber
            Case 60 To 100
                ExpiryDateFromCodeNumber = #1/1/2007#.ToOADate + PcodeNumber * 365.25 / 4
                If Date.Today < Date.FromOADate(ExpiryDateFromCodeNumber) Then
                    LicenseLevel = LicenceLevels.Enterprise
                End If
            Case 101
                LicenseLevel = LicenceLevels.Enterprise
            Case 160 To 199
                ExpiryDateFromCodeNumber = #1/1/2007#.ToOADate + (PcodeNumber - 100) * 365.25 / 4
                If Date.Today < Date.FromOADate(ExpiryDateFromCodeNumber) Then
                    LicenseLevel = LicenceLevels.Professional
                End If
            Case 200
                LicenseLevel = LicenceLevels.Professional
        End Select
        ' The stored reference is replaced with a value computed from today's date on every call,
        ' whether or not a level was granted.
        CoreSettings.TChartPreferencesRef = -1364900# - 1.3 * Date.Today.ToOADate
        Return LicenseLevel
    End Function

    ''' <summary>
    ''' Walks each list from the end. Only SQL Server and Oracle databases are disposed; databases
    ''' of other types are simply dropped when each list is cleared.
    ''' </summary>
    Public Sub DisposeOfAllDatabasesInUse()
        '...Dispose of all databases currently in use - this used during a Clone operation since
        '...a cloned session can use several databases of the same name.
        For index As Integer = FutureDatabasesInUse.Count - 1 To 0 Step -1
            Dim DB As FUTUREDatabase = FutureDatabasesInUse(index)
            If DB.DatabaseType = DatabaseType.ftMicrosoftSQLServer Or DB.DatabaseType = DatabaseType.ftOracle Then
                DB.Dispose()
            End If
        Next
        FutureDatabasesInUse.Clear()
        For index As Integer = GenericDatabasesInUse.Count - 1 To 0 Step -1
            Dim DB As GenericDatabase = GenericDatabasesInUse(index)
            If DB.DatabaseType = DatabaseType.ftMicrosoftSQLServer Or DB.DatabaseType = DatabaseType.ftOracle Then
                DB.Dispose()
            End If
        Next
        GenericDatabasesInUse.Clear()
        For index As Integer = GalmeliaDatabasesInUse.Count - 1 To 0 Step -1
            Dim DB As GalmeliaDatabase = GalmeliaDatabasesInUse(index)
            If DB.DatabaseType = DatabaseType.ftMicrosoftSQLServer Or DB.DatabaseType = DatabaseType.ftOracle Then
                DB.Dispose()
            End If
        Next
        GalmeliaDatabasesInUse.Clear()
    End Sub


    ''' <summary>
    ''' Models are deleted before the databases are disposed, so any database work done during
    ''' Delete still finds its connection.
    ''' </summary>
    Public Sub ShutDown()
        '...Called when closing FUTURE - Saves applicable options and closes actively open files.
        '...The option to save changes before closing a file is taken prior to this procedure.
        For Each FUTUREModel As Model In Models.ToList ' Delete takes each model out of Models
            FUTUREModel.Delete()
        Next

        DisposeOfAllDatabasesInUse()
    End Sub

    ''' <summary>
    ''' True only when the SessionName environment variable is set and its first three characters,
    ''' upper-cased, are "ICA".
    ''' </summary>
    Friend Shared Function IsOnCitrix() As Boolean
        Dim Sn As String = System.Environment.GetEnvironmentVariable("SessionName")
        If Sn IsNot Nothing Then
            If Sn.ToUpper.Substring(0, 3) = "ICA" Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' The uninstall string is split at fixed positions: the first 12 characters are used as the
    ''' program and everything after the 13th as its arguments. The message is raised before the
    ''' process is started.
    ''' </summary>
    Friend Sub PromptForUninstallAtEndOfCitrixSession()
        Dim UninstallProgram As String = GetUninstallString(GetPublicKeyToken)
        If UninstallProgram.Length > 0 Then
            Dim FileName As String = UninstallProgram.Substring(0, 12)
            Dim Arguments As String = UninstallProgram.Substring(13)
            RaiseMessage("You have run FUTURES in a Citrix environment. To prevent Citrix from being cluttered by individual FUTURES installation files, you will be requested to 'OK' the removal of your individual FUTURES installation files. " & "This will not cause the loss of any data and you will still be able to re-run FUTURES in Citrix whenever you need to. " & System.Environment.NewLine & System.Environment.NewLine & "Please 'OK' the 'FUTURE maintenance - Remove' dialog that will now be shown.")
            System.Diagnostics.Process.Start(FileName, Arguments)
        End If
    End Sub

    Public Shared Function GetPublicKeyToken() As String
        Return String.Empty
    End Function

    Public Shared Function GetUninstallString(ByVal PublicKeyToken As String) As String
        Dim UninstallString As String = Nothing
        Dim Name As String, DisplayName As String, PublicKeyTokenSought As String = "PublicKeyToken=" & PublicKeyToken
        ' Looks only under the current user's Uninstall key. If that key is absent, an empty
        ' string is returned.
        Dim uKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Uninstall")
        If uKey Is Nothing Then
            Return String.Empty
        End If

        '...Get the sub keys...
        Dim UninstallSubKeyList As String() = uKey.GetSubKeyNames
        Dim UninstallationKeyFound As Boolean = False
        ' The product name comes from the executing assembly's AssemblyProduct attribute. A match
        ' needs both that display name and the token appearing in the uninstall string.
        Dim ProductName As String = System.Reflection.CustomAttributeExtensions.GetCustomAttribute(Of System.Reflection.AssemblyProductAttribute)(System.Reflection.Assembly.GetExecutingAssembly).Product

        '...Iterate through each one of the subkeys...
        For Each subKeyName In UninstallSubKeyList
            Dim objSubKey As Microsoft.Win32.RegistryKey = uKey.OpenSubKey(subKeyName)
            UninstallString = Convert.ToString(objSubKey.GetValue("UninstallString"))
            DisplayName = Convert.ToString(objSubKey.GetValue("DisplayName"))
            ' Each subkey is closed straight after its two values are read, before the match test.
            objSubKey.Close()
            If UninstallString.Contains(PublicKeyToken) AndAlso DisplayName = ProductName Then
                UninstallationKeyFound = True
                Exit For
            End If
        Next

        uKey.Close()

        ' UninstallString holds the last subkey read, so it is returned only when that subkey
        ' actually matched.
        If UninstallationKeyFound Then
            Return UninstallString
        End If
        '...Reaches here only if FUTURES is not installed, so we do not need to delete anything.
        Return String.Empty
    End Function


#End Region

#Region "Establish FUTURE default date formats, global variables and local variables"

    Private m_IsSystemDateFormatUsed As Boolean = True
    Public ReadOnly Property IsSystemDateFormatUsed As Boolean
        Get
            Return m_IsSystemDateFormatUsed
        End Get
    End Property

    ''' <summary>
    ''' Uses the user's own formats when MyDateFormat is set, otherwise the current culture's short
    ''' patterns. It then always stores a four-digit-year date format and a combined date-and-time
    ''' format.
    ''' </summary>
    Public Sub InitializeFUTUREDateAndTimeFormats()
        Dim LocalDateFormat As String, LocalTimeFormat As String
        If String.IsNullOrWhiteSpace(CoreSettings.MyDateFormat) Then
            Dim DateSettings As System.Globalization.DateTimeFormatInfo = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat
            LocalDateFormat = DateSettings.ShortDatePattern
            LocalTimeFormat = DateSettings.ShortTimePattern
            m_IsSystemDateFormatUsed = True
        Else
            LocalDateFormat = CoreSettings.MyDateFormat
            LocalTimeFormat = CoreSettings.MyTimeFormat
            m_IsSystemDateFormatUsed = False
        End If
        ' A two-digit year pattern is widened, so "dd/MM/yy" becomes "dd/MM/yyyy". A pattern with
        ' no "yy" is left as it is.
        If Not LocalDateFormat.Contains("yyyy") Then
            LocalDateFormat = LocalDateFormat.Replace("yy", "yyyy")
        End If
        m_StoredDateFormat = LocalDateFormat
        m_StoredTimeFormat = LocalTimeFormat
        m_StoredDateAndTimeFormat = LocalDateFormat & " " & LocalTimeFormat
    End Sub

    Private m_StoredDateAndTimeFormat As String = String.Empty
    Public ReadOnly Property StoredDateAndTimeFormat As String
        Get
            Return m_StoredDateAndTimeFormat
        End Get
    End Property

    Private m_StoredDateFormat As String = String.Empty
    Public ReadOnly Property StoredDateFormat As String
        Get
            Return m_StoredDateFormat
        End Get
    End Property

    Private m_StoredTimeFormat As String = String.Empty
    Public ReadOnly Property StoredTimeFormat As String
        Get
            Return m_StoredTimeFormat
        End Get
    End Property

    Public Enum OverwriteOrCreateCopyStates
        Unspecified
        Overwrite
        CreateCopy
    End Enum
    Public Property OverwriteOrCreateCopyStatus As OverwriteOrCreateCopyStates = OverwriteOrCreateCopyStates.Unspecified

#End Region

#Region "Cut, Copy and Paste"

    Private m_CutCopyStatus As FUTURES.Core.CutCopyStates

    ''' <summary>
    ''' Setting the state to ftNothing also empties EntitiesInClipboard, so clearing the status is
    ''' enough to drop what was cut or copied.
    ''' </summary>
    Public Property CutCopyStatus() As CutCopyStates
        Get
            Return m_CutCopyStatus
        End Get
        Set(value As CutCopyStates)
            m_CutCopyStatus = value
            If value = CutCopyStates.ftNothing Then
                EntitiesInClipboard.Clear()
            End If
        End Set
    End Property

    Public EntitiesInClipboard As New List(Of EntityInModel)
    Public ExplorerItemsCopied As New List(Of DatabaseItem)
    ''' <summary>
    ''' Holds the IDs already handled during the current paste, so the same item is not processed
    ''' twice.
    ''' </summary>
    Public IDsOfItemsAlreadyProcessedInThisPaste As New HashSet(Of String)
    Public NodesMissingStepParentAfterPaste As New List(Of Node.StepParentMissingDuringPaste)
    Public PlannedChangesMissingNewParentOrStepAfterPaste As New List(Of PlannedChangeProperties.NewParentOrStepParentMissingDuringPaste)

#End Region

End Class
