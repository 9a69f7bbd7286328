' Main-form handlers for startup, shutdown, licence reading, help, approvals and calculation, plus
' a tool that removes empty model entities. Loading applies the saved user settings, prepares the
' MRU menus, map alignment, utility folder and quick access toolbar, and always closes the splash
' page at the end. Closing first closes every model and can be cancelled by any model or by the
' user while server jobs run. Only after that does it save window bounds and settings, drain the
' background database transactions and shut the core application down. Most handlers send any
' exception to ErrorsFromGUI instead of letting it escape the event.
Imports System.Data.Common
Imports System.IO
Imports FUTURES.Core
Imports MindFusion
Imports Syncfusion.Data
Imports Syncfusion.Office
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Tools
Imports FUTURES.Core.FUTURESSupportingFunctions


Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

#Region "Properties"

#End Region ' Properties

    ' Tools
    '*******
    Private Sub DeleteEmptyEntitiesToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles DeleteEmptyEntitiesToolStripButton.Click

        ' Holds the candidates for one entity type at a time. It is reused by every phase and
        ' emptied after each one, so one phase's candidates never reach another phase's delete.
        Dim ObjectList As New List(Of EntityInModel)
        Dim ModelCand As Model
        Try

            ' A Nothing result means there is no model to clean, so the handler ends without any
            ' message.
            ModelCand = GetActiveModel(True)
            If ModelCand Is Nothing Then Exit Sub
            ' Counts entities actually deleted. NumDeleted counts entities found, whether or not
            ' the user agreed. Only this count decides whether the edit is submitted at the end.
            Dim IsSomeObjectRemoved As Integer = 0

            ' All deletions from every phase go into this one edit, so a single submit at the end
            ' records them together for undo.
            Dim DeleteTransaction As New UserEdit(ModelCand, "Deleting empty entities")
            Dim NumDeleted As Integer
            Dim NumObjects As Integer

            ' First do Reservoirs
            '*********************
            For Each Reservoir In ModelCand.Reservoirs
                ' Candidates are collected first and deleted in a second loop, so no entity is
                ' deleted while the model's own collection is being enumerated.
                If Reservoir.WellSegments.Count = 0 Then ObjectList.Add(Reservoir)
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " Reservoirs with no WellSegments. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting all Reservoirs with no WellSegments") Then
                    ' If the user answers No, the candidates still count in NumDeleted but not
                    ' here, so no edit is submitted for them.
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each Reservoir In ObjectList
                        Reservoir.Delete(DeleteTransaction)
                    Next
                End If
                ' Because this runs only when there were candidates, an empty list stays empty for
                ' the next phase without needing a Clear.
                ObjectList.Clear()
            End If

            ' Next do HCFields:
            '*********************
            For Each HCField In ModelCand.HCFields
                ' Fields are checked only after the Reservoir deletions above have run, so the
                ' order of the phases goes from lower-level to higher-level entities.
                If HCField.Reservoirs.Count = 0 Then ObjectList.Add(HCField)
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " Fields with no Reservoirs. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting all Fields with no Reservoirs") Then
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each HCField In ObjectList
                        HCField.Delete(DeleteTransaction)
                    Next
                End If
                ObjectList.Clear()
            End If

            ' Next do Nodes:
            '******************
            Dim NodeSet As New HashSet(Of Node)
            ' Passed with NodeSet to GetIsEmptyOfWells for each network's head node. Only NodeSet
            ' is read afterwards to choose the nodes to delete.
            Dim OtherNodeSet As New HashSet(Of Node)
            Dim count = 0
            ' Each pass collects the nodes that have no lower WellSegments across every network.
            ' Only the first pass (count = 0) shows the prompt; later passes delete without
            ' asking. The loop ends when the user answers No, when a pass finds no nodes or after
            ' 101 passes (count runs 0 to 100).
            Do
                NodeSet.Clear()
                OtherNodeSet.Clear()
                For Each ModelNetwork In ModelCand.Networks
                    ModelNetwork.HeadNode.GetIsEmptyOfWells(NodeSet, OtherNodeSet)
                Next
                NumObjects = NodeSet.Count
                If NumObjects > 0 Then
                    ' NumDeleted grows on every pass. For example, a first pass finding 3 nodes
                    ' and a second finding 1 adds 4 in total.
                    NumDeleted += NumObjects
                    If count > 0 OrElse MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are at least " & CStr(NumObjects) & " Nodes with no lower WellSegments. Do you wish to delete them all?",
                                                                                           vbYesNo + vbQuestion, "FUTURES - deleting all Nodes with no WellSegments") Then
                        IsSomeObjectRemoved += NodeSet.Count
                        For Each NodeCand In NodeSet
                            NodeCand.Delete(DeleteTransaction)
                        Next
                    Else
                        Exit Do
                    End If
                End If
                ' A No answer leaves through Exit Do before this line, so after a refusal count
                ' never passes 0.
                count += 1
            Loop Until NumObjects = 0 Or count > 100

            ' Next do Networks:
            '********************
            For Each Network In ModelCand.Networks
                ' Networks are checked after the node passes, so nodes deleted above are already
                ' gone when IsEmpty is evaluated.
                If Network.IsEmpty() Then ObjectList.Add(Network)
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " empty Networks. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting empty Networks") Then
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each Network In ObjectList
                        Network.Delete(DeleteTransaction)
                    Next
                End If
                ObjectList.Clear()
            End If

            ' Next do Projects:
            '********************
            For Each Project In ModelCand.Projects
                ' Projects, ProjectGroups and ReportingGroups each decide emptiness through their
                ' own IsEmpty member.
                If Project.IsEmpty() Then ObjectList.Add(Project)
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " empty Projects. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting empty Projects") Then
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each Project In ObjectList
                        Project.Delete(DeleteTransaction)
                    Next
                End If
                ObjectList.Clear()
            End If

            ' Next do ProjectGroups:
            '************************
            For Each ProjectGroup In ModelCand.ProjectGroups
                If ProjectGroup.IsEmpty() Then ObjectList.Add(ProjectGroup)
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " empty Projects Groups. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting empty Project Groups") Then
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each ProjectGroup In ObjectList
                        ProjectGroup.Delete(DeleteTransaction)
                    Next
                End If
                ObjectList.Clear()
            End If

            ' Next do ReportingGroups:
            '************************
            For Each RG In ModelCand.ReportingGroups
                If RG.IsEmpty = True Then ObjectList.Add(RG)
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " empty Reporting Groups. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting empty Project Groups") Then
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each RG In ObjectList
                        RG.Delete(DeleteTransaction)
                    Next
                End If
                ObjectList.Clear()
            End If

            ' Next do Categories:
            '*********************
            For Each cat As Category In ModelCand.Categories
                ' A category counts as empty when no entity has it as its value. Categories still
                ' used for sales allocation are removed from the list below.
                If cat.EntitiesWithMyValue.Count = 0 Then ObjectList.Add(cat)
            Next
            ' last Removed all the sales to customer categories that are needed for the sales allocations
            For Each Network In ModelCand.Networks
                ' Only sales points in production networks protect their allocation category.
                ' Categories of other network types stay candidates if unused.
                If Network.NetworkType = NetworkTypeList.ftProduction Then
                    For Each Node In Network.Nodes
                        If Node.IsSalesPoint = True Then
                            Dim cat = Node.CategoryForSalesAllocation
                            If cat Is Nothing = False Then
                                ' Contains is checked first because a sales-point category with
                                ' entities attached was never added to the list.
                                If ObjectList.Contains(cat) = True Then
                                    ObjectList.Remove(cat)
                                End If
                            End If
                        End If
                    Next
                End If
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " empty Categories. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting empty Categories") Then
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each cat In ObjectList

                        cat.Delete(DeleteTransaction)
                    Next
                End If
                ObjectList.Clear()
            End If

            ' Next do Categorisations:
            '*************************
            For Each Catn In ModelCand.Categorisations
                ' Categorisations come after Categories, so a categorisation whose last categories
                ' were just deleted is checked in the same run.
                If Catn.Categories.Count = 0 Then ObjectList.Add(Catn)
            Next
            NumObjects = ObjectList.Count
            If NumObjects > 0 Then
                NumDeleted += NumObjects
                If MsgBoxResult.Yes = EvvezoTaskDialog.EvvezoMsgBox("There are " & CStr(NumObjects) & " empty Categorisations. Do you wish to delete them all?",
                                                                      vbYesNo + vbQuestion, "FUTURES - deleting empty Categorisations") Then
                    IsSomeObjectRemoved += ObjectList.Count
                    For Each Catn In ObjectList
                        Catn.Delete(DeleteTransaction)
                    Next
                End If
                ObjectList.Clear()
            End If
            ' Finishe
            '***********
            If NumDeleted = 0 Then EvvezoTaskDialog.EvvezoMsgBox("All Reservoirs, Fields, Projects, Project Group are non-empty, so none have been deleted.",
                                                                   vbExclamation, "FUTURES - deleting empty Entities")
            ' The edit is submitted, and listeners told the user action is complete, only when at
            ' least one entity was deleted. Refusing every prompt leaves the model untouched.
            If IsSomeObjectRemoved > 0 Then
                DeleteTransaction.SubmitGroupToDbForUndoChanges()
                ModelCand.RaiseUserActionCompletedEvent(Me)
            End If

        Catch ex As Exception
            ' An exception part way through skips the submit above, so deletions already issued
            ' are never sent as an undo group.
            Call ErrorsFromGUI(True, ex)
        End Try
    End Sub

    Private Sub ModelApprovalsToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ModelApprovalsToolStripButton.Click

        Try

            ' The dialog is created before choosing what to initialise it with. Using disposes it
            ' once ShowDialog returns.
            Using openForm As New frmFreezeRun

                Dim selectedRunSet As Boolean = False

                ' The initial selection depends on which dock page is active. The models page uses
                ' the database run the active model was opened from. The databases page uses the
                ' explorer's selected item or, failing that, its database.
                If (Me.ActiveDock Is Me.ModelsDockPage) Then
                    ' The freeze DB window sets the radio buttons according to what passed into the Initalize method
                    ' In this case prepare it to set the the radio check buttons to the currently selected Run
                    '  (and also select the same radio button - Using Runs)
                    Dim ActiveMdl = Me.GetActiveModel(False)
                    If (ActiveMdl Is Nothing = False) Then
                        ' Has the Database record of this Run been selected?
                        Dim RunInDBStore = ActiveMdl.DatabaseRunOpenedFrom(False)
                        If (RunInDBStore Is Nothing = False) Then
                            openForm.Initialize(RunInDBStore)
                            selectedRunSet = True
                        End If
                    End If

                ElseIf (Me.ActiveDock Is Me.DatabasesDockPage) Then
                    ' If the active database explorer has a selected database item
                    '     use it to set the check radio buttons
                    'otherwise use the database of the Database explorer
                    Dim DBStoreGUI = Me.GetActiveDBExplorer()
                    If (DBStoreGUI Is Nothing = False) Then
                        If (DBStoreGUI.SelectedDBItem Is Nothing = False) Then
                            openForm.Initialize(DBStoreGUI.SelectedDBItem)
                        Else
                            openForm.Initialize(DBStoreGUI.Database)
                        End If
                        selectedRunSet = True
                    End If
                End If

                ' Fallback when neither dock page supplied a selection: use the active database.
                ' If there is none, the dialog opens without Initialize being called.
                If (selectedRunSet = False) Then
                    Dim ActiveDBStore = Me.GetActiveDatabase()
                    If (ActiveDBStore Is Nothing = False) Then
                        openForm.Initialize(ActiveDBStore)
                    End If
                End If

                openForm.ShowDialog(Me)

            End Using
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try

    End Sub

    Private Sub HelpContentsToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles HelpContentsToolStripButton.Click
        Try
            Call Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TableOfContents)
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try

    End Sub

    Private Sub HelpSearchToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles HelpSearchToolStripButton.Click
        Try
            ' An empty search string opens the help file's search page with no query filled in.
            Call Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.Find, "")
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try

    End Sub

    Private Sub ReleaseNotesToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ReleaseNotesToolStripButton.Click
        Try
            ShowChangeLog()
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the same contents page as the Help Contents button when the title-bar help button is
    ''' clicked.
    ''' </summary>
    Private Sub frmMainV2_HelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Try
            Call Help.ShowHelp(Me, HelpProvider1.HelpNamespace, HelpNavigator.TableOfContents)
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try

    End Sub

    Private Sub frmMainV2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            My.Application.UpdateSplashPageStatus("Applying user settings ...")

            ' A second session started by double-clicking closes at once. Finally still resets the
            ' cursor and closes the splash page.
            If m_IsSecondSessionFromDoubleClicking = True Then
                Me.Close()
                Exit Sub
            Else
                ' Registers topic 2000 as the F1 help target for the whole form.
                Call SetHelpTopicID(Me, 2000)
            End If


            Call UpdateFuturesImagesWithOilColor()
            ' Initialise Recently opened Databases and Models
            ' Throw exception if the xml have not been correctly written or read
            ' They should have caught any save settings errors from the form_closing methods
            m_MRUDatabases = New MenuItemsMRUList(MyFutureUserSettings.GetMRU("Databases"),
                                                  OpenDatabaseToolStripDropDownButton, False)

            ' Model MRU entries use the double-entry list, keeping model and database together.
            ' The database MRU uses the single-entry list.
            m_MRUFutureModels = New MenuItemMRUListDoubleEntry(MyFutureUserSettings.GetMRU("ModelsInDatabases"),
                                                                OpenModelToolStripDropDownButton, False)

            ' A blank setting means first start or reset settings. Stored XML that fails to
            ' deserialise also falls back to fresh defaults rather than failing the load.
            If String.IsNullOrWhiteSpace(MyFutureUserSettings.MapAlignmentXML) Then
                ' When FUTURES is first started or settings have been reset, then initialize defaultMapAlignments
                '   Changes are saved as the settings change
                m_defaultMapAlignment = New MapAlignmentSettings()
            Else
                Try
                    m_defaultMapAlignment = XMLUtilities.DeserializeFromXMLString(Of MapAlignmentSettings)(MyFutureUserSettings.MapAlignmentXML)
                Catch ex As Exception
                    m_defaultMapAlignment = New MapAlignmentSettings()
                End Try

            End If

            ' Runs before the background JIT thread starts. It may open the options dialog so that
            ' a utility folder is chosen early.
            Call EnsureUtilityDirectoryExists()

            Call StartBackgroundThreadForJITcompilation()

            My.Application.UpdateSplashPageStatus("Finalizing setup ...")
            ' Get the setting is being stored in application folder
            If MyFutureUserSettings.CoreSettings.SafeStart Then
                Call DeleteQuickAccessToolbarUserSettings()
            Else
                Call LoadQuickAccessToolbar()
            End If

            ' Access DBs under the FUTUREMessages folder so that they are processed
            Dim undoDatabase = FUTUREApplication.Instance.DBForUndoChanges
            ' Menus and toolstrips are refreshed only after the MRU lists and toolbar are ready,
            ' so their state is complete.
            Call RefreshMenuItemsAndToolstrips()

            ' The user is warned when the process is not running with server garbage collection (Mono has none).
            If System.Runtime.GCSettings.IsServerGC = False AndAlso Type.GetType("Mono.Runtime") Is Nothing Then EvvezoTaskDialog.EvvezoMsgBox("Problem with memory management (i.e. IsServerGC = FALSE). Please contact Evvezo - tel +44 20 7946 0000 or email helpdesk@vendor.example. ",
                                                                    MsgBoxStyle.Critical, "Evvezo FUTURES")

        Catch ex As Exception
            ' The Try around the save keeps a failure to save settings from hiding the original
            ' load error, which is still reported below.
            Try
                ' If there is an error loading up the Futures program, it is possible that the save settings 
                MyFutureUserSettings.CoreSettings.SafeStart = True
                ' Saving SafeStart now makes the next start skip loading the quick access toolbar
                ' settings.
                MyFutureUserSettings.Save()

            Catch ex2 As Exception

            End Try

            Call ErrorsFromGUI(True, ex)

        Finally
            ' Runs on success, error and the early second-session exit, so the splash page never
            ' stays open.
            Call SetToDefaultCursor()
            My.Application.CloseSplashPage()

        End Try


    End Sub

    Private Function CheckSecurity() As Boolean
        ' The licence level is refreshed from settings before it is tested, so the check uses the
        ' current settings.
        Call ReadLicenceLevelFromSettings()
        ' Only the Community level asks for a PIN. Every other level passes without a dialog.
        If FuturesCoreApp.LicenceLevelHeld = LicenceLevels.Community Then
            Using form As New EnterPinForm()
                form.ShowDialog()
                ' The PIN form's SecurityOK result is returned after the form closes.
                Return form.SecurityOK
            End Using
        End If

        Return True
    End Function

    Private Function GetCommandLineArgs() As String
        ' Only the first command-line argument is used. With no arguments an empty string is
        ' returned.
        Dim CommandOpenDB = String.Empty

        If My.Application.CommandLineArgs.Count > 0 Then
            CommandOpenDB = My.Application.CommandLineArgs.Item(0)
        End If

        Return CommandOpenDB

    End Function

    Friend Sub ReadLicenceLevelFromSettings()
        'Read Licence Info
        '******************

        Dim value As Double
        ' Stays Nothing except on the database-authorisation path. UpdateLicenseLevel gets
        ' whichever database was used, or Nothing.
        Dim licenceDB As FUTUREDatabase = Nothing

        ' A community licence skips both code sources and passes an empty code with no database.
        If MyFutureUserSettings.IsUsingCommunityLicence Then
            Call FuturesCoreApp.UpdateLicenseLevel("", Nothing)
            Return
        End If


        If MyFutureUserSettings.AuthorisationFromDatabase = True Then
            Try
                ' Throw error if there are problems logging on to the Authoristion code (Network issues etc)
                licenceDB = FuturesCoreApp.FutureDatabaseFromAddress(MyFutureUserSettings.DatabaseForLicenseAuthorisation)
            Catch ex As Exception
                ' Connection failures are wrapped with user guidance, keeping the original
                ' exception as the inner exception.
                Throw New FUTUREException(
                    String.Format("Error encountered when trying to log on to database with license authorisation code. " &
                                  "Error message = {0}", ex.Message) & Environment.NewLine & Environment.NewLine &
                                  "If this problem persists, you will need to use another database or license authoristion per machine.", ex)
            End Try

            ' If no licence database came back, value keeps its default of 0.
            If licenceDB Is Nothing = False Then
                value = licenceDB.LicenseCode
            End If

        Else
            value = MyFutureUserSettings.AuthorisationCode
        End If

        ' The Double code is turned into text for the update. For example, a code of 0 gives "0".
        Call FuturesCoreApp.UpdateLicenseLevel(CStr(value), licenceDB)

    End Sub


    Public Sub SetHelpTopicID(ctl As Control, helpTopicID As Integer)
        ' Makes F1 on the control open a help topic by ID. For example, 2000 becomes the keyword
        ' "2000", read as a topic ID.
        With HelpProvider1
            .SetShowHelp(ctl, True)
            .SetHelpNavigator(ctl, HelpNavigator.TopicId)
            .SetHelpKeyword(ctl, helpTopicID.ToString)
        End With
    End Sub

    Private Sub EnsureUtilityDirectoryExists()
        Try
            ' The options dialog is shown only when the configured utility folder does not exist.
            ' An existing folder is left as it is.
            If My.Computer.FileSystem.DirectoryExists(FUTUREApplication.Instance.UtilityDirectory) = False Then
                EvvezoTaskDialog.EvvezoMsgBox("FUTURES needs to know which folder it should use to store temporary utility files." &
                                                " You will be prompted for a suitable location. (If you wish, later on," &
                                                " to change the folder, click on 'Tools/Option...').", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Using form As New frmOptions
                    ' The folder box is cleared so the user picks a location rather than
                    ' confirming the missing one.
                    form.utilityFolderBox.Text = ""
                    Call form.ShowDialog(Me)
                End Using
            End If
        Catch ex As Exception
            'Silently do not set the utility directory
        End Try
    End Sub

#Region "Form Closed"

    Friend Function CreateNewModel(Optional ModelName As String = "", Optional ModelDB As FUTUREDatabase = Nothing, Optional ModelDBFolderID As String = "") As Model
        Try
            ' There is no Catch here, so errors from API.CreateNewModel or AddModelGUI reach the
            ' caller. Finally still restores the cursor.
            Call SetToWaitCursor()
            Dim modelCand As Model = API.CreateNewModel(ModelName, ModelDB, ModelDBFolderID)
            ' The new model is handed to AddModelGUI before it is returned to the caller.
            Call Me.AddModelGUI(modelCand)
            Return modelCand
        Finally
            Call SetToDefaultCursor()
        End Try
    End Function

    Private Sub frmMainV2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Try

            e.Cancel = False
            ' IsClosing is set before models are closed, and set back on every cancel path, so it
            ' stays true only when the exit goes ahead.
            IsClosing = True

            ' Close all open models
            Dim cand As Model
            ' Walks the models from the last index down, so earlier indices stay valid if closing
            ' a model removes it from the list.
            For i = FUTUREApplication.Instance.Models.Count To 1 Step -1
                cand = FUTUREApplication.Instance.Models(i - 1)
                If Not (cand Is Nothing) Then
                    ' If any model refuses to close, the whole exit is cancelled. Models already
                    ' closed stay closed.
                    If CloseModel(cand, True) = False Then
                        e.Cancel = True
                        IsClosing = False
                        Exit Sub
                    End If
                End If
            Next

            If FUTUREApplication.Server.IsRunning Then
                ' With the job server running, the user can cancel the exit. Continuing stops the
                ' worker before anything else is torn down.
                If Not EvvezoTaskDialog.ShowYesNoPrompt(Me, $"Server queue worker is running with {FUTUREApplication.Server.NumRunningJobs} jobs executing. Do you want to continue closing?", False, "Job Server Running", "Job Server Running", "", System.Windows.Forms.TaskDialogIcon.Warning) Then
                    e.Cancel = True
                    IsClosing = False
                    Return
                End If

                FUTUREApplication.Server.StopWorker()
            End If

            ' Close all the docked windows pages so the docking bounds is remembered
            For Each gui As FutureGUIDock In m_TabsAndDocksMap.Values
                gui.CloseAllDockedControls()
            Next

            ' RestoreBounds gives the normal-state position and size even while the form is
            ' maximised or minimised. The window state is stored separately.
            Dim bounds = Me.RestoreBounds
            MyFutureUserSettings.MainFormLeft = bounds.Left
            MyFutureUserSettings.MainFormTop = bounds.Top
            MyFutureUserSettings.MainFormWidth = bounds.Width
            MyFutureUserSettings.MainFormHeight = bounds.Height
            MyFutureUserSettings.MainFormWindowState = Me.WindowState

            MyFutureUserSettings.Save()

            Call SaveQuickAccessToolbar()

            SetMicePointers(Cursors.WaitCursor)
            ' ToList takes a snapshot, so pausing each database cannot disturb the enumeration of
            ' the in-use collection.
            For Each DB As GenericWriteableDatabase In FUTUREApplication.Instance.FutureDatabasesInUse.ToList
                DB.PauseUntilBackgroundTransactionsExecuted("Pausing on application Exit")
            Next

            ' The password handler is detached before the core shuts down.
            RemoveHandler FuturesCoreApp.RequestFilePassword, AddressOf FUTUREApplicationInGUI.HandleRequestFilePassword
            FuturesCoreApp.ShutDown()

            ' Closes the remaining MDI child forms after the core has shut down.
            For Each frm As Form In Me.MdiChildren
                If frm Is Me = False Then
                    frm.Close()
                End If
            Next
        Catch ex As Exception

        Finally
            ' Clearing the core application references only on a real exit keeps them usable when
            ' closing was cancelled.
            If Not e.Cancel Then ' a cancelled exit keeps the program running
                FuturesCoreApp = Nothing
                FuturesAppInGUI = Nothing
            End If
        End Try

    End Sub
#End Region


#Region "BOTH OVERVIEW AND ABSTRACT TABS"

    Private Sub CalculateToolStripButton_Click(sender As Object, e As EventArgs) Handles SaveWithCalcOnHomeTabToolStripButton.Click, SaveWithCalcOnFileTabToolStripButton.Click
        Try
            ' A missing model is handled inside ShowCalculateModelDialog with an information
            ' message.
            ShowCalculateModelDialog(Me.GetActiveModel(True))
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Cancel without opening the dialog when there is no model or the user lacks calculate
    ''' privileges in its database. Otherwise it returns the final form's own dialog result.
    ''' </summary>
    Public Function ShowCalculateModelDialog(ByVal modelToCalculate As Model) As DialogResult
        If modelToCalculate Is Nothing Then
            EvvezoTaskDialog.ShowInformationMessage(Me, "There is no open model to calculate.", "", "", "")
            Return DialogResult.Cancel
        End If

        ' Privileges are read from the model's own database, so the same user may calculate in one
        ' database and not in another.
        If modelToCalculate.Database.CalculatePrivs = False Then
            EvvezoTaskDialog.ShowWarningMessage(
                Me,
                $"You do not have 'Calculate Forecasts' privileges in the database '{modelToCalculate.Database.Address}'.",
                "Insufficient Privileges",
                "",
                "(To check your privileges, go to 'File' tab, and click on 'Users and Admins')")
            Return DialogResult.Cancel
        End If

        ' Using disposes the final form once ShowDialog returns its result.
        Using FormFinal As New finalform(modelToCalculate)
            Return FormFinal.ShowDialog(Me)
        End Using
    End Function

    Private Sub HelpCreditsToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles HelpCreditsToolStripButton.Click
        Try
            Using frm As New frmCredits
                frm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Opens the chart-export dialog modally. It is disposed on return, and errors go to
    ''' ErrorsFromGUI.
    ''' </summary>
    Private Sub ExportChartAsPictureToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles ExportChartAsPictureToolStripButton.Click
        Try
            Using JPEGform As New JPEGDeclinePlots
                JPEGform.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Call ErrorsFromGUI(True, ex)
        End Try

    End Sub

End Class
