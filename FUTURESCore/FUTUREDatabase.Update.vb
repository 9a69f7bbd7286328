' Brings the stored schema up to date, one table per method, and migrates one set of existing
' data. Each Update...Table method builds a DatabaseTableSpecification, attaches
' ColumnSpecification objects by passing that specification to their constructors, sets index
' requirements on key columns, and then calls UpdateDatabase to reconcile the stored table with
' that description. ConvertSequencesTable is the data step: it fills an empty WorkSequences table
' from the distinct Run/Sequence pairs in WorkItems, so both tables must already exist when it
' runs. UpdateFutureFoldersTable and UpdateSpreadsheetsTable keep their specifications in the
' shared FolderMainTable and SpreadsheetsMainTable fields. The folders method also writes a
' default folder, and the standard-projects method also calls FillWithStandardProjects after its
' schema call.
Partial Public Class FUTUREDatabase
    Inherits GenericWriteableDatabase

#Region "Update Database"

    ''' <summary>
    ''' Creates one WorkSequences row for each distinct Run/Sequence pair in WorkItems, but only
    ''' while WorkSequences is still empty, so repeated calls do not add duplicates once any row
    ''' exists.
    ''' </summary>
    Private Sub ConvertSequencesTable()

        Dim rs As FutureRecordSet
        Dim Sql As String
        ' Fetches rows only to test whether any exist; no field of this result is read.
        Sql = "SELECT WorkSequenceName FROM WorkSequences"
        rs = OpenReadOnlyRecordSet(Sql)
        ' A single row of any kind skips the whole conversion, and the recordset is closed before
        ' leaving.
        If Not rs.EOF Then
            rs.Close()
            rs = Nothing
            Exit Sub 'If WorkSequences table already has records, do not update
        End If

        ' Reached only when the probe found no rows; rs is closed because the same variable is
        ' reused for the distinct query.
        rs.Close()
        ' DISTINCT works on the pair, so one Sequence name used under two runs, e.g. (R1,S) and
        ' (R2,S), yields two WorkSequences rows; a null Run or Sequence forms its own group too.
        Sql = "SELECT DISTINCT Run, Sequence FROM WorkItems"
        rs = OpenReadOnlyRecordSet(Sql)
        Dim isrt As SqlInsertion
        Dim rs2 As FutureRecordSet
        If Not rs.EOF Then
            While Not rs.EOF
                ' Builds the filter for the current pair. Null values need IS NULL because "=
                ' NULL" matches no row in SQL. Single quotes are doubled, so a run named North's
                ' becomes 'North''s' inside the literal. Ordering by StartDate puts the pair's
                ' earliest date in the first row, which is the row read below.
                Sql = "SELECT StartDate, ConstraintType FROM WorkItems WHERE " + If(IsDBNull(rs.Fields("Run").Value), "Run IS NULL", "Run = '" + Replace(CStr(rs.Fields("Run").Value), "'", "''") + "'") + " AND " + If(IsDBNull(rs.Fields("Sequence").Value), "Sequence IS NULL", "Sequence = '" + Replace(CStr(rs.Fields("Sequence").Value), "'", "''") + "'") + " ORDER by StartDate"
                rs2 = OpenReadOnlyRecordSet(Sql)
                ' A fresh SqlInsertion is made for each pair and submitted on its own, rather than
                ' collecting rows into a batch.
                isrt = New SqlInsertion(Me)
                isrt.TableName = "WorkSequences"
                isrt.AddField("Run", rs.Fields("Run").Value, FutureDataType.ftString)
                ' The WorkItems Sequence value becomes the WorkSequenceName, and Run is copied as
                ' it is, null included.
                isrt.AddField("WorkSequenceName", rs.Fields("Sequence").Value, FutureDataType.ftString)
                ' Only the first row of rs2 is read, so items of one pair starting on day 10 and
                ' day 3 give day 3. Because the pair came from WorkItems, rs2 has at least one row
                ' here.
                isrt.AddField("StartDate", rs2.Fields("StartDate").Value, FutureDataType.ftDate)
                ' The flag is decided by that same earliest row alone: a null ConstraintType there
                ' gives UseSimpleSequence True, and any value, 0 included, gives False. Later rows
                ' of the pair are not consulted.
                If IsDBNull(rs2.Fields("Constrainttype").Value) Then
                    isrt.AddField("UseSimpleSequence", True, FutureDataType.ftBoolean)
                Else
                    isrt.AddField("UseSimpleSequence", False, FutureDataType.ftBoolean)
                End If
                isrt.SubmitSingleRecordImmediately()
                ' Closed on every pass because rs2 is reassigned on the next one.
                rs2.Close()
                rs.MoveNext()
            End While
        End If

        rs.Close()
        rs = Nothing
        ' rs2 was already closed inside the loop, so only the reference is cleared here; if
        ' WorkItems had no rows, rs2 was never assigned.
        rs2 = Nothing

    End Sub

    ''' <summary>
    ''' Describes the WorkItems table. ConvertSequencesTable reads Run, Sequence, StartDate and
    ''' ConstraintType from it, so those columns must stay for that conversion to work.
    ''' </summary>
    Private Sub UpdateWorkItemsTable()

        Dim table As DatabaseTableSpecification
        ' True is passed here, as it is for every table in this file whose data columns begin with
        ' Run; what the flag does is decided inside DatabaseTableSpecification.
        table = New DatabaseTableSpecification(Me, "WorkItems", True)
        Dim col As ColumnSpecification
        ' Columns reach the table only through the constructor's first argument, since col is
        ' overwritten each time. IndexRequirements therefore applies only to the column just
        ' created, here Run.
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "WorkItemName")
        col = New ColumnSpecification(table, FutureDataType.ftString, "WorkType")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Sequence")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "Cost")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "Duration")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "StartDate")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "FinishDate")
        col = New ColumnSpecification(table, FutureDataType.ftMemo, "Remarks")
        ' Whether this value is null decides UseSimpleSequence in ConvertSequencesTable.
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "ConstraintType")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "ConstraintDate")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ItemColor")
        col = New ColumnSpecification(table, FutureDataType.ftString, "MasterItem")
        ' Called after every column above has been constructed, so all of them take part in the
        ' update.
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes the DependencyLinks table, with Run as its indexed column and links identified by
    ''' Run, Sequence and LinkID.
    ''' </summary>
    Private Sub UpdateDependencyLinksTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "DependencyLinks", True)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "Sequence")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "LinkID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Predecessor")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Successor")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "LinkType")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "LinkLag")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes the GUIMapLabels table, with an ID column followed by label text, font, fill,
    ''' bounds and rotation columns.
    ''' </summary>
    Private Sub UpdateMapLabelsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "GUIMapLabels", True)
        Dim col As ColumnSpecification
        ' Called before any ColumnSpecification is created, so the ID column comes ahead of Run.
        table.AddIdColumn()
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        ' Run and MapLabel form a pair: Run is clustered or part of an index-oriented table, and
        ' the name column is simple or part of one. The same pairing is used for Projects,
        ' ProjectGroups and Cases.
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "MapLabel")
        col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "ParentEntity")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextCaption")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextFontFamilyName")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "TextFontSizeInPoint")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "TextIsBold")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "TextIsItalic")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextAlignment")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextLineAlignment")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextColorName")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ShapeID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "BaseFillColor")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "FillTransparency")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsTop")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsLeft")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsWidth")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsHeight")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "RotationAngle")
        col = New ColumnSpecification(table, FutureDataType.ftMemo, "Remarks")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ParentContainer")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes GUIMapContainerLabels. Its columns repeat those of GUIMapLabels in the same order
    ''' and then add NestLevel through UnfoldedHeight, so a change to a shared column has to be made
    ''' in both methods.
    ''' </summary>
    Private Sub UpdateMapContainerLabelsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "GUIMapContainerLabels", True)
        Dim col As ColumnSpecification
        table.AddIdColumn()
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "MapContainerLabel")
        col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "ParentEntity")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextCaption")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextFontFamilyName")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "TextFontSizeInPoint")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "TextIsBold")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "TextIsItalic")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextAlignment")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextLineAlignment")
        col = New ColumnSpecification(table, FutureDataType.ftString, "TextColorName")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ShapeID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "BaseFillColor")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "FillTransparency")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsTop")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsLeft")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsWidth")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "BoundsHeight")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "RotationAngle")
        col = New ColumnSpecification(table, FutureDataType.ftMemo, "Remarks")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ParentContainer")
        ' The columns from here on exist only in the container table.
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "NestLevel")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "IsFolded")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "RoundedCorners")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "CaptionHeight")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "FoldedWidth")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "FoldedHeight")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "UnfoldedWidth")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "UnfoldedHeight")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes ExportForVOLTS with False, and it is keyed on RunNameForFUTURE rather than a Run
    ''' column. It holds one row of volumes per entity and DateAtStartOfMonth.
    ''' </summary>
    Private Sub UpdateExportForVOLTSTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "ExportForVOLTS", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "RunNameForFUTURE")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "RunNameForVOLTS")
        col = New ColumnSpecification(table, FutureDataType.ftString, "EntityName")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "DateAtStartOfMonth")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "Oil")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "ProducedGas")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "InjectionGas")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "InjectionWater")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "ProducedWater")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "LiftGas")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Uses the same layout as ExportForVOLTS, adding TotalGas and OperatingDays, with
    ''' RunNameForPHDWin in place of RunNameForVOLTS.
    ''' </summary>
    Private Sub UpdateExportForPHDWinTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "ExportForPHDWin", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "RunNameForFUTURE")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "RunNameForPHDWin")
        col = New ColumnSpecification(table, FutureDataType.ftString, "EntityName")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "DateAtStartOfMonth")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "Oil")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "TotalGas")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "ProducedGas")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "InjectionGas")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "InjectionWater")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "ProducedWater")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "LiftGas")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "OperatingDays")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes UserWindowsIDs, keyed on FutureUser, with one boolean column for each permission
    ''' flag.
    ''' </summary>
    Private Sub UpdateUserWindowsIDsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "UserWindowsIDs", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "FutureUser")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "Administrator")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "Approver")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "Endorser")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "SubmitWells")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "SubmitNodes")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "SubmitModifications")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "Calculate")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes RunAccessLists. Here WritePermission is a boolean and FutureUserGroup is a string;
    ''' EntityAccessList stores both with other types.
    ''' </summary>
    Private Sub UpdateRunAccessListsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "RunAccessLists", True)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "FutureUser")
        col = New ColumnSpecification(table, FutureDataType.ftString, "FutureUserGroup")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "WritePermission")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes FutureFolders, writes a default folder the first time the table is created, and
    ''' keeps the specification in FolderMainTable.
    ''' </summary>
    Private Sub UpdateFutureFoldersTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "FutureFolders", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftAutoNumber, "FolderID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "FolderName")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "FolderParent")
        ' FolderParent is the only column in this file marked ftSimpleOnly; it is a double, while
        ' FolderID is an autonumber.
        col.IndexRequirements = DatabaseTableIndexing.ftSimpleOnly
        col = New ColumnSpecification(table, FutureDataType.ftDate, "DateCreated")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "LastModified")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Owner")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "FrozenFlag")
        col = New ColumnSpecification(table, FutureDataType.ftString, "FrozenBy")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "DateFrozen")
        col = New ColumnSpecification(table, FutureDataType.ftString, "WritePermissionRule")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ReadPermissionRule")
        table.UpdateDatabase()
        ' NewlyCreated is checked after UpdateDatabase. The folder built from only this database
        ' is written once, on the call that creates the table, so an existing folders table gets
        ' no extra row.
        If table.NewlyCreated Then
            Dim folder As DatabaseFolder
            folder = New DatabaseFolder(Me)
            folder.WritePropertiesToDatabase()
        End If
        ' The field keeps the specification alive after the local reference is cleared on the next
        ' line.
        FolderMainTable = table
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes UserGroups, keyed on UserGroupName, with an autonumber ID and a double ParentID.
    ''' </summary>
    Private Sub UpdateUserGroupsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "UserGroups", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftAutoNumber, "ID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "UserGroupName")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "ParentID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "CreatedBy")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "LastModified")
        col = New ColumnSpecification(table, FutureDataType.ftString, "LastModifiedBy")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes UserGroupMembers, which holds one row per user in a group. It is indexed on
    ''' UserGroupID, stored as a double.
    ''' </summary>
    Private Sub UpdateUserGroupMembersTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "UserGroupMembers", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftAutoNumber, "ID")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "UserGroupID")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "FutureUser")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes Assets, keyed on AssetName, with an autonumber ID and a double AssetParent.
    ''' </summary>
    Private Sub UpdateAssetsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "Assets", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftAutoNumber, "ID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "AssetName")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "AssetParent")
        col = New ColumnSpecification(table, FutureDataType.ftString, "AssetType")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "DateAdded")
        col = New ColumnSpecification(table, FutureDataType.ftString, "AddedBy")
        col = New ColumnSpecification(table, FutureDataType.ftString, "AssetApprover")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes AssetTypes, keyed on AssetType, with a memo Description.
    ''' </summary>
    Private Sub UpdateAssetTypesTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "AssetTypes", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "AssetType")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftMemo, "Description")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes EntityAccessList, indexed on EntityID. FutureUserGroup is a double and
    ''' WritePermission a string here, unlike the string and boolean used in RunAccessLists.
    ''' </summary>
    Private Sub UpdateEntityAccessListTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "EntityAccessList", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftAutoNumber, "AccessID")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "EntityID")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "FutureUserGroup")
        col = New ColumnSpecification(table, FutureDataType.ftString, "FutureUser")
        col = New ColumnSpecification(table, FutureDataType.ftString, "EntityType")
        col = New ColumnSpecification(table, FutureDataType.ftString, "WritePermission")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes Projects, using the Run plus name index pairing with Project as the second column.
    ''' </summary>
    Private Sub UpdateProjectsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "Projects", True)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "Project")
        col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "Description")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "IndexNumber")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ProjectGroup")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Color")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes ProjectGroups, using the same Run plus ProjectGroup pairing and the same
    ''' Description, IndexNumber and Color columns as Projects.
    ''' </summary>
    Private Sub UpdateProjectGroupsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "ProjectGroups", True)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "ProjectGroup")
        col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "Description")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "IndexNumber")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Color")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes StandardProjects and then calls FillWithStandardProjects.
    ''' </summary>
    Private Sub UpdateStandardProjectsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "StandardProjects", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftAutoNumber, "ID")
        col = New ColumnSpecification(table, FutureDataType.ftString, "StandardProjectName")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "CalculationType")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Project")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "IndexNumber")
        table.UpdateDatabase()
        table = Nothing
        ' Runs on every call, after the schema update, and not only when the table is new; the
        ' folders method, by contrast, writes its default row only on creation.
        FillWithStandardProjects()

    End Sub

    ''' <summary>
    ''' Describes LogEntries. Run is indexed clustered or simple, and SessionID is simple or part of
    ''' an index-oriented table.
    ''' </summary>
    Private Sub UpdateLogEntriesTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "LogEntries", True)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "SessionID")
        col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftDate, "DateTimeOfEntry")
        col = New ColumnSpecification(table, FutureDataType.ftMemo, "TextOfEntry")
        col = New ColumnSpecification(table, FutureDataType.ftString, "EntryType")
        col = New ColumnSpecification(table, FutureDataType.ftDate, "TimeStepStart")
        col = New ColumnSpecification(table, FutureDataType.ftString, "EntityName")
        col = New ColumnSpecification(table, FutureDataType.ftString, "EntityType")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes Cases, using the Run plus CalculationCase pairing, with flag columns and three
    ''' probability doubles.
    ''' </summary>
    Private Sub UpdateCasesTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "Cases", True)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftString, "CalculationCase")
        col.IndexRequirements = DatabaseTableIndexing.ftSimpleOrPartOfIndexOrientedTable
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "IsRollup")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ParentStandardForecast")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Description")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ScenarioRunName")
        col = New ColumnSpecification(table, FutureDataType.ftInteger, "IndexNumber")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "KeepWorkSequence")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "OmitFromCalculations")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "IgnoreNodeConstraints")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "IgnorePowerAndGhg")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "IncrementalProfilesOutput")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "ReportImpactsFlag")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "WriteResultsToDbFlag")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "DurationsSumProbability")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "RatesSumProbability")
        col = New ColumnSpecification(table, FutureDataType.ftDouble, "ReservesSumProbability")
        col = New ColumnSpecification(table, FutureDataType.ftBoolean, "AllowIndividualScenarios")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes CaseMembers. Only Run is indexed here, whereas Cases also indexes CalculationCase.
    ''' </summary>
    Private Sub UpdateCaseMembersTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "CaseMembers", True)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "Run")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredOrSimple
        col = New ColumnSpecification(table, FutureDataType.ftString, "CalculationCase")
        col = New ColumnSpecification(table, FutureDataType.ftString, "ProjectGroup")
        col = New ColumnSpecification(table, FutureDataType.ftString, "Project")
        col = New ColumnSpecification(table, FutureDataType.ftString, "IndividualScenario")
        table.UpdateDatabase()
        table = Nothing

    End Sub

    ''' <summary>
    ''' Describes Spreadsheets and keeps the specification in SpreadsheetsMainTable.
    ''' </summary>
    Private Sub UpdateSpreadsheetsTable()

        Dim table As DatabaseTableSpecification
        table = New DatabaseTableSpecification(Me, "Spreadsheets", False)
        Dim col As ColumnSpecification
        col = New ColumnSpecification(table, FutureDataType.ftString, "SpreadsheetID")
        col.IndexRequirements = DatabaseTableIndexing.ftClusteredIndexOrPartOfIndexOrientedTable
        ' Called between SpreadsheetID and FileExtension, so the standard item columns take their
        ' place in that position of the specification.
        AddStandardDatabaseItemColumnsTo(table)
        col = New ColumnSpecification(table, FutureDataType.ftString, "FileExtension")
        ' A binary large object column that holds the workbook contents, with FileExtension
        ' recorded beside it.
        col = New ColumnSpecification(table, FutureDataType.ftBinaryLargeObject, "ExcelFile")
        table.UpdateDatabase()
        ' Stored before the local is cleared, so the specification outlives this method.
        SpreadsheetsMainTable = table
        table = Nothing

    End Sub

#End Region

End Class
