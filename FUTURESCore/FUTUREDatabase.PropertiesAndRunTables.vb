' Sets up and maintains the fixed parts of the database. It declares the expected columns of the
' DatabaseProperties, Runs, PreviousVersionsOfRuns, AdjustableTables, FlowPressureData and
' FlowPressureArrays tables and hands each specification to UpdateDatabase. It seeds the root rows
' of the folder, user group and asset trees and re-attaches orphaned rows beneath them. It also
' reads and writes the single-row DatabaseProperties record and stores temporary string lists
' under a new GUID. UpdateDatabasePropertiesTable sets m_DateOfLastMaintenance, which
' GetDataBaseProperties writes when it has to create the properties row, so the table update must
' run first.
Option Strict On
Option Explicit On
Imports Devart.Data.Oracle
Imports System.Collections.Concurrent

Imports FutureUtilities.Diagnostics
Imports FUTURES.Core.UdfConfig
Imports System.Data.Common
Imports Devart.Data
Imports Devart.Data.SQLite

Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase

    ''' <summary>
    ''' Ensures the folder, user group and asset trees each have their root row. The same pattern
    ''' repeats three times: query for the root, insert it only if absent, close, re-run the query
    ''' to get the root's ID, then point parentless rows at that ID. Because inserts happen only
    ''' when the query is empty, calling this again adds no duplicate roots.
    ''' </summary>
    Private Sub CreateHeadFolderAndAssetGroupsEtcIfNeeded()
        ' This routine ensures that the head folder, assets groups, and user groups exist in the tables
        Dim OutSql = New SqlInsertion(Me)
        Dim SqlQueryText As String
        Dim RecSet As FutureRecordSet

        ' The head folder is recognised only by its name 'DB:'. SqlQueryText is kept so the same
        ' query can be re-run after a possible insert.
        SqlQueryText = "SELECT FolderName, FolderID FROM FutureFolders WHERE FolderName = 'DB:'"       ' this should return a recordset when called as default
        RecSet = OpenReadOnlyRecordSet(SqlQueryText)
        ' The recordset is closed and set to Nothing inside this branch, so the close block that
        ' follows skips it and closes it only when the head folder already existed.
        If RecSet.EOF Then
            RecSet.Close()
            RecSet = Nothing
            ' I presume lack of head folder indicates a brand new database. Hence we
            ' presume runs table is empty, hence don't need to do funny business to
            ' update folder id in runs table etc
            Dim RootRowInsertion = New SqlInsertion(Me)
            RootRowInsertion.TableName = "FutureFolders"
            RootRowInsertion.AddField("FolderName", "DB:", FutureDataType.ftString)
            ' A parent of -1 marks the root; the reparenting UPDATE below excludes 'DB:' by name,
            ' so the root keeps -1 and never becomes its own parent.
            RootRowInsertion.AddField("FolderParent", -1.0, FutureDataType.ftdouble)
            RootRowInsertion.AddField("DateCreated", Now, FutureDataType.ftDate)
            RootRowInsertion.AddField("LastModified", Now, FutureDataType.ftDate)
            RootRowInsertion.SubmitSingleRecordImmediately()
        End If
        If Not RecSet Is Nothing Then
            RecSet.Close()
            RecSet = Nothing
        End If
        ' Re-running the query picks up the root's FolderID whether it was found first time or has
        ' just been inserted.
        RecSet = OpenReadOnlyRecordSet(SqlQueryText)

        If Not RecSet.EOF Then
            ' this is what we think is the new form of database, so run the subsequent SQL
            Dim FolderID As Double = CType(RecSet.Fields("FolderID").Value, Double)
            ' ensure no 'bad' runs for folderid
            Execute("UPDATE Runs SET FolderID = " & FormatValueForSQL(FolderID, FutureDataType.ftdouble) & " WHERE FolderID IS Null", True)
            ' Example: if the root has FolderID 1, a folder 'Wells' with FolderParent -1 or Null
            ' gets FolderParent 1, while 'DB:' itself is left at -1.
            Execute("UPDATE FutureFolders SET FolderParent = " & FormatValueForSQL(FolderID, FutureDataType.ftdouble) & " WHERE ((FolderParent = -1 AND FolderName <> 'DB:') OR (FolderParent IS Null))", True)
        End If

        RecSet.Close()


        ' User Groups are stored in a separate table of which "All User Groups" and "All Users" are special cases
        SqlQueryText = "SELECT ID FROM UserGroups WHERE UserGroupName = 'All Users'"
        RecSet = OpenReadOnlyRecordSet(SqlQueryText)
        ' Both EOF and BOF true means the query returned no rows, so 'All Users' is missing.
        If RecSet.EOF And RecSet.BOF Then
            ' 'All Users' is written with ParentID -1 and, unlike 'All User Groups', without the
            ' LastModified fields.
            Dim RootRowInsertion = New SqlInsertion(Me)
            RootRowInsertion.TableName = "UserGroups"
            RootRowInsertion.AddField("UserGroupName", "All Users", FutureDataType.ftString)
            RootRowInsertion.AddField("ParentID", -1.0, FutureDataType.ftdouble)
            RootRowInsertion.AddField("CreatedBy", "System", FutureDataType.ftString)
            RootRowInsertion.SubmitSingleRecordImmediately()
        End If
        ' Unlike the folder block, this recordset is not closed inside the If, so this block
        ' closes it on both paths.
        If Not RecSet Is Nothing Then
            RecSet.Close()
            RecSet = Nothing
        End If
        ' SqlQueryText now holds the 'All User Groups' query, and the re-query after the insert
        ' uses it, so the ID read below belongs to 'All User Groups'.
        SqlQueryText = "SELECT ID FROM UserGroups WHERE UserGroupName = 'All User Groups'"
        RecSet = OpenReadOnlyRecordSet(SqlQueryText)
        If RecSet.EOF And RecSet.BOF Then
            Dim RootRowInsertion = New SqlInsertion(Me)
            RootRowInsertion.TableName = "UserGroups"
            RootRowInsertion.AddField("UserGroupName", "All User Groups", FutureDataType.ftString)
            RootRowInsertion.AddField("ParentID", -1.0, FutureDataType.ftdouble)
            RootRowInsertion.AddField("CreatedBy", "System", FutureDataType.ftString)
            RootRowInsertion.AddField("LastModified", Now, FutureDataType.ftDate)
            RootRowInsertion.AddField("LastModifiedBy", "System", FutureDataType.ftString)
            RootRowInsertion.SubmitSingleRecordImmediately()
        End If
        If Not RecSet Is Nothing Then
            RecSet.Close()
            RecSet = Nothing
        End If
        ' Re-opened to read the ID of 'All User Groups' after a possible insert.
        RecSet = OpenReadOnlyRecordSet(SqlQueryText)

        If Not RecSet.EOF Then
            Dim ParentID As Double = CType(RecSet.Fields("ID").Value, Double)
            ' ensure no 'bad' runs for ParentID
            SqlQueryText = "UPDATE UserGroups SET ParentID = " & FormatValueForSQL(ParentID, FutureDataType.ftdouble) & ", LastModified = " & FormatDateForSQL(Now) & ", LastModifiedBy = 'System' WHERE ((ParentID = -1 AND UserGroupName <> 'All Users' AND UserGroupName <> 'All User Groups') OR (ParentID Is Null))"
            Execute(SqlQueryText, True)
        End If

        RecSet.Close()


        ' Asset groups are stored as sub-assets in the Assets table of which "All Assets" is the parent
        SqlQueryText = "SELECT AssetName, ID FROM Assets WHERE AssetName = 'All Assets'" ' this should return a recordset when called as default
        RecSet = OpenReadOnlyRecordSet(SqlQueryText)
        If RecSet.EOF And RecSet.BOF Then
            RecSet.Close()
            RecSet = Nothing
            ' I presume lack of head asset group indicates a brand new database. Hence we
            ' presume runs table is empty, hence don't need to do funny business to
            ' update asset id in runs table etc
            Dim RootRowInsertion = New SqlInsertion(Me)
            RootRowInsertion.TableName = "Assets"
            RootRowInsertion.AddField("AssetName", "All Assets", FutureDataType.ftString)
            ' -1 marks this row as the root of the asset tree, matching the folder and user group
            ' roots.
            RootRowInsertion.AddField("AssetParent", -1.0, FutureDataType.ftdouble)
            RootRowInsertion.AddField("AssetType", "Corporate", FutureDataType.ftString)
            RootRowInsertion.AddField("DateAdded", Now, FutureDataType.ftDate)
            RootRowInsertion.AddField("AddedBy", "System", FutureDataType.ftString)
            RootRowInsertion.SubmitSingleRecordImmediately()
        End If
        If Not RecSet Is Nothing Then
            RecSet.Close()
            RecSet = Nothing
        End If
        ' Re-query to obtain the ID of 'All Assets', including one inserted just above.
        RecSet = OpenReadOnlyRecordSet(SqlQueryText)

        If Not RecSet.EOF Then

            ' Non-root assets whose AssetParent is -1 or Null are re-parented under 'All Assets'.
            ' The ID goes into the SQL as the String form of the field value, while the folder and
            ' group updates format it with FormatValueForSQL.
            Execute("UPDATE Assets SET AssetParent = " & CType(RecSet.Fields("ID").Value, String) & " WHERE ((AssetParent = -1 AND AssetName <> 'All Assets') OR (AssetParent Is Null))", True)
        End If

        RecSet.Close()
    End Sub
    ''' <summary>
    ''' Loads the stored format, backup folder, maintenance date and licence code into fields, and
    ''' creates the properties row if the table is empty. Only the first row is read.
    ''' </summary>
    Private Sub GetDataBaseProperties()
        Dim PropTable As Data.DataTable
        Dim TabQueryText = "SELECT * FROM DatabaseProperties"

        ' The whole table is read through the base class, with no parameters passed.
        PropTable = MyBase.OpenDataTable(TabQueryText, Nothing)
        If PropTable.Rows.Count > 0 Then
            ' A Null DBformat becomes 0, so a row without a format compares as older than any
            ' positive DBformat in the check below.
            m_PriorDbFormat = CInt(Utilities.RemoveDBNulls(PropTable.Rows(0)("DBformat"), 0.0))
            m_BackupFolderID = Utilities.RemoveDBNullsFromString(PropTable.Rows(0)("BackupFolder"), "")
            ' A Null date becomes 1/1/1900, the same value UpdateDatabasePropertiesTable uses when
            ' the table was not newly created.
            m_DateOfLastMaintenance = Utilities.RemoveDBNullsFromDate(PropTable.Rows(0)("DateOfLastMaintenance"), #1/1/1900#)
            ' A Null licence code becomes 0.
            m_LicenseCode = CInt(Utilities.RemoveDBNulls(PropTable.Rows(0)("LicenseCode"), 0.0))
        Else
            ' This is a distinct possibility if this is an old database that is now being opened
            ' Insert a record with a placeholder DB format
            Dim TheInserter = New SqlInsertion(Me)
            TheInserter.TableName = "DatabaseProperties"
            ' The placeholder format is one above the minimum that can be opened. For example,
            ' with MinDBformatToOpen of 5 the row is written with 6.
            TheInserter.AddField("DBformat", MinDBformatToOpen + 1, FutureDataType.ftInteger)
            ' Set the date of last maintenance way back (a database made now: the time it was made)
            TheInserter.AddField("DateOfLastMaintenance", m_DateOfLastMaintenance, FutureDataType.ftDate)
            TheInserter.SubmitSingleRecordImmediately()
            ' The fields are kept equal to what was just inserted; m_LicenseCode is not touched on
            ' this path.
            m_PriorDbFormat = MinDBformatToOpen + 1
            m_BackupFolderID = ""
        End If
        ' The flag is only ever set True here and never reset. For example, with a prior format of
        ' 7 and DBformat 7 it becomes True; with a prior format of 6 it keeps its earlier value.
        If PriorDbFormat >= DBformat Then m_IsUpToDateInFormat = True
        PropTable.Dispose()
        PropTable = Nothing

    End Sub
    Friend Sub WriteDateTimeFoldersModified()
        Dim SqlQueryText As String

        ' There is no WHERE clause, so every row of DatabaseProperties is stamped.
        ' GetDataBaseProperties treats the table as holding a single row.
        SqlQueryText = "UPDATE DatabaseProperties SET FoldersLastModified = " & FormatDateForSQL(Now)
        Execute(SqlQueryText, True)

    End Sub
    Public Sub WriteLicenceCodeToDb(LicenseCodeToWrite As Integer)
        Dim SqlQueryText As String

        ' Applies to all rows, like the other property writers. If no properties row exists yet,
        ' nothing is stored.
        SqlQueryText = "UPDATE DatabaseProperties SET LicenseCode = " & FormatValueForSQL(LicenseCodeToWrite, FutureDataType.ftInteger)
        Execute(SqlQueryText, True)

    End Sub
    Friend Sub WriteDateOfLastMaintenance()
        Dim SqlQueryText As String

        ' Records now as the last maintenance time. GetDataBaseProperties reads this back into
        ' m_DateOfLastMaintenance on the next open.
        SqlQueryText = "UPDATE DatabaseProperties SET DateOfLastMaintenance = " & FormatDateForSQL(Now)
        Execute(SqlQueryText, True)

    End Sub
    ' Function to write a list of one or more strings to a temp list id in the database
    Friend Function WriteTempStringListToDatabase(TempStringList As System.Collections.Specialized.StringCollection) As String
        Dim TempListInserter As SqlInsertion
        Dim MyID As String

        If TempStringList.Count = 0 Then
            WriteTempStringListToDatabase = ""
        Else
            TempListInserter = New SqlInsertion(Me) With {.TableName = "TempStringLists"}

            ' A fresh GUID keeps this list's rows apart from any other list in TempStringLists.
            MyID = System.Guid.NewGuid.ToString()
            TempListInserter.AddField("ListId", MyID, FutureDataType.ftString)
            TempListInserter.AddField("DateCreated", Now, FutureDataType.ftDate)
            ' The field has to be added once before ChangeValue can swap its value for each item.
            TempListInserter.AddField("ListEntry", "Dummy", FutureDataType.ftString)   ' placeholder
            For Each ListItem As String In TempStringList
                TempListInserter.ChangeValue("ListEntry", ListItem)
                ' One insert per item. For example, three strings give three rows that share
                ' ListId and DateCreated, and duplicate strings give duplicate rows.
                TempListInserter.SubmitSingleRecordImmediately()
            Next ListItem

            ' The GUID is returned only after all items are written.
            WriteTempStringListToDatabase = MyID
        End If

    End Function

    ''' <summary>
    ''' Declares the expected columns of DatabaseProperties and lets UpdateDatabase bring the real
    ''' table into line. It also decides the maintenance date that GetDataBaseProperties writes if
    ''' it has to create the row.
    ''' </summary>
    Private Sub UpdateDatabasePropertiesTable()
        ' Despite the m_ prefix this is a local variable; only its NewlyCreated flag is read after
        ' the update.
        Dim m_DbPropertiesTable = New DatabaseTableSpecification(Me, "DatabaseProperties", False)
        Dim DbFormatCol = New ColumnSpecification(m_DbPropertiesTable, FutureDataType.ftInteger, "DBformat")
        ' DBformat is the only indexed column of this table.
        DbFormatCol.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        Dim BackupFoldCol = New ColumnSpecification(m_DbPropertiesTable, FutureDataType.ftString, "BackupFolder")
        Dim NumBackupsCol = New ColumnSpecification(m_DbPropertiesTable, FutureDataType.ftInteger, "NumberOfBackupCopiesToKeep")
        Dim FoldersLastModifiedCol = New ColumnSpecification(m_DbPropertiesTable, FutureDataType.ftDate, "FoldersLastModified")
        Dim DateOfLastMaintenanceCol = New ColumnSpecification(m_DbPropertiesTable, FutureDataType.ftDate, "DateOfLastMaintenance")
        Dim DateOfLastFutureLoginCol = New ColumnSpecification(m_DbPropertiesTable, FutureDataType.ftDate, "DateOfLastFutureLogin")
        Dim LicenseCodeCol = New ColumnSpecification(m_DbPropertiesTable, FutureDataType.ftInteger, "LicenseCode")

        ' NewlyCreated is read only after this call, so it reflects whether UpdateDatabase has
        ' just made the table.
        m_DbPropertiesTable.UpdateDatabase()
        ' A database made just now is not due for maintenance (see GetDataBaseProperties).
        m_DateOfLastMaintenance = If(m_DbPropertiesTable.NewlyCreated, Now, #1/1/1900#)
    End Sub

    ''' <summary>
    ''' Declares every column the Runs table must have and stores the specification in
    ''' RunsMainTable. The column locals are not read again; each is tied to RunsTable through its
    ''' constructor argument. Adding a column means adding another ColumnSpecification line before
    ''' UpdateDatabase.
    ''' </summary>
    Private Sub UpdateRunsTable()
        Dim RunsTable = New DatabaseTableSpecification(Me, "Runs", True)
        Dim DbFormatCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "DBformat")
        Dim RunCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "Run")
        ' Run is the key column: clustered, or part of an index-oriented table.
        RunCol.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        Dim RunNameCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "RunName")
        Dim LongNameCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "LongName")
        Dim RunTypeCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "RunType")
        Dim Size_MBCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "Size_MB")
        Dim ParentRunCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "ParentRun")
        ' ParentRun and FolderID get plain indexes.
        ParentRunCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly
        Dim ParentScenCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "ParentScenario")
        Dim ScenarioNameCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "ScenarioName")
        Dim ScenarioIsEditableCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "ScenarioIsEditable")
        Dim IndexCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "IndexNumber")
        Dim CaseNameCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "CaseName")
        Dim ImpactsCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "ImpactsReported")
        Dim FolderIDCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "FolderID")
        FolderIDCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly
        Dim DescCol = New ColumnSpecification(RunsTable, FutureDataType.ftMemo, "Description")
        Dim InputDBCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "InputDB")
        Dim OutputDBCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "OutputDB")
        Dim StartDateCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "StartDate")
        Dim EndDateCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "EndDate")
        Dim StepLengthCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "StepLength")
        Dim StepUnitsCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "StepUnits")
        Dim OutputStepLengthCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "OutputStepLength")
        Dim RunUnitsCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "RunUnits")
        Dim CurrencyStringCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "CurrencyString")
        Dim FutureVersionCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "FutureVersion")
        Dim ColourCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "Colour")
        Dim SourceCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "Source")
        Dim ComputeDateCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "DateOfComputation")
        Dim PropsWriteCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "DatePropsWriteComplete")
        Dim ProfilesWriteCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "DateProfilesWriteComplete")
        Dim AuthorCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "Author")
        Dim ReservoirsWindowLeftCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "ReservoirsWindowLeft")
        Dim ReservoirsWindowTopCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "ReservoirsWindowTop")
        Dim ReservoirsWindowHeightCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "ReservoirsWindowHeight")
        Dim ReservoirsWindowWidthCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "ReservoirsWindowWidth")
        Dim WAMWindowLeftCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "WAMWindowLeft")
        Dim WAMWindowTopCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "WAMWindowTop")
        Dim WAMWindowHeightCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "WAMWindowHeight")
        Dim WAMWindowWidthCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "WAMWindowWidth")
        Dim TrackOilGasCompCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "TrackOilAndGasComposition")
        Dim UseProdPerDayInDeclineCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "UseProdPerCalDayInDeclinePlot")
        Dim UseExactDatesForNewWellsEtcCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "UseExactDatesForNewWellsEtc")
        Dim UseReportStepsForNewWellsEtcCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "UseReportStepsForNewWellsEtc")
        Dim UseCompressedProfilesCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "UseCompressedProfiles")
        Dim WritePermissionRuleCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "WritePermissionRule")
        Dim ReadPermissionRuleCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "ReadPermissionRule")
        Dim FrozenFlagCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "FrozenFlag")
        Dim ApprovedAndFrozenByCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "ApprovedAndFrozenBy")
        Dim DateOfApprovalCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "DateOfApproval")
        Dim ConfirmedFlagCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "ConfirmedFlag")
        Dim ConfirmedByCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "ConfirmedBy")
        Dim DateOfConfirmationCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "DateOfConfirmation")
        Dim DescOfApprovalCol = New ColumnSpecification(RunsTable, FutureDataType.ftMemo, "DescriptionOfApproval")
        Dim SessionIDCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "SessionID")
        Dim NameOfUserLockingRunCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "NameOfUserLockingRun")
        Dim DateTimeRunLockedCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "DateTimeRunLocked")
        Dim CurrentCopy_DateCreatedCol = New ColumnSpecification(RunsTable, FutureDataType.ftDate, "CurrentCopy_DateCreated")
        Dim CurrentCopy_SourceDBCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "CurrentCopy_SourceDB")
        Dim CurrentCopy_SourceRunNameCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "CurrentCopy_SourceRunName")
        Dim AT_LinearInterpInLiquidCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "AT_LinearInterpInLiquid")
        Dim DisableInteractiveDecline_bCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "DisableInteractiveDecline_b")
        Dim ShowWellTestsInDeclineChartsCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "ShowWellTestsInDeclineCharts")
        Dim UseProjectGroupsCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "UseProjectGroups")
        Dim MinimumDaysShutInCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "MinimumDaysShutIn")
        Dim RunNamePriorToBackupOrDeleteCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "RunNamePriorToBackupOrDelete")
        Dim BackupCopyCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "BackupCopy")
        Dim ContinueAfterCalcFailCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "ContinueAfterCalcFailure")
        ' The earlier name 'ContinueAfterCalculationFailure' is recorded against this column, the
        ' only entry in OldNames set in this code.
        ContinueAfterCalcFailCol.OldNames.Add("ContinueAfterCalculationFailure")
        Dim AlwaysProduceAtTableRatesCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "AlwaysProduceAtTableRates")
        Dim HistoricalSpectreCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "HistoricalSpectre")
        Dim WellTestSpectreCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "WellTestSpectre")
        Dim NumberOfWellsCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "NumberOfWells")
        Dim NumberOfReservoirsCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "NumberOfReservoirs")
        Dim NumberOfNodesCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "NumberOfNodes")
        Dim NumberOfChangesCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "NumberOfChanges")
        Dim NumberOfCurbsCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "NumberOfCurbs")
        Dim NumberOfProjectsCol = New ColumnSpecification(RunsTable, FutureDataType.ftInteger, "NumberOfProjects")
        Dim InterFieldRatesCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "InterFieldRatesCorrel")
        Dim InterFieldReservesCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "InterFieldReservesCorrel")
        Dim InterSeqDurationsCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "InterSeqDurationsCorrel")
        Dim IntraFieldRatesCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "IntraFieldRatesCorrel")
        Dim IntraFieldReservesCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "IntraFieldReservesCorrel")
        Dim IntraFieldDurationsCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "IntraFieldDurationsCorrel")
        Dim IntraResRatesCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "IntraResRatesCorrel")
        Dim IntraResReservesCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "IntraResReservesCorrel")
        Dim IntraSeqDurationsCorrelCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "IntraSeqDurationsCorrel")
        Dim DurationsProbabilityCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "DurationsProbability")
        Dim RatesProbabilityCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "RatesProbability")
        Dim ReservesProbabilityCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "ReservesProbability")
        Dim SalesEntityCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "SalesEntity")
        Dim HideProjGpOverridingCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "HideProjGpOverriding")
        Dim VariantSalesFlagCol = New ColumnSpecification(RunsTable, FutureDataType.ftBoolean, "VariantSalesFlag")
        Dim UdfNameCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "UdfName")
        Dim UdfTypeCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "UdfType")
        Dim UdfFieldToMetricFactorCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "UdfFieldToMetricFactor")
        Dim KscfGasPerBoeCol = New ColumnSpecification(RunsTable, FutureDataType.ftdouble, "KscfGasPerBoe")
        Dim LinearSolverCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "LinearSolver")
        Dim ClientVariantCol = New ColumnSpecification(RunsTable, FutureDataType.ftString, "ClientVariant")

        ' The table must be brought up to date before its specification is published in
        ' RunsMainTable.
        RunsTable.UpdateDatabase()
        ' RunsMainTable keeps the specification after this method returns; it is the only table
        ' specification here that outlives its method.
        RunsMainTable = RunsTable

    End Sub
    ''' <summary>
    ''' Declares PreviousVersionsOfRuns: each row pairs a Run with a PreviousVersion and an
    ''' IndexNumber.
    ''' </summary>
    Private Sub UpdatePreviousVersionsOfRunsTable()
        Dim PrevVersRunsTable = New DatabaseTableSpecification(Me, "PreviousVersionsOfRuns", True)
        Dim PrevVersRunCol = New ColumnSpecification(PrevVersRunsTable, FutureDataType.ftString, "Run")
        ' Run leads the key, and PreviousVersion joins it or gets its own index, matching the Run
        ' and Name layout of the flow-pressure tables.
        PrevVersRunCol.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        Dim PrevVersCol = New ColumnSpecification(PrevVersRunsTable, FutureDataType.ftString, "PreviousVersion")
        PrevVersCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        Dim PrevVersIndexCol = New ColumnSpecification(PrevVersRunsTable, FutureDataType.ftInteger, "IndexNumber")

        PrevVersRunsTable.UpdateDatabase()

    End Sub
    ''' <summary>
    ''' Declares AdjustableTables: rows keyed by Run and table Name, each holding an X value, a
    ''' date, four phase values and the derivative of each with respect to X.
    ''' </summary>
    Private Sub UpdateAdjustableTables()
        Dim AdjustableTable = New DatabaseTableSpecification(Me, "AdjustableTables", True)
        Dim RunCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftString, "Run")
        ' Run takes a clustered or simple index, and Name a simple one.
        RunCol.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        Dim TableNameCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftString, "Name")
        TableNameCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly
        Dim XCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "X")
        Dim OADateCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "OADate")
        Dim OilCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "Oil")
        Dim GasCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "Gas")
        Dim WaterCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "Water")
        Dim LiftGasCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "LiftGas")
        ' Each d…_dX column holds the derivative of the matching value column with respect to X.
        Dim dOADate_dXCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "dOADate_dX")
        Dim dOil_dXCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "dOil_dX")
        Dim dGas_dXCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "dGas_dX")
        Dim dWater_dXCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "dWater_dX")
        Dim dLiftGas_dXCol = New ColumnSpecification(AdjustableTable, FutureDataType.ftdouble, "dLiftGas_dX")

        AdjustableTable.UpdateDatabase()

    End Sub
    ''' <summary>
    ''' Declares FlowPressureData, which holds one row per Run, Name, date and flow type, with
    ''' scalar pressures and per-operating-day rates.
    ''' </summary>
    Private Sub UpdateFlowPressureDataTable()
        Dim FPDT_Table = New DatabaseTableSpecification(Me, "FlowPressureData", True)
        Dim FPDT_Size = "1M"
        ' The "1M" size string is given to the specification through OracleSizeSpecification; the
        ' FlowPressureArrays table uses the same value.
        FPDT_Table.OracleSizeSpecification = FPDT_Size
        Dim RunCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftString, "Run")
        RunCol.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        Dim FPNameCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftString, "Name")
        ' Only Run and Name are indexed here; FlowPressureArrays also indexes DatePoint, FlowType
        ' and CalculationType.
        FPNameCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        Dim OpDateCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftDate, "DatePoint")
        Dim FpTypeCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftString, "FlowType")
        Dim FpCalcTypeCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftString, "CalculationType")
        ' OrderWritten is an integer column that FlowPressureArrays does not have.
        Dim OrderWrittenCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftInteger, "OrderWritten")
        Dim JunctionPressureCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "JunctionPressure")
        Dim BoundaryPressureCol = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "BoundaryPressure")
        Dim OilPerOpDay = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "OilPerOpDay")
        Dim GasPerOpDay = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "TotalGasPerOpDay")
        Dim WatPerOpDay = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "WaterPerOpDay")
        Dim LiftGasPerOpDay = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "LiftGasPerOpDay")
        Dim InjWaterPerOpDay = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "InjWaterPerOpDay")
        Dim InjGasPerOpDay = New ColumnSpecification(FPDT_Table, FutureDataType.ftdouble, "InjGasPerOpDay")

        FPDT_Table.UpdateDatabase()
    End Sub
    ''' <summary>
    ''' Declares FlowPressureArrays, which has the same quantities as FlowPressureData but stores
    ''' each as a binary large object rather than one double per row.
    ''' </summary>
    Private Sub UpdateFlowPressureArrays()
        Dim FPAT_Table = New DatabaseTableSpecification(Me, "FlowPressureArrays", True)
        Dim FPAT_Size = "1M"
        FPAT_Table.OracleSizeSpecification = FPAT_Size
        Dim RunCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftString, "Run")
        RunCol.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        Dim FPNameCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftString, "Name")
        FPNameCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        Dim OpDateCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftDate, "DatePoint")
        ' DatePoint, FlowType and CalculationType join Run and Name in the index here; in
        ' FlowPressureData they are not indexed.
        OpDateCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        Dim FpTypeCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftString, "FlowType")
        FpTypeCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        Dim FpCalcTypeCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftString, "CalculationType")
        FpCalcTypeCol.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        ' The column names match FlowPressureData, but each holds a binary large object instead of
        ' a double.
        Dim JunctionPressuresCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "JunctionPressure")
        Dim BoundaryPressuresCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "BoundaryPressure")
        Dim OilPerOpDaysCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "OilPerOpDay")
        Dim GasPerOpDaysCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "TotalGasPerOpDay")
        Dim WaterPerOpDaysCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "WaterPerOpDay")
        Dim LiftGasPerOpDaysCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "LiftGasPerOpDay")
        Dim InjWaterPerOpDayCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "InjWaterPerOpDay")
        Dim InjGasPerOpDayCol = New ColumnSpecification(FPAT_Table, FutureDataType.ftBinaryLargeObject, "InjGasPerOpDay")

        ' As with the other tables, nothing is written to the database until UpdateDatabase runs
        ' with all columns declared.
        FPAT_Table.UpdateDatabase()
    End Sub

End Class
