Option Explicit On
Imports FUTURES.Core

Partial Friend Class CreateActivityGroupsFromExcel
    Inherits CreateEntitiesFromExcel

    Protected Overrides ReadOnly Property TitleForOpenFileDialog As String
        Get
            Return MyBase.TitleForOpenFileDialog & "Activity Groups"
        End Get
    End Property

    ''' <summary>
    ''' Returns only the Activity Groups that are newly created. Links, projects, dates and lags are
    ''' written straight to the model while the rows are read, so they take effect even for groups
    ''' that already existed.
    ''' </summary>
    Protected Overrides Function CreateEntitiesFromDataArray(dataArray(,) As Object) As List(Of EntityInModel)
        'Returns the list of entities to be added
        Dim activeModel As Model
        activeModel = frmMainV2.Instance.GetActiveModel(True)
        Dim numColumns As Integer
        numColumns = dataArray.GetLength(1)
        Dim dataRows As Integer
        dataRows = dataArray.GetLength(0)

        Dim thisActivityGroup As ActivityGroup
        Dim problemCounter As Integer
        ' This check sits outside the Try, so a short range throws to the caller instead of going
        ' through ErrorsFromGUI.
        If numColumns < 3 Then
            Throw New ApplicationException("You need to select three columns of data in Excel")
        End If
        Dim row As Integer

        Dim listToDo As New List(Of EntityInModel)

        'Start main code
        Try
            'add new groups
            Dim nameFromExcel As String
            Dim groupsInExcel As New HashSet(Of String)

            For row = 0 To dataRows - 1 'this is extracting the group names from the lst in Excel - no matter how many appear for a given group, the hashset gives a unique set of names
                If Trim(dataArray(row, 0)) <> "" Then
                    groupsInExcel.Add(Trim(dataArray(row, 0)))
                End If
            Next

            ' An existing Activity Group with this name is reused without a message. Only names
            ' with no group are checked for a clash with an entity of another class.
            For Each nameFromExcel In groupsInExcel
                If activeModel.ActivityGroupFoundFromName(nameFromExcel, False) Is Nothing Then
                    Dim entityFound As EntityInModel
                    entityFound = activeModel.EntityFoundFromName(nameFromExcel)
                    'an entity of this class or any other class with this name doesn't exist. Create a new activity group (if an entity of another class with this name exists - will produce error message indicating clash)
                    If entityFound Is Nothing Then
                        thisActivityGroup = New ActivityGroup(activeModel, nameFromExcel)
                        listToDo.Add(thisActivityGroup)
                    Else
                        ' A clashing name is counted once, however many rows repeat it.
                        problemCounter += 1
                        LogEntry.WriteToLog("Unable to create an Activity Group called '" & nameFromExcel & "' since the name already in use by a " & entityFound.GetType.Name, False, frmMainV2.Instance.GetActiveModel(True), LogEntryTypes.Input_Error)
                    End If
                End If
            Next

            'set the dates and lags
            Dim thisProject As Project
            Dim lagFromExcel As Double
            Dim thisActivity As Activity
            Dim activityNameFromExcel As String
            Dim groupProperties As ActivityGroupProperties
            Dim existingCompletionDatesOfActivityGroup As New Dictionary(Of ActivityGroupProperties, Date)

            For row = 0 To dataRows - 1 'this is extracting the group names from the list in Excel - any blank cells are ignored
                thisActivityGroup = activeModel.ActivityGroupFoundFromName(Trim(dataArray(row, 0)), False)
                If Not thisActivityGroup Is Nothing Then
                    activityNameFromExcel = Trim(dataArray(row, 1))
                    thisActivity = activeModel.ActivityFoundFromName(activityNameFromExcel, False)
                    If thisActivity Is Nothing Then
                        problemCounter += 1
                        LogEntry.WriteToLog("Unable to find an Activity called '" & activityNameFromExcel & "'.", False, frmMainV2.Instance.GetActiveModel(True), LogEntryTypes.Input_Error)
                    Else
                        'the group should be assigned a project based on its dependent activity if a project is not already specified
                        If thisActivityGroup.Project Is Nothing And thisActivity.Project IsNot Nothing Then
                            thisProject = thisActivity.Project
                        Else
                            thisProject = Nothing 'if not needed set this to Nothing 
                        End If
                        If IsNumeric(dataArray(row, 2)) Then
                            lagFromExcel = CType(dataArray(row, 2), Double)
                        Else
                            lagFromExcel = 0
                        End If
                        ' Cleared for each row so that only this activity's dates are reapplied.
                        existingCompletionDatesOfActivityGroup.Clear()
                        Dim thisScenario As Scenario
                        For Each thisScenario In activeModel.Scenarios
                            'if new dates are not used then the completion date is after the dependent activities is started, this allows checking of errors
                            groupProperties = thisActivityGroup.ScenarioEntity(thisScenario)
                            ' The completion date is computed only for scenarios that use default
                            ' dates: the activity's TerminationDate minus the lag. For example, 10
                            ' March with a lag of 3 gives 7 March, and a lag of 0.5 gives noon on
                            ' 9 March.
                            If groupProperties.IsUsingDefaultDates Then
                                Dim actualAcitivityStartDate As Date = CType(thisActivity.ScenarioEntity(thisScenario), ActivityBaseProperties).TerminationDate
                                Dim calculatedActivityGroupCompletionDate As Date = actualAcitivityStartDate.AddDays(-lagFromExcel)
                                existingCompletionDatesOfActivityGroup.Add(groupProperties, calculatedActivityGroupCompletionDate)
                            End If
                        Next
                        'rule is that setting dependent activity must go first
                        thisActivity.ActivityGroup = thisActivityGroup
                        If Not thisProject Is Nothing Then
                            thisActivityGroup.Project = thisProject
                        End If
                        ' The dates are captured before linking and written back only after the
                        ' link and the project are set, so these values are the last ones written.
                        For Each kvp As KeyValuePair(Of ActivityGroupProperties, DateTime) In existingCompletionDatesOfActivityGroup
                            kvp.Key.TerminationDate = kvp.Value
                        Next
                        ' Every scenario of the activity gets the termination linkage with this
                        ' row's lag.
                        For Each scenarioProperties As ActivityProperties In thisActivity.ScenarioEntities
                            'if no new completion date, set up in link. if there is a new completion date, this will be overwritten by the setting of the new dates.
                            scenarioProperties.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd
                            scenarioProperties.CompletionLag = lagFromExcel
                        Next
                    End If

                End If
            Next
            If problemCounter > 0 Then
                MsgBox("Number of problems encountered = " & CStr(problemCounter) & ". For details, click on 'Tools/View Log of Current Session' from the main menu",
                             MsgBoxStyle.Exclamation)
            End If

        Catch ex As Exception
            ' Work done before the exception stays in the model, and the groups collected so far
            ' are still returned.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

        Return listToDo
    End Function

    ''' <summary>
    ''' The defaults expect three columns (group, activity, lag) starting below a header row.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
        'managing the defaults for textboxes
        DataBox.Text = "Sheet1!A2:C200" 'default 
        TextWorkbook.Text = "C:\Activity Groups.xlsx" 'default 
        LabelColumnContent.Text = "Data should be in columns arranged  - Name of Activity Group (can be repeated), Name of Activity (new Well, Planned Change or Curb) , Lag (number of days between the end of the Activity Group (e.g. drilling of well) and the completion of the Activity (e.g. hook-up of well))" 'usually depends on the option chosen e.g. delete modifier
        LabelOverview.Text = "This option creates new Activity Groups from a listing in Excel of Activity Groups and the Activities that belong to the Groups. A typical Activity Group might correspond to the drilling of Well 'P25' (to be part of Work Sequence 'Rig 2'), while the dependent Activities might correspond to 'Shut in wells on nearby slots', 'Reopen wells on nearby slots', 'Start P25 production after hook-up'. "
        LabelRange.Text = "Excel range containing the list of Activity Groups and Activities - e.g. 'Sheet1'!A2:C200 or named range. Do NOT include header."

        MyBase.Location = New System.Drawing.Point(0, 0)
        Me.Text = "Create Activity Groups from Excel list"
    End Sub

    Private Sub CreateCurbsFromExcel_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' below juggling to deal wiht resizing.
        Try
            ' The size is set on Load. A failure is reported, not thrown.
            Me.ClientSize = New Size(645, 280)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

End Class
