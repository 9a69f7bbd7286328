''' <summary>
''' Each model has an instance of this class to hold runviews of the model.
''' Provides tools to follow the model when it is used in more than one retalated runs.
''' Can access database attributes but is not stored in a database.
''' </summary>
''' <remarks>
''' Provides capabilities for a run (runview?) to follow the model when the model is used in more than one run, replacing the 'derivatives' functionality.
''' Run enables us to have several 'runviews' attached to the same model so someone can see and edit different runrelated model in parallel.
''' </remarks>
Public MustInherit Class Run

	''' <summary>
	''' The thread instance which is currently doing a bacth write of SQL commands for DatabaseItem.
	''' </summary>
	''' <remarks>
	''' A BatchAdoCommandSubmitter instance can be used by several threads in succession but only by one thread
	''' at a time. Furthermore, only the user interface thread and the runthread should be using it. The
	''' latter should start up BatchWrite objects with a Sub (i.e., a subroutine), not a Function, which will
	''' reset this variable to Nothing when the routine is complete. This routine should Join any thread passed
	''' to it if it is not Nothing, as well. This gives the UI thread precedence and should help prevent a deadlock.
	''' </remarks>
	Private m_ThreadInUseForBatchAdoCommandSubmission As Threading.Thread
	''' <summary>
	''' Globally unique identifier for this instance of this class.
	''' </summary>
	''' <remarks>
	''' Use this as a primary key.
	''' </remarks>
	Private m_ID As String

	''' <summary>
	''' This cache is filled lazily by DatabaseRunOpenedFrom and by the background refresh in
	''' GetDatabaseRunOpenedFrom.
	''' </summary>
	Friend m_DatabaseRunOpenedFrom As DatabaseRun 'set in database when saved to database
	''' <summary>
	''' This flag lets a queued background refresh exit when another refresh is already running.
	''' </summary>
	Private m_IsGettingDatabaseRunOpenedFrom As Boolean = False

	''' <summary>
	''' Property to hold archives ID in which this run was stored
	''' </summary>
	''' <remarks>
	''' Will be id of run in different database
	''' </remarks>
	Private m_DatabaseRunOpenedFromID As String

	''' <remarks>Readers and users see this string. 
	''' No two runviews in the same model can have the same name, because users identify runviews by name</remarks>
	Protected m_ShortName As String

	''' <summary>
	''' Description for archived run
	''' </summary>
	''' <remarks>For display and searching in archives window</remarks>
	Private m_Description As String = String.Empty

	'Runs that are open at the same time must be sessions that end at same time 
	Private m_SessionRunID As String = ""
	''' <summary>
	''' Date that run was done
    ''' </summary>
    Private m_DateOfLastComputation As Date

	Private m_LastAuthor As String

	''' <summary>
	''' Home folder of the runview
	''' </summary>
	''' <remarks>
	''' Used for runview tree structure and archives
	''' </remarks>
	Protected m_FolderID As String = ""

    Protected m_RunType As DatabaseRun.RunTypes

    ''' <summary>
    ''' Source of archived run.
    ''' </summary>
    ''' <remarks>
    ''' Can be filename on disk or any other source, for instance, server location.
    ''' </remarks>
    Public Source As String

	''' <summary>
	''' Time it took to write to database measured in ticks
	''' </summary>
	Protected m_TimeSpentOnWritingToDatabase As TimeSpan
	''' <summary>
	''' Fired to notify of the progress of the calculations.
	''' </summary>
	Public Event ReportTimeStepStarted(ByVal sender As Object, ByVal e As FUTURESEventArgs)

	Public Event CalculationCaseStarted(ByVal sender As Object, ByVal e As FUTURESEventArgs)


	Public UserEdits As New List(Of UserEdit)

	Protected m_IsClosing As Boolean = False
	Protected m_IsDeleted As Boolean = False

	''' <summary>
	''' True if the run was opened as read only
	''' </summary>
	Public OpenedReadOnly As Boolean = False


	''' <summary>
	''' Gets or sets AdjTableLinearInterpolationInLiquid
	''' </summary>
	'''<remarks>Is used in engine to interpolate between liquid rate/GOR values when looking up generic rates in generic profiles.
	''' It is true in all new GAP files.
	''' In FUTURE pre v.5 it was false.
	''' This value defaults false for runs that are not GAP documents and not .ftr files, because when PVT table is chosen on a run other than a
	''' (new version) GAP file, or loaded from a (new version) .ftr file, this property will default true.
	''' The default value for a PVT table newly added to a run and 
	''' not constructed from a spreadsheet is True.
	''' Furthermore, the value must be set If a PVTTable is constructed from a spreadsheet. for pre-v.5 tables constructed from spreadsheets, 
	''' it should be True for new ones and files opened since v.5 at least.
	''' Pre-v.5 runs, however, should go False since the behvaiour is new with v.5.  
	''' The default should be True if a Run Is Not a GAP file And it isn't a 
	''' FUTURE run prior to f.5. 
	''' FUTURE outputs the property before v.5. 
	''' If the property isn't in the database, the run can't be of v.5 or later.
	''' </remarks>
	Public Overridable Property AdjTableLinearInterpolationInLiquid() As Boolean
		Get
			Return m_AdjTableLinearInterpolationInLiquid
		End Get
		Set(ByVal Value As Boolean)
			m_AdjTableLinearInterpolationInLiquid = Value
		End Set
	End Property
	''' <summary>
	''' Stays False unless a derived run type or a setter changes it.
	''' </summary>
	Protected m_AdjTableLinearInterpolationInLiquid As Boolean = False
#Region "Core Implimentation"


	''' <summary>
	''' If true, production model rates are always used to determine primary well control. Otherwise, 
	''' the role of the simulator is used in well control determinations.
	''' </summary>
	Public PrimaryWellControlIsAlwaysProdModelRates As Boolean = False


#End Region

#Region "persistance for Database"

	''' <summary>
	''' Assigns a new random GUID as the unique Run ID
	''' </summary>
	''' <remarks>
	''' This ID is used as a primary key to identify these objects in the FutureStore.
	''' </remarks>
	Public Overridable Sub SetNewID()
		' A fresh GUID string is assigned on every call, so an existing ID is always replaced.
		Me.ID = System.Guid.NewGuid.ToString
	End Sub


	''' <summary>
	''' Unique and large number GUID identifying the given RunView
	''' </summary>
	Public Property ID() As String
		Get
			Return m_ID
		End Get
		Set(ByVal value As String)
			' Surrounding blanks never reach m_ID. VB compares Nothing and "" as equal, so a blank
			' value given while m_ID is still Nothing neither raises nor changes anything. Once an
			' ID is set, a blank value raises error 7000.
			value = Trim(value)
			If value <> m_ID Then
				If value = "" Then Err.Raise(7000, " Run.ID", "ID cannot be empty.")
				m_ID = value
			End If
		End Set
	End Property


	''' <summary>
	''' Returns type of the model.
	''' </summary>
	Public MustOverride ReadOnly Property RunType() As DatabaseRun.RunTypes
	''' <summary>
	''' Returns type of the model as a string.
	''' </summary>
	Public MustOverride ReadOnly Property RunTypeAsString() As String

	''' <summary>
	''' Accesses data base variables to get Date Created
	''' </summary>
	Public MustOverride ReadOnly Property DateCreated() As Date

	''' <summary>
	''' Accesses data base variables to get Run Name
	''' </summary>
	Public MustOverride ReadOnly Property Name_ReadOnly() As String


	''' <summary>
	''' Accesses data base variables to get start time for oil/gas properties
	''' </summary>
	Public MustOverride ReadOnly Property StartDate() As Date

	''' <summary>
	''' Accesses data base variables to get end time for oil/gas properties
	''' </summary>
	Public MustOverride ReadOnly Property EndDate() As Date
	''' <summary>
	''' Accesses data base variables to get db linked to runview without getting a reference to it.
	''' </summary>
	''' <remarks>
	''' Extended by derived run types. Database should be call here since DatabaseRun should NOT be called
	''' at this level to maintain polymorphism.
	''' </remarks>
	Public MustOverride ReadOnly Property Database() As FUTUREDatabase

	''' <summary>
	''' Accesses data base variables to get run permission rule
	''' </summary>
	Public MustOverride ReadOnly Property ReadPermissionRule() As DatabaseItem.RunPermissionRules


	''' <summary>
	''' Accesses data base variables to get run permission rule
	''' </summary>
	Public MustOverride ReadOnly Property WritePermissionRule() As DatabaseItem.RunPermissionRules


	''' <summary>
	''' Accesses data base variables to get run read permission List
	''' </summary>
	Public MustOverride ReadOnly Property UsersWithReadPermission() As System.Collections.Specialized.StringCollection

	''' <summary>
	''' Accesses data base variables to get run write permission List
	''' </summary>
	Public MustOverride ReadOnly Property UsersWithWritePermission() As System.Collections.Specialized.StringCollection

	''' <summary>
	''' Returns True if user wishes to see well tests in decline charts
	''' </summary>
	Public MustOverride ReadOnly Property ShowWellTestsInDeclineCharts() As Boolean

	''' <summary>
	''' Returns True if user wishes to disable interactive declines 'with decline points displayed by default' in charts.
	''' </summary>
	Public MustOverride ReadOnly Property DisableInteractiveDecline_b() As Boolean

	''' <summary>
	''' Returns the units for this run
	''' </summary>
	Public MustOverride ReadOnly Property Units() As String

	''' <summary>
	''' Returns value specifying if rate in prod/calendar days
	''' </summary>
	Public MustOverride ReadOnly Property UseProdPerCalDayInDeclineChart() As Boolean
	''' <summary>
	''' Returns if the user wishes to use sharp changes in wells' stops/starts.
	''' </summary>
	Public MustOverride ReadOnly Property UseExactDatesForNewWellsEtc() As Boolean

	''' <summary>
	''' User-specified currency
	''' </summary>
	Public MustOverride ReadOnly Property CurrencyString() As String

	''' <summary>
	''' Returns True if run keeps track of composition
	''' </summary>
	Public MustOverride ReadOnly Property TrackOilAndGasComposition() As Boolean


	''' <summary>
	''' CashFlows present in run
	''' </summary>
	Public MustOverride ReadOnly Property CashFlows() As List(Of String)

	''' <summary>
	''' Currencies present in run
	''' </summary>
	Public MustOverride ReadOnly Property Currencies() As List(Of String)

	''' <summary>
	''' Used in GUI to get the database the run was opened from
	''' </summary>
	Public Overridable Property DatabaseRunOpenedFromID() As String
		Get
			Return m_DatabaseRunOpenedFromID
		End Get
		Set(ByVal Value As String)
			' The ID is trimmed so that the lookup in DatabaseRunFromId does not see padded
			' values.
			m_DatabaseRunOpenedFromID = Trim$(Value)
		End Set
	End Property


	''' <summary>
	''' Can be used to return DatabaseRun where this run was saved. 
	''' It is retrieved by runview id (GUID) so an error of retrieving multiple runviews share port id is impossible.
	''' </summary>
	''' <remarks>
	''' Cannot be used in as blocking propertpy in main application because GUI can freeze due to long time required to access database.
	''' </remarks>
	''' <summary>The run's database entry, as DatabaseRunOpenedFrom gives it; Run(False) reads it.</summary>
	Default Public ReadOnly Property RunOpenedFrom(RefreshOnlyInBackground As Boolean) As DatabaseRun
		Get
			Return DatabaseRunOpenedFrom(RefreshOnlyInBackground)
		End Get
	End Property
	Public ReadOnly Property DatabaseRunOpenedFrom(Optional RefreshOnlyInBackground As Boolean = False) As DatabaseRun
		Get
			' With no database there is nothing to look up, so no cached value is returned either.
			If Database Is Nothing Then
				Return Nothing
			End If

			Dim DatabaseRunOpenedFromNeedsRefresh = False
			If (m_DatabaseRunOpenedFrom IsNot Nothing) AndAlso (m_DatabaseRunOpenedFrom.IsNeedingRefresh) Then DatabaseRunOpenedFromNeedsRefresh = True


			' When nothing is cached, the lookup blocks even if RefreshOnlyInBackground is True.
			' Only a stale cached value can be refreshed in the background.
			If (m_DatabaseRunOpenedFrom Is Nothing) Or (DatabaseRunOpenedFromNeedsRefresh And Not RefreshOnlyInBackground) Then
				m_DatabaseRunOpenedFrom = Database.DatabaseRunFromId(DatabaseRunOpenedFromID)
				Return m_DatabaseRunOpenedFrom
			ElseIf (DatabaseRunOpenedFromNeedsRefresh And RefreshOnlyInBackground) Then
				' The caller gets the stale cached run at once. The queued work item replaces
				' m_DatabaseRunOpenedFrom later.
				Dim CurrentDatabaseRun As DatabaseRun = m_DatabaseRunOpenedFrom
				' refresh in background to avoid freeze
				Threading.ThreadPool.QueueUserWorkItem(AddressOf GetDatabaseRunOpenedFrom)
				Return CurrentDatabaseRun
			Else
				Return m_DatabaseRunOpenedFrom
			End If

			' still this is a blicking property
		End Get
	End Property

	Private Sub GetDatabaseRunOpenedFrom()
		' If a refresh is already in progress, this call does nothing and leaves the cache to
		' that refresh.
		If m_IsGettingDatabaseRunOpenedFrom Then Exit Sub
		m_IsGettingDatabaseRunOpenedFrom = True
		Try
			If Database Is Nothing Then
				m_DatabaseRunOpenedFrom = Nothing
			Else
				m_DatabaseRunOpenedFrom = Database.DatabaseRunFromId(DatabaseRunOpenedFromID)
			End If
		Catch ex As Exception
			' Errors are reported rather than thrown, because this runs on a thread-pool thread
			' with no caller to catch them. The Finally block clears the flag, so later refreshes
			' can still run.
			Utilities.ErrorsFromCoreApp(False, ex, "", Nothing)
		Finally
			m_IsGettingDatabaseRunOpenedFrom = False
		End Try
	End Sub


	''' <summary>
	''' SessionRun ID is generated randomly, creating a unique value prior to writing the runview to the database.
	''' This value is used to communicate between the runview and the database.
	''' </summary>
	''' <remarks>
	''' When a runview is opened after writing it to the database, its GUID ID and associated SessionRun ID
	''' are both listed in the database. Thus, when two of the same runviews are opened, its easy to look at
	''' the SessionRun ID to ensure only one is being altered.  
	''' Important to note that when a runview is written any other runviews which share the same SessionRun ID
	''' will cause an error. These runviews must be checked and perhaps closed before the writing process begins.
	''' Its recommended that runviews with two identical SessionRun IDs not be opened at the same time.
	''' </remarks>
	Public Property SessionRunID() As String
		Get
			Return m_SessionRunID
		End Get
		Set(ByVal Value As String)
			' The first assignment, made in the constructor while m_SessionRunID is still "",
			' never touches the database. Later changes move every Runs row from the old session
			' ID to the new one.
			If m_SessionRunID <> "" Then
				If Database IsNot Nothing Then
					If Database.Address <> "" Then
						' Single quotes in both IDs are doubled so that each value stays inside
						' its quoted SQL literal.
						Dim s As String = "UPDATE Runs SET SessionID = '" & Replace(Value, "'", "''") & "' WHERE SessionID = '" & Replace(m_SessionRunID, "'", "''") & "'"
						Database.Execute(s, True)
					End If
				End If
			End If
			m_SessionRunID = Value
		End Set
	End Property
	Public ReadOnly Property IsClosing() As Boolean
		Get
			Return m_IsClosing
		End Get
	End Property

	Public ReadOnly Property IsDeleted() As Boolean
		Get
			Return m_IsDeleted
		End Get
	End Property


	''' <summary>
	''' Home folder of runview
	''' </summary>
	Public Overridable ReadOnly Property FolderID() As String
		Get
			Return m_FolderID
		End Get
	End Property

	Public WriteOnly Property Folder() As DatabaseFolder
		Set(ByVal Value As DatabaseFolder)
			If Value IsNot Nothing Then
				' Without write permission this throws and FolderID keeps its previous value.
				If Value.WritePermission = False Then
					Throw New FUTUREException(String.Format("You do not have write permission for the folder '{0}'.", Value.LongName))
            Else
                m_FolderID = Value.ID
            End If
        Else
            ' Passing Nothing sets the folder ID to "1" rather than clearing it.
            m_FolderID = "1"
        End If

    End Set
    End Property

	''' <summary>
	''' Author of the last change to the run
	''' </summary>
	Public Property LastAuthor() As String
		Get
			Return m_LastAuthor
		End Get
		Set(ByVal Value As String)
			m_LastAuthor = Value
		End Set
	End Property

	''' <summary>
	''' Date that last computation ran
	''' </summary>
	Public Property DateOfLastComputation() As Date
		Get
			Return m_DateOfLastComputation
		End Get
		Set(ByVal Value As Date)
			m_DateOfLastComputation = Value
		End Set
	End Property


	Public Property Description() As String
		Get
			Return m_Description
		End Get
		Set(Value As String)
			' Single quotes in the description are stored as double-quote characters. Reading a
			' record back goes through this setter as well.
			If Not Value Is Nothing Then Value = Value.Replace("'", Chr(34))
			m_Description = Value
		End Set
	End Property

	Public Overridable Sub Delete()
		' Repeated calls do nothing. A deleted run always also reports IsClosing.
		If m_IsDeleted Then Exit Sub
		m_IsClosing = True
		m_IsDeleted = True
	End Sub

	Public Overridable Sub RaiseEventReportTimeStepStarted(ByVal CalcProgressEventArgs As FUTURESEventArgs)
		RaiseEvent ReportTimeStepStarted(Me, CalcProgressEventArgs)
	End Sub

	''' <summary>
	''' Make sure we have good tracking stored in case duplicate runs are opened in future
	''' </summary>
	Public Sub New()
		' The ID is set before the session ID. Because m_SessionRunID is still "", the overridable
		' Database property is not queried during construction.
		SetNewID()
		SessionRunID = System.Guid.NewGuid().ToString
	End Sub

	Public ReadOnly Property LongName() As String
		Get
			' Database must be set here, because there is no check for Nothing. Folder "A\B" with
			' run "X" gives "A\B\X". An unknown folder gives just "X".
			Dim db As DatabaseFolder = Database.DatabaseFolderFromId(FolderID)
			If db IsNot Nothing Then Return db.LongName & "\" & Name_ReadOnly
			Return Name_ReadOnly
		End Get
	End Property

	Public ReadOnly Property FolderPath() As String
		Get
			Dim db As DatabaseFolder = Database.DatabaseFolderFromId(FolderID)
			' Returns "" when the folder ID matches no folder in the database.
			If db IsNot Nothing Then Return db.LongName 'give long name not short name

			Return String.Empty
		End Get
	End Property


	''' <summary>
	''' Writes the values of the instance’s variables as record of database
	''' </summary>
	''' <param name="ID">The unique id of the run</param>
	''' <param name="RunNameToBeUsedInDB">used when writing a run copy to the database</param>
	''' <param name="FolderIDtoUse">The ID of the folder where the run is to be stored. Used when an AutoCopy is to be written to the database</param>
	''' <param name="xINSERTstr">Used internally when a ConsolidateDADocument has datasets in different databases and batch writing are used</param>
	''' <remarks>Provides information about a run, used by filestore programme</remarks>
	Friend Overridable Sub WritePropertiesToDatabase(ByVal ID As String, Optional ByVal RunNameToBeUsedInDB As String = "", Optional ByVal FolderIDtoUse As String = "", Optional ByVal xINSERTstr As SqlInsertion = Nothing)
		'See also WriteInfoProperties comments on usage of RunNameToBeUsedInDB and FolderIDtoUse.

		If xINSERTstr Is Nothing Then xINSERTstr = New SqlInsertion(Database)

		' use value from corrected property, assigning a value to the name doesn't change value of corresponding file name
		' changes name in memory and db when write model to database
		If RunNameToBeUsedInDB = "" Then RunNameToBeUsedInDB = Name_ReadOnly

		' use value from corrected property, assigning a value to the folder property can change value of folder id, while initializing model from database
		' changes folder when write copy to database and when write model to database
		If FolderIDtoUse = "" Then FolderIDtoUse = FolderID


		With xINSERTstr
			.TableName = "Runs" 'xTable
			.AddField("Run", Me.ID, FutureDataType.ftString)
			.AddField("RunName", RunNameToBeUsedInDB, FutureDataType.ftString)
			.AddField("FolderID", FolderIDtoUse, FutureDataType.ftdouble)
			Dim xLongName As String
			' LongName is added only when the folder is found. Otherwise the column gets no value
			' from this insertion.
			Dim DF As DatabaseFolder = Database.DatabaseFolderFromId(FolderIDtoUse)
			If Not DF Is Nothing Then
				xLongName = DF.LongName & "\" & RunNameToBeUsedInDB
				' long name is created on the fly when database is opened, and edited only when we change folder hierarchy of database, see comments in DatabaseFolder.LongName
				.AddField("LongName", xLongName, FutureDataType.ftString)
			End If
			.AddField("Description", Description, FutureDataType.ftMemo)
			.AddField("DBformat", FUTUREDatabase.DBformat, FutureDataType.ftInteger)
			.AddField("StartDate", StartDate, FutureDataType.ftDate)
			.AddField("EndDate", EndDate, FutureDataType.ftDate)
			.AddField("RunUnits", Units, FutureDataType.ftString)
			.AddField("CurrencyString", CurrencyString, FutureDataType.ftString)
			.AddField("CurrentCopy_DateCreated", DateCreated, FutureDataType.ftDate)
			.AddField("DateOfComputation", DateOfLastComputation, FutureDataType.ftDate)
			' Both completion dates are written as 1/1/1900 rather than left null.
			.AddField("DatePropsWriteComplete", #1/1/1900#, FutureDataType.ftDate)
			.AddField("DateProfilesWriteComplete", #1/1/1900#, FutureDataType.ftDate)
			' should read frow older runs without date, reader cannot read null
			.AddField("Author", FUTUREApplication.Instance.UserName, FutureDataType.ftString)
			.AddField("FutureVersion", FUTUREApplication.Instance.VersionString, FutureDataType.ftString)
			.AddField("RunType", RunTypeAsString, FutureDataType.ftString)

            .AddField("Source", Source, FutureDataType.ftString)
            ' Any rule other than List or Private is stored as "Public".
            Select Case Me.WritePermissionRule
				Case DatabaseItem.RunPermissionRules.ftList
					.AddField("WritePermissionRule", "List", FutureDataType.ftString)
				Case DatabaseItem.RunPermissionRules.ftPrivate
					.AddField("WritePermissionRule", "Private", FutureDataType.ftString)
				Case Else
					.AddField("WritePermissionRule", "Public", FutureDataType.ftString)
			End Select
			' The read rule uses the same mapping as the write rule, with anything else stored as
			' "Public".
			Select Case Me.ReadPermissionRule
				Case DatabaseItem.RunPermissionRules.ftList
					.AddField("ReadPermissionRule", "List", FutureDataType.ftString)
				Case DatabaseItem.RunPermissionRules.ftPrivate
					.AddField("ReadPermissionRule", "Private", FutureDataType.ftString)
				Case Else
					.AddField("ReadPermissionRule", "Public", FutureDataType.ftString)
			End Select

			.AddField("SessionID", Me.SessionRunID, FutureDataType.ftString)

			' This writes the row to the run's own database before the copy below.
			.SubmitSingleRecordImmediately()

		End With

		Try
			' The same field set is submitted again to the undo-changes database. Any exception
			' there is caught and ignored, so the row already written above stands.
			xINSERTstr.Database = FUTUREApplication.Instance.DBForUndoChanges
			xINSERTstr.SubmitSingleRecordImmediately()
		Catch ex As Exception

		End Try

	End Sub

	Friend Overridable Sub ReadPropertiesFromRecordSet(ByVal RS As FutureRecordSet)
		' Null Source and Description columns become "".
		Me.Source = Utilities.RemoveDBNullsFromString(RS.Fields("Source").Value, "")
		Description = Utilities.RemoveDBNullsFromString(RS.Fields("Description").Value, "")
		' A null computation date reads back as 1/1/1900, the same value the writer uses for its
		' placeholder dates.
		Me.DateOfLastComputation = Utilities.RemoveDBNullsFromDate(RS.Fields("DateOfComputation").Value, #1/1/1900#)
	End Sub


#End Region


End Class
