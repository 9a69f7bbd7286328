' Copies the database items a model refers to into another database, tears the model down on
' deletion, and compares saved element counts with those just read.
' CopyInputTablesToAnotherDatabase first collects the IDs of historical data sets, pipelines,
' background images and spreadsheets referenced by reservoirs, wells, nodes, planned changes,
' networks and spreadsheet calculations, then pastes each item found into the destination's head
' folder as a copy. Delete sets the closing flag, stops job monitoring, deletes scenarios,
' releases the session lock, deletes each child collection in turn, and only then clears the
' fields and calls the base Delete. The remaining members give the run type, load time-step
' specifications, tally sales-allocation errors and test the database format during a read.
Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic.FileIO
Imports MathNet.Numerics
Imports FUTURES.Core.Utilities
Imports FUTURES.Core.Library

Partial Public Class Model
    Inherits Run
    Implements IComparable

    ''' <summary>
    ''' Works in two phases: IDs are gathered into string collections, with Contains checks in the
    ''' loops so most entries appear once, and only then is each referenced item looked up in this
    ''' model's own database and pasted.
    ''' </summary>
    Friend Sub CopyInputTablesToAnotherDatabase(ByVal DestinationDatabase As FUTUREDatabase)
        Dim ListOfHistoricalDataSets As New System.Collections.Specialized.StringCollection
        Dim ListOfPipelines As New System.Collections.Specialized.StringCollection
        Dim ListOfImages As New System.Collections.Specialized.StringCollection
        Dim ListOfSpreadsheets As New System.Collections.Specialized.StringCollection

        'Lets first check that we can write output back to the database.
        If DestinationDatabase Is Nothing Then
            ' Thrown before anything is collected or pasted, so a missing destination leaves both
            ' databases untouched.
            Throw New ApplicationException("Destination database not found")
        End If

        'Check, this reservoir ,whether it uses a historical production data set, if so, that DataSet should be copied into the otehr database, along with its supporting reservoirs.
        If Me.HistoricalSpectre IsNot Nothing Then ListOfHistoricalDataSets.Add(HistoricalSpectreID)
        If Me.WellTestSpectre IsNot Nothing Then ListOfHistoricalDataSets.Add(WellTestSpectreID)

        ' A reservoir contributes a data set only when its production model is a fixed table built
        ' from a profile: Table type, not adjustable, and a non-blank source RunID. Every scenario
        ' entity must be a ReservoirProperties, because DirectCast throws InvalidCastException on
        ' any other type.
        For Each aReservoir In Reservoirs
            For Each aScenarioEntity In aReservoir.ScenarioEntities
                Dim aReservoirProperties As ReservoirProperties = DirectCast(aScenarioEntity, ReservoirProperties)
                If aReservoirProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table And
                    Not aReservoirProperties.ProductionModel.TableIsAdjustable And
                    Not String.IsNullOrWhiteSpace(aReservoirProperties.ProductionModel.TableFromProfile.RunID) Then
                    If Not ListOfHistoricalDataSets.Contains(aReservoirProperties.ProductionModel.TableFromProfile.RunID) Then
                        ListOfHistoricalDataSets.Add(aReservoirProperties.ProductionModel.TableFromProfile.RunID)
                    End If
                End If
            Next
            ' Wells are checked by the same three-part rule. Their entities must be
            ' WellProperties, and a RunID already collected from a reservoir or the model is not
            ' added again.
            For Each aWellInReservoir In aReservoir.WellSegments
                For Each aScenarioEntity In aWellInReservoir.ScenarioEntities
                    Dim aWellProperties As WellProperties = DirectCast(aScenarioEntity, WellProperties)
                    If aWellProperties.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Table And
                        Not aWellProperties.ProductionModel.TableIsAdjustable And
                        Not String.IsNullOrWhiteSpace(aWellProperties.ProductionModel.TableFromProfile.RunID) Then
                        If Not ListOfHistoricalDataSets.Contains(aWellProperties.ProductionModel.TableFromProfile.RunID) Then
                            ListOfHistoricalDataSets.Add(aWellProperties.ProductionModel.TableFromProfile.RunID)
                        End If
                    End If
                Next
            Next
        Next

        ' Only a node's TopPipeline is considered, keyed by its DatabaseId.
        For Each aNetwork In Networks
            For Each aNode In aNetwork.Nodes
                For Each aScenarioEntity In aNode.ScenarioEntities
                    Dim thisNodeProps As NodeProperties = DirectCast(aScenarioEntity, NodeProperties)
                    If thisNodeProps.TopPipeline IsNot Nothing Then
                        If Not ListOfPipelines.Contains(thisNodeProps.TopPipeline.DatabaseId) Then
                            ListOfPipelines.Add(thisNodeProps.TopPipeline.DatabaseId)
                        End If
                    End If
                Next
            Next

        Next
        ' Planned-change pipeline IDs go into the same list as node pipelines, so a pipeline used
        ' by both a node and a change is pasted once. Blank or whitespace IDs are ignored.
        For Each aPlannedChange In PlannedChanges
            For Each aScenarioEntity In aPlannedChange.ScenarioEntities
                Dim aPlannedChangeProps As PlannedChangeProperties = DirectCast(aScenarioEntity, PlannedChangeProperties)
                If Not String.IsNullOrWhiteSpace(aPlannedChangeProps.PipelineId) Then
                    If Not ListOfPipelines.Contains(aPlannedChangeProps.PipelineId) Then
                        ListOfPipelines.Add(aPlannedChangeProps.PipelineId)
                    End If
                End If
            Next
        Next

        ' Guid.Empty means the network has no background image. The GUID is kept as a string so it
        ' can be passed to DatabaseImageFromId.
        For Each aNetwork In Networks
            Dim aNetworkImageGUID As Guid = aNetwork.MapModel.BackgroundImageGuid

            If Not aNetworkImageGUID = Guid.Empty Then
                If Not ListOfImages.Contains(aNetworkImageGUID.ToString) Then
                    ListOfImages.Add(aNetworkImageGUID.ToString)
                End If
            End If
        Next

        'Copy the data sets to the destination database
        For Each aDatasetID As String In ListOfHistoricalDataSets
            ' An ID with no matching run in the source database is skipped silently rather than
            ' raising an error.
            Dim aDatarun As DatabaseRun = Me.Database.DatabaseRunFromId(aDatasetID)
            If aDatarun IsNot Nothing Then
                ' The status is set to copy before Paste, so the source item is not cut. The same
                ' pattern is used for pipelines, images and spreadsheets.
                aDatarun.CutCopyStatus = DatabaseItem.CutCopyStates.ftCopy
                aDatarun.Paste(DestinationDatabase.HeadFolder, True, False)
            End If
        Next
        'Now copy pipelines if referred to:
        For Each aPipelineID As String In ListOfPipelines
            Dim aPipeline As DatabasePipeline = Me.Database.DatabasePipelineFromId(aPipelineID)
            If aPipeline IsNot Nothing Then
                aPipeline.CutCopyStatus = DatabaseItem.CutCopyStates.ftCopy
                aPipeline.Paste(DestinationDatabase.HeadFolder)
            End If
        Next
        For Each anImageID As String In ListOfImages
            Dim anImage As DatabaseImage = Me.Database.DatabaseImageFromId(anImageID)
            If anImage IsNot Nothing Then
                anImage.CutCopyStatus = DatabaseItem.CutCopyStates.ftCopy
                anImage.Paste(DestinationDatabase.HeadFolder)
            End If

        Next

        ' Spreadsheets are deduplicated by object reference in a List, not by ID string.
        ' Calculations with no DbSpreadsheet are skipped, so a spreadsheet shared by several
        ' calculations is pasted once.
        Dim ListOfSpreadsheetsToCopy As New List(Of DatabaseSpreadsheet)
        For Each aSpreadsheetCalculation In SpreadsheetCalculations
            Dim aDbSpreadsheet As DatabaseSpreadsheet = aSpreadsheetCalculation.DbSpreadsheet
            If aDbSpreadsheet Is Nothing Or ListOfSpreadsheetsToCopy.Contains(aDbSpreadsheet) Then Continue For
            ListOfSpreadsheetsToCopy.Add(aDbSpreadsheet)
        Next

        For Each aDbSpreadsheet In ListOfSpreadsheetsToCopy
            aDbSpreadsheet.CutCopyStatus = DatabaseItem.CutCopyStates.ftCopy
            aDbSpreadsheet.Paste(DestinationDatabase.HeadFolder)
        Next

    End Sub
    ''' <summary>
    ''' Returns Nothing at this level. Delete treats a non-Nothing value as a sign of a forecast run
    ''' and then skips removing it from the application.
    ''' </summary>
    Public Overridable ReadOnly Property MeAsForecastRun As ForecastRun
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides Sub Delete()
        'We've been far too agressive in setting things as nothing - set things as nothing ONLY at the end of delete
        m_IsClosing = True
        ' Monitoring stops before any child is deleted, with m_IsClosing already set just above.
        StopMonitoringSubmittedCalculationJob()

        ' Looping over a snapshot array lets each scenario's Delete change Scenarios without
        ' breaking the enumeration.
        For Each aScenario In Scenarios.ToArray
            aScenario.Delete()
        Next

        ' The lock is released after the scenarios are gone but before the other child collections
        ' are deleted.
        RemoveLockFromDB()

        If UserEdits IsNot Nothing Then
            ' Always deletes the first edit. The loop ends only once UserEdits is empty, so each
            ' edit's Delete has to take it out of the list.
            While UserEdits.Any()
                UserEdits(0).Delete()
            End While
            UserEdits = Nothing
        End If

        ' Snapshot iteration again, so deleting a flow cannot invalidate the enumerator over
        ' InterTankFlows.
        For Each aInterTankFlow In InterTankFlows.ToArray()
            aInterTankFlow.Delete(Nothing)
        Next
        ' This shape repeats for each collection below. It keeps taking item 0, removes Nothing
        ' entries directly so the loop can advance, and otherwise relies on the item's Delete to
        ' leave the collection. The Nothing check on the collection also lets the loop cope with a
        ' field that is already cleared.
        While m_SpreadsheetCalculations IsNot Nothing AndAlso m_SpreadsheetCalculations.Count > 0
            Dim aSpreadsheetCalculation = m_SpreadsheetCalculations(0)
            If aSpreadsheetCalculation Is Nothing Then
                m_SpreadsheetCalculations.Remove(aSpreadsheetCalculation)
            Else
                aSpreadsheetCalculation.Delete(Nothing)
            End If
        End While
        While m_Categorisations IsNot Nothing AndAlso m_Categorisations.Count > 0
            Dim aCategorisation = m_Categorisations(0)
            If aCategorisation Is Nothing Then
                m_Categorisations.Remove(aCategorisation)
            Else
                aCategorisation.Delete(Nothing)
            End If
        End While
        While m_Forecasts IsNot Nothing AndAlso m_Forecasts.Count > 0
            Dim aForecast = m_Forecasts(0)
            If aForecast Is Nothing Then
                m_Forecasts.Remove(aForecast)
            Else
                aForecast.Delete(Nothing)
            End If
        End While
        While m_WorkSequences IsNot Nothing AndAlso m_WorkSequences.Any()
            Dim aWorkSequence = m_WorkSequences(0)
            If aWorkSequence Is Nothing Then
                m_WorkSequences.Remove(aWorkSequence)
            Else
                aWorkSequence.Delete(Nothing)
            End If
        End While
        While ReportingGroups IsNot Nothing AndAlso ReportingGroups.Any()
            Dim aReportingGroup = ReportingGroups(0)
            If aReportingGroup Is Nothing Then
                ReportingGroups.Remove(aReportingGroup)
            Else
                aReportingGroup.Delete(Nothing)
            End If
        End While
        While RecurrentPayments IsNot Nothing AndAlso RecurrentPayments.Any()
            Dim aRecurrentPayment = RecurrentPayments(0)
            If aRecurrentPayment Is Nothing Then
                RecurrentPayments.Remove(aRecurrentPayment)
            Else
                aRecurrentPayment.Delete(Nothing)
            End If
        End While

        ' Networks are deleted before reservoirs, and both are gone before the reservoirs
        ' container, planned changes, projects, project groups and fields.
        While m_Networks IsNot Nothing AndAlso m_Networks.Any()
            Dim aNetwork = m_Networks(0)
            If aNetwork Is Nothing Then
                m_Networks.Remove(aNetwork)
            Else
                aNetwork.Delete(Nothing)
            End If
        End While
        While m_Reservoirs IsNot Nothing AndAlso m_Reservoirs.Any()
            Dim aReservoir = m_Reservoirs(0)
            If aReservoir Is Nothing Then
                m_Reservoirs.Remove(aReservoir)
            Else
                aReservoir.Delete(Nothing)
            End If
        End While

        ' The container is used with no Nothing check, so it must exist whenever Delete runs.
        m_ReservoirsContainer.Delete(Nothing)
        m_ReservoirsContainer = Nothing

        While m_PlannedChanges IsNot Nothing AndAlso m_PlannedChanges.Any()
            Dim aPlannedChange = m_PlannedChanges(0)
            If aPlannedChange Is Nothing Then
                m_PlannedChanges.Remove(aPlannedChange)
            Else
                aPlannedChange.Delete(Nothing)
            End If
        End While

        While m_Projects IsNot Nothing AndAlso m_Projects.Count > 0
            Dim aProject = m_Projects(0)

            If aProject Is Nothing Then
                m_Projects.Remove(aProject)
            Else
                aProject.Delete(Nothing)
            End If
        End While

        While m_ProjectGroups IsNot Nothing AndAlso m_ProjectGroups.Count > 0
            Dim aProjectGroup = m_ProjectGroups(0)

            If aProjectGroup Is Nothing Then
                m_ProjectGroups.Remove(aProjectGroup)
            Else
                aProjectGroup.Delete(Nothing)
            End If
        End While

        While m_HCFields IsNot Nothing AndAlso m_HCFields.Count > 0
            Dim aHCField = m_HCFields(0)
            If aHCField Is Nothing Then
                m_HCFields.Remove(aHCField)
            Else
                aHCField.Delete(Nothing)
            End If
        End While

        ' Spreadsheet calculations, work sequences, reporting groups and recurrent payments are
        ' left as empty collections. The fields listed here are set to Nothing.
        m_Forecasts = Nothing
        m_ProjectGroups = Nothing
        m_Projects = Nothing
        m_Networks = Nothing
        m_Reservoirs = Nothing
        m_ActiveNetwork = Nothing
        m_PlannedChanges = Nothing
        m_HCFields = Nothing
        m_Categorisations = Nothing
        m_Categories = Nothing
        Scenarios = Nothing
        ' Only a plain model leaves the application's Models list, raises the GUI update event and
        ' resets the status message. A forecast run skips all three.
        If MeAsForecastRun Is Nothing Then
            If FUTUREApplication.Instance.Models.Contains(Me) Then
                FUTUREApplication.Instance.Models.Remove(Me)
            End If
            Database.RaiseGuiNeedsUpdatingEvent(Me)
            FUTUREApplication.ChangeStatusMessage("Ready", -1)
        End If

        ' The base Delete runs last, after every child and field of this class has been dealt
        ' with.
        MyBase.Delete()
    End Sub
    ''' <summary>
    ''' Does nothing when the run has no database record, or when the lock belongs to a different
    ''' session run ID.
    ''' </summary>
    Friend Sub RemoveLockFromDB()

        Dim aDbRun As DatabaseRun = Me(False)
        If aDbRun IsNot Nothing Then
            If aDbRun.IDofSessionLockingRun = SessionRunID Then
                'because the setsessionlockedrun can be called from the run or from the database, 
                'we avoid recursion by checking SessionRunID and giving it the boolean calledbyrun.
                aDbRun.RemoveLock(False)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The base class assigns the run's new ID first, then each scenario gets its own. The Nothing
    ''' check covers Scenarios after Delete has cleared it.
    ''' </summary>
    Public Overrides Sub SetNewID()
        MyBase.SetNewID()

        If Scenarios IsNot Nothing Then
            For Each aScenario In Scenarios
                aScenario.SetNewID()
            Next
        End If
    End Sub
    ''' <summary>
    ''' Fixed at Model, and RunTypeAsString below gives the matching text.
    ''' </summary>
    Public Overrides ReadOnly Property RunType As DatabaseRun.RunTypes
        Get
            Return DatabaseRun.RunTypes.Model
        End Get
    End Property
    Public Overrides ReadOnly Property RunTypeAsString As String
        Get
            Return "Model"
        End Get
    End Property

    ''' <summary>
    ''' Single quotes in ID are doubled to form an SQL literal, so a'b becomes 'a''b'. Rows are
    ''' ordered by EndDate, so the time-step specifications arrive in date order.
    ''' </summary>
    Private Sub ReadTimeStepsSpecificationFromDb()
        Dim dt As DataTable
        Dim strSQL As String

        strSQL = "SELECT * FROM TimeStepsSpecifications WHERE Run = '" & Replace(ID, "'", "''") & "' ORDER by EndDate"

        dt = Database.OpenDataTable(strSQL, Nothing)
        TimeSteps.ReadSpecificationsFromDataTable(dt)

        dt.Dispose()
    End Sub
    ''' <summary>
    ''' Builds one line per mismatched count, each ending in vbLf, and returns an empty string when
    ''' all counts match. The run's database record is used without a Nothing check, so it must
    ''' exist.
    ''' </summary>
    Public Function GetListOfMissingData() As String
        Dim aListOfMissingData As String = ""
        Dim aDbRun As DatabaseRun = Me(False)
        ' A saved reservoir count of -999 skips every comparison and returns an empty string.
        If aDbRun.NumberOfReservoirs <> -999 Then
            If aDbRun.NumberOfReservoirs <> Reservoirs.Count Then
                aListOfMissingData &= "Reservoirs originally saved = " & aDbRun.NumberOfReservoirs & " ; read now = " & Reservoirs.Count & ". " & vbLf

            End If

            Dim ActualNumberOfWells As Integer = WellElements().Count
            If aDbRun.NumberOfWells <> ActualNumberOfWells Then
                aListOfMissingData &= "Wells originally saved = " & aDbRun.NumberOfWells & "  ; read now = " & ActualNumberOfWells & ". " & vbLf
            End If
            Dim ActualNumberOfNodes As Integer = NumberOfNodes()
            If aDbRun.NumberOfNodes <> ActualNumberOfNodes Then
                ' The comparison uses totals but the message shows nodes net of wells. Saved 12
                ' nodes with 5 wells against 11 read with 5 wells reports "Nodes originally saved
                ' = 7 ; read now = 6".
                aListOfMissingData &= "Nodes originally saved = " & (aDbRun.NumberOfNodes - aDbRun.NumberOfWells).ToString & "  ; read now = " & (ActualNumberOfNodes - ActualNumberOfWells).ToString & ". " & vbLf
            End If

            If aDbRun.NumberOfChanges <> PlannedChanges.Count Then
                aListOfMissingData &= "Planned Changes originally saved = " & aDbRun.NumberOfChanges & "  ; read now = " & PlannedChanges.Count & ". " & vbLf
            End If

            If aDbRun.NumberOfCurbs <> Curbs.Count Then
                aListOfMissingData &= "Curbs originally saved = " & aDbRun.NumberOfCurbs & "  ; read now = " & Curbs.Count & ". " & vbLf
            End If

            If aDbRun.NumberOfProjects <> Projects.Count Then
                aListOfMissingData &= "Projects originally saved = " & aDbRun.NumberOfProjects & "  ; read now = " & Projects.Count & ". " & vbLf

            End If
        End If
        aDbRun = Nothing

        Return aListOfMissingData

    End Function

    ''' <summary>
    ''' put a category for the sales allocation on each node, where necessary
    ''' </summary>
    ''' <returns>returns the number of errors encountered</returns>
    ''' <remarks></remarks>
    Protected Function SetUpCategoriesForSalesAllocationIfNecessary() As Integer
        ' Starts at 0, and one is added per node whose set-up throws.
        Dim nerrors As Integer


        For Each aNetwork As Network In Networks
            ' Only production networks are processed, and nodes in other network types are left
            ' alone.
            If aNetwork.NetworkType = NetworkTypeList.ftProduction Then
                For Each aNode In aNetwork.Nodes
                    ' Each node has its own Try, so one failure is reported and counted while the
                    ' remaining nodes are still processed.
                    Try
                        aNode.SetUpCategoryForSalesAllocationFromNameIfNecessary()
                    Catch ex As Exception
                        nerrors += 1
                        ErrorsFromCoreApp(False, ex, "", Nothing)
                    End Try
                Next
            End If
        Next

        Return nerrors
    End Function

    Friend ReadOnly Property IsReadingFromDatabase As Boolean
        Get
            Return m_IsReadingFromDatabase
        End Get
    End Property
    ''' <summary>
    ''' True only while reading from the database and when the run record's DBformat is below the
    ''' argument. For example, DBformat 40 with argument 42 gives True, and 42 with 42 gives False.
    ''' </summary>
    Friend ReadOnly Property IsReadingFromDatabaseWithOlderFormat(ThanThisDbFormat As Integer) As Boolean
        Get
            Dim ReturnValue As Boolean = False
            If IsReadingFromDatabase And Me(False) IsNot Nothing Then
                If Me(False).DBformat < ThanThisDbFormat Then ReturnValue = True
            End If
            Return ReturnValue
        End Get
    End Property
End Class
