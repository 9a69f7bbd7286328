' Defines table and column schemas in memory and brings a database's physical structure into line
' with them, with SQL written separately for SQL Server, SQL Server Compact, VistaDB, Oracle,
' SQLite and a fallback dialect. A DatabaseTableSpecification adds itself to its parent's
' TableSpecifications, and each ColumnSpecification adds itself to its table's Columns when
' constructed, so columns keep their definition order. UpdateDatabase checks whether the table
' exists; if it does not, CreateInDatabase builds it in one statement, and if it does, existing
' columns are matched by name, renamed from an old name, or added. Column DDL, Oracle sequences
' and triggers, and indexes are created per column, and an Execute result of -999 sets the
' parent's ProblemsEncounteredInUpdatingFormat flag. The file also adds a completion-time property
' to JobQueueEntryStatus and declares the RecentFolderTypes enum.
Option Strict On

Imports System.Collections.Specialized
Imports FutureUtilities

Partial Public Class FUTUREDatabase
	Inherits GenericWriteableDatabase

#Region "Queueing a Job"

	Partial Public Structure JobQueueEntryStatus
		''' <summary>
		''' Nullable, so an entry can carry no completion time at all.
		''' </summary>
		Public Property CompletedUTCTime As DateTime?
	End Structure

#End Region

#Region "Utility classes for paths"

	''' <summary>
	''' Members take implicit values counting up from 0 in declaration order, so inserting or
	''' reordering members changes the numeric value of every later member.
	''' </summary>
	Public Enum RecentFolderTypes
		OpenRun
		SaveRun
		OpenSpectre
		OpenPlot
		SaveSpectre
		ExportForVOLTS
		ExportToExcel
		OpenTemplate
		SaveTemplate
		ExportForPHDWin
		LoadHistoricalSpectre
		SavePipeline
		OpenPipeline
		SaveImage
		OpenImage
		SaveAutoImport
		OpenAutoImport
	End Enum

#End Region

#Region "Managing database tables"

	''' <summary>
	''' Holds the definition of one table, its link to the parent database, and what UpdateDatabase
	''' found about the table's existing state. The existence state starts as Unknown and is set
	''' only by UpdateDatabase, and CreateInDatabase refuses to run until it is NotInDatabase.
	''' </summary>
	Public Class DatabaseTableSpecification

		Friend Enum TableExistenceStates
			Unknown				' existence not yet checked
			NotInDatabase		' table not yet created in database
			ExistsInDatabase	' table exists in database
		End Enum

		Private m_ParentDatabase As FUTUREDatabase
		Private m_Name As String
		Private m_Columns As New Generic.List(Of ColumnSpecification)
		Private m_TableExistenceState As TableExistenceStates = TableExistenceStates.Unknown
		''' <summary>
		''' Kept in step with m_UpperCaseNamesOfExistingColumnsInDatabase: both are filled in the
		''' same order, so an index found in the upper-case list addresses the same column here.
		''' </summary>
		Private m_NamesOfExistingColumnsInDatabase As New StringCollection
		''' <summary>
		''' Set by ColumnSpecification.IndexRequirements when a column is made the clustered one,
		''' which allows at most one per table. On Oracle, a non-Nothing value makes
		''' CreateInDatabase build an index-organized table.
		''' </summary>
		Private m_ClusteredIndexColumn As ColumnSpecification

		''' <summary>
		''' Set to True by the ColumnSpecification constructor when a binary large object column is
		''' added; nothing in this file clears it.
		''' </summary>
		Friend ContainsBLOB As Boolean = False
		Private m_NewlyCreated As Boolean ' has this table been newly created as a result of a call to UpdateDatabase ()?

		Friend ReadOnly Property NewlyCreated() As Boolean
			Get
				NewlyCreated = m_NewlyCreated
			End Get
		End Property

		''' <summary>
		''' Used for both INITIAL and NEXT in the STORAGE clause that Oracle tables get.
		''' </summary>
		Public OracleSizeSpecification As String = "4K"

		Private m_UpperCaseNamesOfExistingColumnsInDatabase As New StringCollection
		Public ReadOnly Property UpperCaseNamesOfExistingColumnsInDatabase() As StringCollection
			Get
				Return m_UpperCaseNamesOfExistingColumnsInDatabase
			End Get
		End Property

		Private m_EntriesBelongToRuns As Boolean ' indicates if entries in the table are associated with particular runs (true) or documents (false)
		Public ReadOnly Property EntriesBelongToRuns() As Boolean
			Get
				Return m_EntriesBelongToRuns
			End Get
		End Property

		''' <summary>
		''' The 25-character limit leaves room for the suffixes added here, e.g. a 25-character name
		''' plus "_idsq" is exactly 30. The table is added to the parent only after the check
		''' passes, so a rejected name is never registered.
		''' </summary>
		Friend Sub New(ByVal Parent As FUTUREDatabase, ByVal TableName As String, ByVal Entries_BelongToRuns As Boolean)
			If TableName.Length > 25 Then Throw New ApplicationException(TableName & " cannot be used as a database table name, since the name plus possible suffixes (e.g.'_idsq') exceed the Oracle limit of 30 characters")

			m_EntriesBelongToRuns = Entries_BelongToRuns

			m_ParentDatabase = Parent
			m_Name = TableName
			m_ParentDatabase.TableSpecifications.Add(Me)
		End Sub

		''' <summary>
		''' Constructing the ColumnSpecification already adds it to Columns, so the local is needed
		''' only to set its indexing. Throws if an "Id" column is already defined for this table.
		''' </summary>
		Friend Sub AddIdColumn()
			Dim CS As New ColumnSpecification(Me, FutureDataType.ftString, "Id")
			CS.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly
		End Sub

		Friend ReadOnly Property ParentDatabase() As FUTUREDatabase
			Get
				ParentDatabase = m_ParentDatabase
			End Get
		End Property

		Friend Property ClusteredIndexColumn() As ColumnSpecification
			Get
				Return m_ClusteredIndexColumn
			End Get
			Set(ByVal Value As ColumnSpecification)
				m_ClusteredIndexColumn = Value
			End Set
		End Property

		Friend ReadOnly Property NamesOfExistingColumnsInDatabase() As StringCollection
			Get
				Return m_NamesOfExistingColumnsInDatabase
			End Get
		End Property

		Public ReadOnly Property Name() As String
			Get
				Name = m_Name
			End Get
		End Property

		Friend ReadOnly Property Columns() As Generic.List(Of ColumnSpecification)
			Get
				Return m_Columns
			End Get
		End Property

		''' <summary>
		''' Counts the columns that CreateInDatabase puts into the Oracle primary key, using the
		''' same two indexing values it tests, and is used to choose the COMPRESS prefix length.
		''' </summary>
		Friend ReadOnly Property NumberOfColumnsInIndexInOracleIOT() As Integer
			Get
				Dim i As Integer

				For Each CS As ColumnSpecification In Columns
					With CS
						If .IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable Or .IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable Then i += 1
					End With
				Next
				NumberOfColumnsInIndexInOracleIOT = i
			End Get
		End Property

		''' <summary>
		''' Case-insensitive linear search that returns the first match, or Nothing when no column
		''' has that name; the column constructor relies on it to reject duplicates.
		''' </summary>
		Friend Function FindColumnFromName(ByVal NameOfColumn As String) As ColumnSpecification
			Dim CS As ColumnSpecification

			For Each CS In Columns
				If UCase(CS.Name) = UCase(NameOfColumn) Then
					FindColumnFromName = CS
					Exit Function
				End If
			Next
			FindColumnFromName = Nothing
		End Function

		Friend ReadOnly Property TableExistenceState() As TableExistenceStates
			Get
				Return m_TableExistenceState
			End Get
		End Property

		''' <summary>
		''' Counts every column whose indexing is anything other than ftNone. This is the same count
		''' IndexNumber uses, so the last indexed column's IndexNumber equals this value.
		''' </summary>
		Friend ReadOnly Property NumberOfIndices() As Integer
			Get
				Dim i, NumIndices As Integer

				For i = 0 To Columns.Count - 1
					If Columns(i).IndexRequirements <> DatabaseTableIndexing.ftNone Then NumIndices += 1
				Next
				NumberOfIndices = NumIndices
			End Get
		End Property

		Friend Sub UpdateDatabase()
			Dim SQL As String

			' Nothing is queried or changed when the parent reports its format is already current.
			If ParentDatabase.IsUpToDateInFormat Then Exit Sub

			With ParentDatabase.DatabaseType
				' Each catalog query returns a row only when the table exists; Oracle holds
				' unquoted names in upper case, hence ToUpper there. The fallback reads zero rows
				' from the table itself and throws if the table is missing, which the Catch treats
				' as absence for Jet.
				Select Case ParentDatabase.DatabaseType
					Case FUTURES.Core.DatabaseType.ftMicrosoftSQLServer
						SQL = "SELECT name FROM sys.tables WHERE name = '" & Name & "' AND schema_id = SCHEMA_ID()"
					Case FUTURES.Core.DatabaseType.ftSqlServerCompact
						SQL = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME = '" & Name & "'"
					Case FUTURES.Core.DatabaseType.ftVistaDb
						SQL = "SELECT name from [database schema] WHERE  typeid = 1 and name = '" & Name & "'"
					Case FUTURES.Core.DatabaseType.ftOracle
						SQL = "SELECT table_name FROM user_tables WHERE table_name = '" & Name.ToUpper & "'"
					Case FUTURES.Core.DatabaseType.ftSQLite
						SQL = "SELECT name FROM sqlite_master WHERE type = 'table' AND name = '" & Name & "'"
					Case Else
						SQL = "SELECT * FROM " & Name & " WHERE 1 = 2"
				End Select
			End With

			Dim DT As DataTable
			Try
				DT = ParentDatabase.OpenDataTable(SQL, Nothing)
				' For the catalog-based dialects the row count decides existence. The table is
				' then queried again with WHERE 1 = 2 to get its column schema without fetching
				' any rows.
				If ParentDatabase.DatabaseType <> FUTURES.Core.DatabaseType.ftMicrosoftJet Then
					If DT.Rows.Count = 0 Then ' the previous successful command returns 0 rows of data if the table does not exist
						m_TableExistenceState = TableExistenceStates.NotInDatabase
						DT.Dispose()
						' CreateInDatabase records the column names itself, so returning here
						' skips the column reconciliation below.
						CreateInDatabase()
						Exit Sub
					Else
						m_TableExistenceState = TableExistenceStates.ExistsInDatabase
					End If
					DT.Dispose()
					DT = ParentDatabase.OpenDataTable("SELECT * FROM " & Name & " WHERE 1 = 2", Nothing)
				End If
			Catch ex As Exception
				' CreateInDatabase runs inside the Try, so its failures also land here. For Jet a
				' failed probe means the table is missing; for every other dialect any exception
				' is wrapped and rethrown.
				If ParentDatabase.DatabaseType = FUTURES.Core.DatabaseType.ftMicrosoftJet Then
					m_TableExistenceState = TableExistenceStates.NotInDatabase
					CreateInDatabase()
				Else
					Throw New ApplicationException("Unable to modify table structure for database " & Name & ". Does your login have CREATE TABLE privileges?", ex)
				End If
				Exit Sub
			End Try

			Dim DC As DataColumn
			' Records existing column names in original and upper-case forms at the same
			' positions, for the case-insensitive matching below.
			For Each DC In DT.Columns
				NamesOfExistingColumnsInDatabase.Add(DC.ColumnName)
				UpperCaseNamesOfExistingColumnsInDatabase.Add(DC.ColumnName.ToUpper)
			Next
			DT.Dispose()
			DT = Nothing

			Dim CS As ColumnSpecification
			Dim i As Integer
			' A column whose current name exists is left alone. Otherwise the first old name found
			' is renamed, and both lists are updated in place so later columns see the new name.
			' E.g. a spec "Depth" with old name "Dpth", where the database holds "DPTH" at index
			' 3, gets renamed, and entry 3 becomes "Depth" and "DEPTH".
			For Each CS In Columns
				CS.ExistsInDatabase = False
				If UpperCaseNamesOfExistingColumnsInDatabase.Contains(CS.Name.ToUpper) Then
					' database table requires the specified entry
					CS.ExistsInDatabase = True
				Else ' if the column doesn't as yet exist, check for any old names it may have corresponding to existing columns
					For Each OldName As String In CS.OldNames
						If UpperCaseNamesOfExistingColumnsInDatabase.Contains(OldName.ToUpper) Then
							CS.RenameOldColumn(OldName)
							i = UpperCaseNamesOfExistingColumnsInDatabase.IndexOf(OldName.ToUpper)
							NamesOfExistingColumnsInDatabase(i) = CS.Name
							UpperCaseNamesOfExistingColumnsInDatabase(i) = CS.Name.ToUpper
							Exit For
						End If
					Next
				End If
				' RenameOldColumn sets ExistsInDatabase, so only a column matching neither its
				' name nor any old name is added here.
				If Not CS.ExistsInDatabase Then CS.CreateColumnInDatabase()
			Next

		End Sub

		''' <summary>
		''' All dialects issue the same DROP COLUMN; only the fallback appends a semicolon.
		''' Exceptions are caught and discarded, so callers get no indication of whether the drop
		''' happened.
		''' </summary>
		Friend Sub DeleteColumn(ByVal NameOfColumn As String)
			Dim SQL As String
			Try
				Using Conn As System.Data.IDbConnection = ParentDatabase.CreateADONETConnection
					With ParentDatabase.DatabaseType
						Select Case ParentDatabase.DatabaseType
							Case FUTURES.Core.DatabaseType.ftMicrosoftSQLServer, FUTURES.Core.DatabaseType.ftSqlServerCompact, FUTURES.Core.DatabaseType.ftVistaDb, FUTURES.Core.DatabaseType.ftSQLite
								SQL = "ALTER TABLE " & Name & " DROP COLUMN " & NameOfColumn
								ParentDatabase.Execute(SQL, Conn, True)
							Case FUTURES.Core.DatabaseType.ftOracle
								SQL = "ALTER TABLE " & Name & " DROP COLUMN " & NameOfColumn
								ParentDatabase.Execute(SQL, Conn, True)
							Case Else
								SQL = "ALTER TABLE " & Name & " DROP COLUMN " & NameOfColumn & ";"
								ParentDatabase.Execute(SQL, Conn, True)
						End Select
					End With
				End Using
			Catch ex As Exception
			End Try
		End Sub

		''' <summary>
		''' Builds an empty in-memory table named after this one, with columns in definition order
		''' and their .NET types. Autonumber columns are left out because the database assigns their
		''' values.
		''' </summary>
		Friend Function GetNewDataTable() As DataTable
			GetNewDataTable = New DataTable(Name)
			With GetNewDataTable
				For Each CS As ColumnSpecification In Me.Columns
					If CS.Future_DataType <> FutureDataType.ftAutoNumber Then .Columns.Add(CS.Name, CS.Windows_DataType)
				Next
			End With
		End Function

		''' <summary>
		''' Requires TableExistenceState to be NotInDatabase, which only UpdateDatabase sets. After
		''' the CREATE TABLE it records every column name, creates Oracle autonumber sequences and
		''' triggers, and creates the indexes each column needs.
		''' </summary>
		Friend Sub CreateInDatabase()
			If TableExistenceState <> TableExistenceStates.NotInDatabase Then Throw New ApplicationException("Need to check existence prior to creation")

			Dim SQL As String

			With ParentDatabase
				SQL = "CREATE TABLE " & Name & " ("
				' Columns(0) means the table must have at least one column defined before it is
				' created.
				SQL &= Columns(0).NameAndType
				Dim i As Integer
				For i = 1 To Columns.Count - 1
					SQL &= ", " & Columns(i).NameAndType
				Next

				' The primary key includes every column flagged as part of the index-organized
				' table, in Columns order, not only the clustered column.
				If ParentDatabase.DatabaseType = FUTURES.Core.DatabaseType.ftOracle AndAlso ClusteredIndexColumn IsNot Nothing Then ' if Iot then add primary key and compress part of string
					SQL &= ", CONSTRAINT pk_" & Name & " PRIMARY KEY ("
					Dim FirstColumn As Boolean = True
					For Each cs As ColumnSpecification In Columns
						If cs.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable Or cs.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable Then
							If FirstColumn Then
								SQL &= cs.Name
								FirstColumn = False
							Else
								SQL &= ", " & cs.Name
							End If
						End If
					Next
					SQL &= ")"
				End If

				SQL &= ")"

				If ParentDatabase.DatabaseType = FUTURES.Core.DatabaseType.ftOracle Then
					If ClusteredIndexColumn IsNot Nothing Then
						SQL &= " ORGANIZATION INDEX"
						Dim nCol As Integer = NumberOfColumnsInIndexInOracleIOT

						' Two key columns give COMPRESS 1 and three or more give COMPRESS 2; with
						' one key column no COMPRESS clause is added.
						If nCol > 1 Then ' you cannot compress if there is only one column in the index!
							Dim compression As Integer
							If nCol = 2 Then
								compression = 1
							Else
								compression = 2
							End If
							SQL &= " COMPRESS " & compression
						End If
						SQL &= " OVERFLOW"
					End If
					' Every Oracle table gets this storage clause, whether or not it is
					' index-organized.
					SQL &= " PCTFREE 5 STORAGE (INITIAL " & OracleSizeSpecification & " NEXT " & OracleSizeSpecification & " PCTINCREASE 0)"
				End If

				Dim RV As Integer = .Execute(SQL, True)
				For Each CS As ColumnSpecification In Columns
					NamesOfExistingColumnsInDatabase.Add(CS.Name)
					UpperCaseNamesOfExistingColumnsInDatabase.Add(CS.Name.ToUpper)
					' Index creation is attempted for each column; on Oracle, columns that are
					' already part of the primary key return without issuing SQL.
					If .DatabaseType = FUTURES.Core.DatabaseType.ftOracle Then CS.CreateAutoNumberSequenceIfRequired()
					CS.CreateIndexInDatabaseIfRequired()
				Next
				' Only the CREATE TABLE result sets the problem flag here; results from sequence
				' and index creation are ignored on this path. The table is marked newly created
				' either way.
				If RV = -999 Then .ProblemsEncounteredInUpdatingFormat = True
				m_NewlyCreated = True
			End With

		End Sub

	End Class


	''' <summary>
	''' Describes one column. Construction registers it with its table and rejects a name already
	''' used there. Its DDL, Oracle sequence and trigger, index and rename SQL are built from the
	''' parent database's type.
	''' </summary>
	Friend Class ColumnSpecification
		Private m_ParentTable As DatabaseTableSpecification
		Private m_DataType As FutureDataType
		Private m_Name As String
		Private m_OldNames As New StringCollection

		Private m_IndexRequirements As DatabaseTableIndexing = DatabaseTableIndexing.ftNone
		''' <summary>
		''' Used in the VARCHAR/NVARCHAR length; in the fallback dialect values above 255 become
		''' MEMO, and SQLite TEXT ignores it. It must be set before NameAndType is read.
		''' </summary>
		Public StringLength As Integer = 255

		''' <summary>
		''' UpdateDatabase resets this before matching names, and RenameOldColumn sets it;
		''' CreateColumnInDatabase does nothing while it is True.
		''' </summary>
		Friend ExistsInDatabase As Boolean = False

		''' <summary>
		''' The duplicate check is case-insensitive, so "ID" and "Id" clash. A BLOB column marks its
		''' table as containing one.
		''' </summary>
		Friend Sub New(ByVal Parent_Table As DatabaseTableSpecification, ByVal FtDataType As FutureDataType, ByVal ColumnName As String)
			If ColumnName.Length > 30 Then Throw New ApplicationException(ColumnName & " cannot be used as a database column name, since it exceeds the Oracle limit of 30 characters")

			m_ParentTable = Parent_Table
			m_DataType = FtDataType
			m_Name = ColumnName
			If ParentTable.FindColumnFromName(Name) Is Nothing Then
				ParentTable.Columns.Add(Me)
				If FtDataType = FutureDataType.ftBinaryLargeObject Then ParentTable.ContainsBLOB = True
			Else
				Throw New ApplicationException("There already exists a specification for the column called " & Name & ". Please contact Evvezo on +442079460000")
			End If
		End Sub

		Friend ReadOnly Property OldNames() As StringCollection
			Get
				Return m_OldNames
			End Get
		End Property

		''' <summary>
		''' One-based position among the table's indexed columns, or 0 for an unindexed one. E.g.
		''' with columns A (none), B (simple), C (none), D (simple), B gets 1, D gets 2 and A gets
		''' 0. Oracle index names use it.
		''' </summary>
		Friend ReadOnly Property IndexNumber() As Integer
			Get
				If IndexRequirements = DatabaseTableIndexing.ftNone Then ' if this column has no indexing requirements..
					IndexNumber = 0                                        ' then set the index number as 0
				Else
					Dim i, CountIndex As Integer
					For i = 0 To ParentTable.Columns.Count - 1
						If ParentTable.Columns.Item(i).IndexRequirements <> DatabaseTableIndexing.ftNone Then ' if the ith column is one that requires indexing
							CountIndex += 1                                                                   ' then increment the column index count
							If ParentTable.Columns(i) Is Me Then Exit For                                      ' if this column is the one for which the index number is required, then stop counting
						End If
					Next
					IndexNumber = CountIndex
				End If
			End Get
		End Property

		Friend Property IndexRequirements() As DatabaseTableIndexing
			Get
				IndexRequirements = m_IndexRequirements
			End Get
			Set(ByVal Value As DatabaseTableIndexing)
				' Only string, double, integer and date columns can be indexed. Assigning the
				' clustered value when the table already has a clustered column throws, even if
				' that column is this one. Assigning another value later does not clear
				' ParentTable.ClusteredIndexColumn.
				Select Case Future_DataType
					Case FutureDataType.ftString, FutureDataType.ftdouble, FutureDataType.ftInteger, FutureDataType.ftDate ' currently this is all that is supported

						' check if there are any additional exception conditions to apply to indexing
						If Value = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable Then
							If ParentTable.ClusteredIndexColumn IsNot Nothing Then Throw New ApplicationException("Cannot create clustered index column " & Name & " in table " & ParentTable.Name & " because " & ParentTable.ClusteredIndexColumn.Name & " is already defined as the clustered index column")
							ParentTable.ClusteredIndexColumn = Me
						End If
						m_IndexRequirements = Value
					Case Else
						Throw New ApplicationException("Cannot index column " & Name & " because it is of type " & Future_DataType.ToString)
				End Select
			End Set
		End Property

		Friend ReadOnly Property Future_DataType() As FutureDataType
			Get
				Return m_DataType
			End Get
		End Property

		Friend ReadOnly Property Windows_DataType() As Type
			Get
				Windows_DataType = ConversionUtilities.GetWindows_DataType(Future_DataType)
			End Get
		End Property

		Friend ReadOnly Property ParentTable() As DatabaseTableSpecification
			Get
				Return m_ParentTable
			End Get
		End Property

		Friend ReadOnly Property Name() As String
			Get
				Return m_Name
			End Get
		End Property

		''' <summary>
		''' Each step runs only if the previous one worked: ADD the column, then on Oracle create
		''' the sequence and trigger, then the index. Any failure sets the problem flag instead of
		''' throwing. ExistsInDatabase is not changed here.
		''' </summary>
		Friend Sub CreateColumnInDatabase()
			If Not ExistsInDatabase Then
				Dim Worked As Boolean = False

				With ParentTable.ParentDatabase
					Select Case ParentTable.ParentDatabase.DatabaseType
						Case FUTURES.Core.DatabaseType.ftMicrosoftSQLServer, FUTURES.Core.DatabaseType.ftSqlServerCompact, FUTURES.Core.DatabaseType.ftVistaDb, FUTURES.Core.DatabaseType.ftSQLite
							If Database.Execute("ALTER TABLE " & ParentTable.Name & " ADD " & NameAndType, True) <> -999 Then Worked = True
						Case FUTURES.Core.DatabaseType.ftOracle
							' Oracle's ADD syntax needs the column definition in parentheses.
							If Database.Execute("ALTER TABLE " & ParentTable.Name & " ADD (" & NameAndType & ")", True) <> -999 Then Worked = True
							If Worked Then Worked = CreateAutoNumberSequenceIfRequired()
						Case Else
							If Database.Execute("ALTER TABLE " & ParentTable.Name & " ADD " & NameAndType & ";", True) <> -999 Then Worked = True
					End Select

					' now setup for indexing if required
					If Worked Then Worked = CreateIndexInDatabaseIfRequired()

					If Not Worked Then Database.ProblemsEncounteredInUpdatingFormat = True
				End With
			End If
		End Sub

		''' <summary>
		''' Non-Oracle databases and non-autonumber columns return True without SQL. The trigger
		''' fills the column from the table's sequence when an insert leaves it null. Any exception
		''' from CREATE SEQUENCE is ignored, and only the trigger's result decides the return value.
		''' Trigger and sequence names are per table, so a second autonumber column would replace
		''' the trigger.
		''' </summary>
		Friend Function CreateAutoNumberSequenceIfRequired() As Boolean
			If Database.DatabaseType <> FUTURES.Core.DatabaseType.ftOracle Then Return True
			If Future_DataType = FutureDataType.ftAutoNumber Then
				Try
					Database.Execute("CREATE SEQUENCE " & ParentTable.Name & "_idsq", True)
				Catch ex As Exception
				End Try

				Dim SQL As String = "CREATE Or REPLACE TRIGGER " & ParentTable.Name & "_trg BEFORE INSERT On " & ParentTable.Name
				SQL &= " For Each ROW When (New." & Name & " Is NULL)"
				SQL &= " BEGIN Select " & ParentTable.Name & "_idsq.nextval INTO :new." & Name & " FROM dual; END;"

				If Database.Execute(SQL, True) <> -999 Then
					Return True
				Else
					Return False
				End If
			End If
			Return True
		End Function

		''' <summary>
		''' Returns True for unindexed columns and whenever Execute does not return -999. SQL Server
		''' and the fallback name the index after the column alone, while SQL Server Compact,
		''' VistaDB and SQLite prefix the table name.
		''' </summary>
		Friend Function CreateIndexInDatabaseIfRequired() As Boolean
			If IndexRequirements = DatabaseTableIndexing.ftNone Then Return True
			Dim rv As Integer
			' now setup for indexing if required
			With Database
				Select Case Database.DatabaseType
					Case FUTURES.Core.DatabaseType.ftMicrosoftSQLServer
						' SQL Server treats the first column specified in the index command completely differently to the others,
						' using the layout on file of the remaining columns to determine the order of the index, not the SQL Create
						' index command. This is shown at http://www.sql-server-helper.com/tips/clustered-index-size.aspx
						Select Case IndexRequirements
							' ftClusteredOrSimple becomes clustered on SQL Server; an indexing
							' value not listed in either case leaves rv at 0, so the function
							' returns True.
							Case DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable, DatabaseTableIndexing.ftClusteredOrSimple
								rv = Database.Execute("CREATE CLUSTERED INDEX " & Name & "_ind ON " & ParentTable.Name & " (" & Name & ")", True)
							Case DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable, DatabaseTableIndexing.ftSimpleOnly
								rv = Database.Execute("CREATE INDEX " & Name & "_ind ON " & ParentTable.Name & " (" & Name & ")", True)
						End Select
					Case FUTURES.Core.DatabaseType.ftSqlServerCompact, FUTURES.Core.DatabaseType.ftVistaDb, FUTURES.Core.DatabaseType.ftSQLite
						rv = Database.Execute("CREATE INDEX " & ParentTable.Name & "_" & Name & "_ind ON " & ParentTable.Name & " (" & Name & ")", True)
					Case FUTURES.Core.DatabaseType.ftOracle
						If IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable Then ' then it has been handled in the table creation, so do nothing here
							Return True
						ElseIf IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable Then ' then it has been handled in the table creation, so do nothing here
							Return True
						Else
							' Here ftClusteredOrSimple and ftSimpleOnly get a separate index named
							' from the table and IndexNumber, e.g. TABLE_in2.
							rv = Database.Execute("CREATE INDEX " & ParentTable.Name & "_in" & IndexNumber & " ON " & ParentTable.Name & " (" & Name & ")", True)
						End If
					Case Else
						rv = Database.Execute("CREATE INDEX " & Name & "_ind ON " & ParentTable.Name & " (" & Name & ");", True)
				End Select

				If rv = -999 Then
					Return False
				Else
					Return True
				End If
			End With
		End Function

		Friend ReadOnly Property Database() As FUTUREDatabase
			Get
				Return ParentTable.ParentDatabase
			End Get
		End Property

		''' <summary>
		''' Returns the column name followed by a type string that starts with a space. E.g. an
		''' ftString column with StringLength 50 on SQL Server gives "Name NVARCHAR(50) NULL". A
		''' type with no case below leaves TypeString Nothing, which yields the name alone.
		''' </summary>
		Public ReadOnly Property NameAndType() As String
			Get
				Dim TypeString As String

				With ParentTable.ParentDatabase
					Select Case ParentTable.ParentDatabase.DatabaseType
						Case FUTURES.Core.DatabaseType.ftMicrosoftSQLServer, FUTURES.Core.DatabaseType.ftSqlServerCompact, FUTURES.Core.DatabaseType.ftVistaDb
							Select Case Future_DataType
								Case FutureDataType.ftString
									TypeString = " NVARCHAR(" & StringLength.ToString & ")" & " NULL"
								Case FutureDataType.ftMemo
									TypeString = " NVARCHAR(MAX)" & " NULL"
								Case FutureDataType.ftdouble
									If ParentTable.ParentDatabase.DatabaseType = FUTURES.Core.DatabaseType.ftMicrosoftSQLServer Then
										TypeString = " FLOAT(53)" & " NULL"
									Else
										TypeString = " FLOAT" & " NULL"
									End If
								Case FutureDataType.ftBoolean
									TypeString = " BIT" & " NULL"
								Case FutureDataType.ftInteger
									TypeString = " INTEGER" & " NULL"
								Case FutureDataType.ftDate
									TypeString = " DATETIME" & " NULL"
								' VistaDB spells out the identity seed and increment; SQL Server
								' and Compact use the bare IDENTITY keyword.
								Case FutureDataType.ftAutoNumber
									If ParentTable.ParentDatabase.DatabaseType = FUTURES.Core.DatabaseType.ftVistaDb Then TypeString = " INT" & " IDENTITY (1, 1)" & " NOT NULL" Else TypeString = " INT" & " IDENTITY" & " NOT NULL"
								Case FutureDataType.ftBinaryLargeObject
									If ParentTable.ParentDatabase.DatabaseType = FUTURES.Core.DatabaseType.ftMicrosoftSQLServer Then TypeString = " VARBINARY(MAX)" Else TypeString = " IMAGE"
							End Select
						Case FUTURES.Core.DatabaseType.ftOracle
							Select Case Future_DataType
								Case FutureDataType.ftString
									TypeString = " VARCHAR(" & StringLength.ToString & ")"
								Case FutureDataType.ftMemo
									TypeString = " CLOB"
								Case FutureDataType.ftdouble
									TypeString = "  DOUBLE PRECISION"
								Case FutureDataType.ftBoolean
									TypeString = " SMALLINT" ' or could use BIT
								Case FutureDataType.ftInteger
									TypeString = " INT"
								Case FutureDataType.ftDate
									TypeString = " DATE"
								Case FutureDataType.ftAutoNumber
									' Oracle autonumber columns are plain NUMBER; values come from
									' the sequence and trigger made by
									' CreateAutoNumberSequenceIfRequired.
									TypeString = " NUMBER"
								Case FutureDataType.ftBinaryLargeObject
									TypeString = " BLOB"
							End Select
						Case FUTURES.Core.DatabaseType.ftSQLite
							Select Case Future_DataType
								Case FutureDataType.ftString
									TypeString = " TEXT"
								Case FutureDataType.ftMemo
									TypeString = " TEXT"
								Case FutureDataType.ftdouble
									TypeString = "  REAL"
								Case FutureDataType.ftBoolean
									TypeString = " INTEGER"
								Case FutureDataType.ftInteger
									TypeString = " INTEGER"
								Case FutureDataType.ftDate
									TypeString = " TEXT"
								Case FutureDataType.ftAutoNumber
									' In SQLite an INTEGER PRIMARY KEY column is filled
									' automatically on insert, so no trigger is needed.
									TypeString = " INTEGER PRIMARY KEY"
								Case FutureDataType.ftBinaryLargeObject
									TypeString = " BLOB"
							End Select
						Case Else
							Select Case Future_DataType
								Case FutureDataType.ftString
									If StringLength <= 255 Then TypeString = " TEXT(" & StringLength.ToString & ")" Else TypeString = " MEMO"
								Case FutureDataType.ftMemo
									TypeString = " MEMO"
								Case FutureDataType.ftdouble
									TypeString = " FLOAT"
								Case FutureDataType.ftBoolean
									TypeString = " BIT"
								Case FutureDataType.ftInteger
									TypeString = " INTEGER"
								Case FutureDataType.ftDate
									TypeString = " DATETIME"
								Case FutureDataType.ftAutoNumber
									TypeString = " INT IDENTITY NOT NULL"
								Case FutureDataType.ftBinaryLargeObject
									TypeString = " IMAGE"
							End Select
					End Select
				End With
				NameAndType = Name & TypeString
			End Get
		End Property

		''' <summary>
		''' SQL Server and Oracle rename the column in place. SQL Server Compact, VistaDB and the
		''' fallback instead add the new column, copy values across, and drop the old one, relying
		''' on ExistsInDatabase still being False when CreateColumnInDatabase runs. SQLite takes the
		''' fallback path with semicolons. Execute results are not checked, and the column is marked
		''' as existing afterwards regardless.
		''' </summary>
		Friend Sub RenameOldColumn(ByVal OldColumnName As String)
			With ParentTable.ParentDatabase
				Select Case ParentTable.ParentDatabase.DatabaseType
					Case FUTURES.Core.DatabaseType.ftMicrosoftSQLServer
						.Execute("EXEC sp_rename '" & ParentTable.Name & "." & OldColumnName & "', '" & Name & "', 'COLUMN'", True)
					Case FUTURES.Core.DatabaseType.ftOracle
						.Execute("ALTER TABLE " & ParentTable.Name & " RENAME COLUMN " & OldColumnName & " TO " & Name, True)
					Case FUTURES.Core.DatabaseType.ftSqlServerCompact, FUTURES.Core.DatabaseType.ftVistaDb ' that is, if it has an old name
						CreateColumnInDatabase()
						.Execute("UPDATE " & ParentTable.Name & " SET " & Name & " = " & OldColumnName, True)
						ParentTable.DeleteColumn(OldColumnName)
					Case Else
						CreateColumnInDatabase()
						.Execute("UPDATE " & ParentTable.Name & " SET " & Name & " = " & OldColumnName & ";", True)
						ParentTable.DeleteColumn(OldColumnName)
				End Select
			End With
			ExistsInDatabase = True

		End Sub
	End Class

#End Region

End Class
