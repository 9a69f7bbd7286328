' Handles the main form's ribbon buttons, tab switching and dock events, and manages open models
' from creation through saving to closing. Models and their GUI controls are paired in
' ModelAndGUIMap: AddModelGUI fills it and subscribes to each model's job-ended event, and
' CloseModel unsubscribes, deletes the model and removes the pair. The Active* properties and Get*
' functions work out the current dock, model, map, explorer and database from the selected tab.
' Most handlers start from GetActiveMap or GetActiveModel and skip their work, or show a message,
' when that yields Nothing. FileSaveFromGUI resolves a target database, settles name conflicts
' with any existing run, then writes the model and updates the recent-item settings. Every event
' handler here catches exceptions and passes them to Utilities.ErrorsFromGUI.
Imports FUTURES.Core

Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

#Region "Form Events"
    ''' <summary>
    ''' Opens the technical reference document at a fixed address through Utilities.OpenURL; a
    ''' failure to open it is caught and reported through ErrorsFromGUI instead of escaping the
    ''' click handler.
    ''' </summary>
    Private Sub TechnicalReferenceToolStripButton_Click(sender As Object, e As EventArgs) Handles TechnicalReferenceToolStripButton.Click
        Try
            FUTURES.Core.Utilities.OpenURL("https://docs.example/downloads/FutureTechnicalReference.pdf")
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Same pattern as the technical reference button, opening the customer support page instead.
    ''' </summary>
    Private Sub CustomerSupportToolStripButton_Click(sender As Object, e As EventArgs) Handles CustomerSupportToolStripButton.Click
        Try
            FUTURES.Core.Utilities.OpenURL("https://helpdesk.example/support/home")
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the chatbot form on first use and builds it again after the user has closed it, since
    ''' a closed form is disposed. Callers reading this property therefore get an instance that is
    ''' not disposed. Each instance is given the same m_sharedOpenAIClient.
    ''' </summary>
    Private ReadOnly Property AIForm As FormChatbotAI
        Get
            If m_AIForm Is Nothing OrElse m_AIForm.IsDisposed Then
                m_AIForm = New FormChatbotAI(m_sharedOpenAIClient)
            End If
            Return m_AIForm
        End Get
    End Property

    ''' <summary>
    ''' Every reference goes through the AIForm property, so if the form was closed between clicks a
    ''' new one is built before it is shown or activated.
    ''' </summary>
    Private Sub ChatBotToolStripButton_Click(sender As Object, e As EventArgs) Handles ChatBotToolStripButton.Click
        ' Do not use myAIForm here - it can change if form is closed and has to be recreated and tehre is a danger of a hanging reference
        Try
            ' A visible form is restored if minimized and brought to the front; a hidden or newly
            ' built one is shown with this form as its owner.
            If AIForm.Visible Then
                If AIForm.WindowState = FormWindowState.Minimized Then
                    AIForm.WindowState = FormWindowState.Normal
                End If
                AIForm.Activate()
            Else
                AIForm.Show(Me)
            End If
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Runs on every main tab switch: it re-applies the dock's active control, refreshes the header
    ''' and the ribbon's enabled state, and for an empty databases tab may look up the active
    ''' model's database.
    ''' </summary>
    Private Sub MainTabControlAdv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MainTabControlAdv.SelectedIndexChanged
        ' Record currently selected item;
        Try

            Dim MyActiveDock As FutureGUIDock = GetDock(MainTabControlAdv.SelectedTab)
            ' This re-sets the focus depending on what has been selected and so that all visible models return true to IsDockedGUIVisible's check of activecontrol
            MyActiveDock.ActiveDockedControl = MyActiveDock.ActiveDockedControl

            RefreshFormHeader(False)

            ' The map layout ribbon controls depend on GetActiveMap, which only returns a map
            ' while the models tab is selected, so they are re-evaluated on each tab switch.
            UpdateMenuVisibility()

            ' If databases tab is selected and the database explorer is not open - look for database of the active model
            If MainTabControlAdv.SelectedTab Is DatabasesTabPageAdv AndAlso DatabasesDockPage.IsDockEmpty Then
                ' Reached only when the databases tab is shown with nothing docked in it.
                ' GetActiveModel(True) still finds the model active in the models dock even though
                ' that tab is not selected. When that model came from a database run, its database
                ' address is passed to FindExplorerInMDI.
                Dim myActiveModel As Model = GetActiveModel(True)
                If myActiveModel?.DatabaseRunOpenedFrom Is Nothing = False Then
                    FindExplorerInMDI(GetActiveModel(True).Database.Address)
                End If
            End If

        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' The four docks share this handler. A caption change only reaches the form header when it
    ''' comes from the dock on the selected tab, so caption changes in docks on other tabs are
    ''' ignored.
    ''' </summary>
    Private Sub ActiveCaptionChanged_Handler(sender As Object, e As Core.FUTURESEventArgs) Handles DatabasesDockPage.ActiveCaptionChanged,
        ModelsDockPage.ActiveCaptionChanged,
        ChartsDockPage.ActiveCaptionChanged,
        ReportsDockPage.ActiveCaptionChanged
        Try
            If sender Is ActiveDock Then
                RefreshFormHeader(False)
            End If
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When the last control in the active charts or reports dock closes and the models dock still
    ''' holds something, the selection moves to the models tab instead of staying on the empty page.
    ''' Closures in the databases or models dock, or in a dock that is not selected, leave the
    ''' selection as it is.
    ''' </summary>
    Private Sub LastDockableControlClosed_Handler(sender As Object, e As FUTURESEventArgs) Handles DatabasesDockPage.LastDockableControlClosed,
        ModelsDockPage.LastDockableControlClosed,
        ChartsDockPage.LastDockableControlClosed,
        ReportsDockPage.LastDockableControlClosed
        Try
            If sender Is ActiveDock Then
                If ModelsDockPage.IsDockEmpty = False Then
                    If sender Is ChartsDockPage OrElse sender Is ReportsDockPage Then
                        ActiveDock = ModelsDockPage
                    End If
                End If
            End If
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the map layout ribbon tab according to whether a map is active. When one
    ''' is, its alignment settings are copied into the three check boxes so they show that map's
    ''' state rather than the previous map's.
    ''' </summary>
    Friend Sub UpdateMenuVisibility()

        Dim CurrentMap As IModelViewMap = GetActiveMap()

        If CurrentMap Is Nothing Then
            SetRibbonTabItemsEnabledState(MapLayoutToolStripTabItem, False)
        Else
            SetRibbonTabItemsEnabledState(MapLayoutToolStripTabItem, True)

            ' The settings are built from the map's GUI on each call, so switching between maps
            ' updates the check boxes.
            Dim CurrentSettings As New MapAlignmentSettings(CurrentMap.mapGUI)
            SnapToGridToolStripCheckBox.Checked = CurrentSettings.SnapToGrid
            ShowGridlinesToolStripCheckBox.Checked = CurrentSettings.ShowGrid
            PreventOverlapToolStripCheckBox.Checked = CurrentSettings.RestrictOverlap

            CurrentSettings = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Only the direct children of the tab's panel are changed; the tab item itself is left
    ''' enabled.
    ''' </summary>
    Private Sub SetRibbonTabItemsEnabledState(tabItem As Syncfusion.Windows.Forms.Tools.ToolStripTabItem, AreItemsEnabled As Boolean)
        'sets Enabled state of all controls on the tab's panel to AreItemsEnabled

        For Each panelContol As Control In tabItem.Panel.Controls
            panelContol.Enabled = AreItemsEnabled
        Next

    End Sub

    ''' <summary>
    ''' Passes False, so a map is returned only while the models tab is selected. With any other tab
    ''' selected, or no model GUI active, the result is Nothing, which callers treat as no map.
    ''' </summary>
    Friend Function GetActiveMap() As IModelViewMap
        Dim CurrentModelGUI As ModelMainGUIControl = GetActiveModelGUI(False)

        If CurrentModelGUI Is Nothing = False Then
            GetActiveMap = CurrentModelGUI.ActiveMap
        Else
            GetActiveMap = Nothing
        End If
    End Function

#End Region

#Region "Form Properties"
    Public Property ActiveDockedControl As FutureGUIDockableControl
        Get
            ' Reads through ActiveDock, so the result is the active control of the dock on the
            ' selected tab, or Nothing when no tab is selected.
            If ActiveDock Is Nothing = False Then
                Return ActiveDock.ActiveDockedControl
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As FutureGUIDockableControl)
            ' Selects the tab of the control's parent dock before making the control active in
            ' that dock; a control whose ParentDock is Nothing changes nothing.
            Dim newDock As FutureGUIDock = value.ParentDock

            If newDock Is Nothing = False Then
                ActiveDock = newDock
                newDock.ActiveDockedControl = value  ' This would be to make the correct one active - but is not enough on its own to achieve this
            End If

        End Set
    End Property

    ''' <summary>
    ''' The active dock is defined only by the selected tab: the getter maps the tab page to its
    ''' dock with GetDock, and the setter maps the dock back through GetTabPage and selects that
    ''' page.
    ''' </summary>
    Public Property ActiveDock As FutureGUIDock
        Get
            If MainTabControlAdv.SelectedTab Is Nothing = False Then
                Return GetDock(MainTabControlAdv.SelectedTab)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As FutureGUIDock)
            Dim newTabPage As Syncfusion.Windows.Forms.Tools.TabPageAdv = GetTabPage(value)

            MainTabControlAdv.SelectedTab = newTabPage
        End Set
    End Property
#End Region

    ''' <summary>Returns an associated FUTUREDatabase to which the active context relates. If a model is active, the database through which the model was opened is returned.
    ''' If a database is active, the database is returned. If no database or model is active, then the most recently used database is returned.</summary>
    Friend Function GetActiveDatabase() As Core.FUTUREDatabase
        GetActiveDatabase = Nothing

        ' With the databases tab selected the model lookup is skipped, so the explorer's database
        ' is used. Otherwise the active model's database is tried first, and GetActiveModel(False)
        ' only finds a model while the models tab is selected.
        If ActiveDock IsNot DatabasesDockPage Then GetActiveDatabase = GetActiveModel(False)?.Database

        ' Each fallback runs only if the one before gave Nothing, and GetActiveDBExplorer only
        ' answers while the databases tab is selected. Example: with the charts tab selected both
        ' lookups give Nothing, so the database at MostRecentDatabase is returned.
        If GetActiveDatabase Is Nothing Then GetActiveDatabase = GetActiveDBExplorer()?.Database
        If GetActiveDatabase Is Nothing Then GetActiveDatabase = Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(MyFutureUserSettings.MostRecentDatabase)

    End Function

    ''' <summary>
    ''' The default True returns the model active in the models dock even when another tab is
    ''' selected; False returns one only while the models tab is selected.
    ''' </summary>
    Public Function GetActiveModel(Optional IsHiddenTabAllowed As Boolean = True) As Core.Model
        Dim MyReturnVal = GetActiveModelGUI(IsHiddenTabAllowed)

        If MyReturnVal Is Nothing = False Then
            GetActiveModel = MyReturnVal.ModelRepresented
        Else
            GetActiveModel = Nothing
        End If
    End Function

    Public Function GetActiveModelGUI(IsHiddenTabAllowed As Boolean) As ModelMainGUIControl
        ' The TryCast gives Nothing when the models dock's active control is not a
        ' ModelMainGUIControl, and the Else branch gives Nothing for a hidden models tab when
        ' hidden tabs are not allowed.
        If IsHiddenTabAllowed OrElse ActiveDock Is ModelsDockPage Then
            GetActiveModelGUI = TryCast(ModelsDockPage.ActiveDockedControl, ModelMainGUIControl)
        Else
            Return Nothing
        End If
    End Function

    Public Function GetActiveDBExplorer() As Explorer
        ' An explorer is only reported while the databases tab is selected, even if explorers are
        ' docked on that hidden tab.
        If ActiveDock Is DatabasesDockPage Then
            GetActiveDBExplorer = TryCast(DatabasesDockPage.ActiveDockedControl, Explorer)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Looks the model up in ModelAndGUIMap, which AddModelGUI fills and CloseModel empties; a
    ''' model never added or already closed gives Nothing.
    ''' </summary>
    Public Function GetModelGUI(modelToFind As Model) As ModelMainGUIControl
        Dim myGUIMap As ModelMainGUIControl
        If ModelAndGUIMap.TryGetValue(modelToFind, myGUIMap) Then
            Return myGUIMap
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' A Nothing model is ignored. The map entry and the job-ended handler are registered before
    ''' the GUI is shown, and CloseModel undoes both, so the two methods must stay paired.
    ''' </summary>
    Public Sub AddModelGUI(newModel As Model)

        If newModel Is Nothing = False Then

            ' Note that any message sent to show a status bar text responds to BeginInvoke so do not need to be invoked here
            UpdateStatusBarText("Generating tables and diagrams...")

            Dim newGUI As New ModelMainGUIControl(newModel)
            ModelAndGUIMap.Add(newModel, newGUI)

            ' Adding event handler to relevant calc job ended event
            AddHandler newModel.SubmittedCalculationJobEnded, AddressOf Model_SubmittedCalculationJobEnded

            ' Docks the new model GUI into the models dock.
            newGUI.ShowOnMainForm(ModelsDockPage)

            ' Select the Home tab which contains the Calculate button
            RibbonControlAdv1.SelectedTab = HomeToolStripTabItem

            ' Update old databases which stored diagrams in different places
            UpdateDiagramMapsLoadedFromOldDBFormat(newGUI)

            ' The startup view is opened after any diagrams from older databases have had their
            ' bounds generated.
            ApplyUserModelStartupSettings(newGUI)

            UpdateStatusBarText("Ready")

        End If
    End Sub

    ''' <summary>
    ''' Subscribed per model in AddModelGUI and unsubscribed in CloseModel. It can be raised off the
    ''' UI thread, so it marshals itself before touching controls.
    ''' </summary>
    Private Sub Model_SubmittedCalculationJobEnded(sender As Object, e As FUTURESEventArgs)

        Try
            ' Checked first because a job can end after the main form has closed, and BeginInvoke
            ' on a disposed form throws.
            If Me.IsDisposed OrElse Me.Disposing Then Exit Sub

            If Me.InvokeRequired Then
                ' Re-queues this same method on the UI thread with the same arguments; on that
                ' second pass InvokeRequired is False and the body runs.
                Me.BeginInvoke(New Action(Of Object, FUTURESEventArgs)(AddressOf Model_SubmittedCalculationJobEnded), sender, e)
                Exit Sub
            End If

            Dim myModel As Core.Model = TryCast(sender, Core.Model)
            ' Only a Model sender supplies a LongName. Any other sender, or a blank name, shows "Model".
            Dim myModelName As String = myModel?.LongName

            If myModelName Is Nothing OrElse myModelName = "" Then
                myModelName = "Model"
            End If

            ' Example: when e is Nothing or its Message is "  ", the default text is used. The
            ' same text goes to the status bar and to a dialog titled with the model name.
            Dim myMessage As String = If(String.IsNullOrWhiteSpace(e?.Message) = False, e.Message, "Submitted calculation job has ended.")
            UpdateStatusBarText(myMessage)
            EvvezoTaskDialog.ShowInformationMessage(Me, myMessage, $"Server Job Update: {myModelName}", "", "")

        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Only views that implement IModelViewMap and whose map model was loaded from the old database
    ''' format get GenerateBoundsForOlderFormats; all other views are skipped.
    ''' </summary>
    Private Sub UpdateDiagramMapsLoadedFromOldDBFormat(modelGUIToUpdate As ModelMainGUIControl)
        For Each currentForm In modelGUIToUpdate.GetModelViews()
            Dim myMap As IModelViewMap = TryCast(currentForm, IModelViewMap)
            If myMap Is Nothing = False Then
                If myMap.EntityRepresented.MapModel.IsLoadedFromOldDBFormat Then
                    myMap.mapGUI.GenerateBoundsForOlderFormats()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' RunStartUpItem values not listed here leave the model on its default view, and the Networks
    ''' choice does nothing for a model with no networks.
    ''' </summary>
    Public Sub ApplyUserModelStartupSettings(modelGUI As ModelMainGUIControl)
        Select Case RunStartUpItem
            Case Core.RunStartUpItems.WellApprovalManager
                modelGUI.DisplayApprovalsView()
            Case Core.RunStartUpItems.Reservoirs
                modelGUI.DisplayMapView(modelGUI.ModelRepresented.MyReservoirsContainer)
            Case Core.RunStartUpItems.Networks
                Dim firstNetwork = modelGUI.ModelRepresented.Networks.FirstOrDefault
                If firstNetwork Is Nothing = False Then

                    modelGUI.DisplayMapView(firstNetwork)

                End If
        End Select

    End Sub

    ''' <summary>Save the current model in its native database (If it has one) or prompt user for a database.
    ''' If it does not have a database then prompt filesavedialog to get the necessary database.</summary>
    ''' <returns>True if a save is successful (and so return code can be used to force calculation, for example) and False if cancelled.</returns>
    Friend Function FileSaveFromGUI(ModelToSave As Model,
                                    AlwaysPromptForFileLocationFlag As Boolean,
                                    AlwaysPromptForRunLocationFlag As Boolean,
                                    Optional newDBAddress As String = "") As Boolean
        'Parameter newDBAddress only to be used in new 'Save As' function

        Dim AlertOwner As String = ""
        Dim AlertTime As Date

        Dim IsAlert As Boolean
        Try

            Dim MyCursor As Cursor

            ' The well-case warning appears at most once per model, because the flag is cleared
            ' right after it is shown and later saves skip it.
            If ModelToSave.GiveWarningAboutWellCaseMismatch Then
                Dim WarningMessage As String = "Warning - For some wells, there are differences in case (upper or lower) between the name in the Model and the name in the historical or well-test spectre." &
                    " This may give problems later on if the Model is moved to a case-sensitive database (ORACLE or .ftrs file). See Session Log for more details."

                EvvezoTaskDialog.EvvezoMsgBox(WarningMessage, MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                ModelToSave.GiveWarningAboutWellCaseMismatch = False
            End If

            ' The wait cursor stays on until the function returns; each return path, the Catch
            ' included, sets the default cursor back first.
            MyCursor = Cursors.WaitCursor
            SetMicePointers(MyCursor)

            Dim tempFileName As String = ModelToSave.Database.Address

            ' Starts as the model's current database and is replaced only in the prompting branch.
            ' That branch runs when the current file no longer exists, when the caller forces a
            ' prompt, or when the model still sits in DBForNewRuns, so such a model is moved to a
            ' chosen database.
            Dim DatabaseAddressToSaveTo As String = ModelToSave.Database.Address

            'Do not prompt for file location if this is an automatic save done when files have been copied from file to file or online-folder to folder and the parent database is different
            If System.IO.File.Exists(tempFileName) = False Or AlwaysPromptForFileLocationFlag = True Or DatabaseAddressToSaveTo = FUTUREApplication.Instance.DBForNewRuns.Address Then

                If String.IsNullOrWhiteSpace(newDBAddress) = True Then

                    ' FileName is cleared first so that a cancelled dialog leaves it empty; the
                    ' Len = 0 check below is how cancellation is detected, because the ShowDialog
                    ' result is not read. With OverwritePrompt and CheckFileExists both off, the
                    ' user can pick an existing database or type a new name.
                    Dim FileSelectDialogue As New SaveFileDialog

                    FileSelectDialogue.FileName = ""
                    FileSelectDialogue.Title = "Select Database (each can hold multiple Models)"
                    FileSelectDialogue.OverwritePrompt = False
                    FileSelectDialogue.Filter = FutureOpenFileDialog.FilterStringForFutureDatabases     ' "FUTURES Files|*.ftrs;*.ftrl"
                    FileSelectDialogue.CheckPathExists = True
                    FileSelectDialogue.CheckFileExists = False

                    FileSelectDialogue.ShowDialog(Me)

                    If (Len(FileSelectDialogue.FileName) = 0) Then
                        MyCursor = Cursors.Default
                        SetMicePointers(MyCursor)
                        Return False
                    End If

                    DatabaseAddressToSaveTo = Trim(FileSelectDialogue.FileName)
                    FileSelectDialogue = Nothing
                Else
                    ' A caller-supplied newDBAddress replaces the file dialog and goes through the
                    ' same exists, login and create steps.
                    DatabaseAddressToSaveTo = newDBAddress
                End If

                'See if file exists - if it does then open it
                If System.IO.File.Exists(DatabaseAddressToSaveTo) = False Then
                    'See if there is an indication that this is an oracle database - if so open the database logon form
                    If InStr(Len(DatabaseAddressToSaveTo) - 6, DatabaseAddressToSaveTo.ToLower, ".ftrl") > 0 Then
                        ' Reached for an address that does not exist on disk and whose lower-cased
                        ' text contains ".ftrl" in the search that starts six characters before
                        ' its end. Example: "Field.ftrl" (length 10) is searched from position 4
                        ' and matches at 6, so the login form opens; cancelling it aborts the
                        ' save.
                        Dim MyLogOnFrm As New DbLoginSpecificationForm(DatabaseAddressToSaveTo)
                        MyLogOnFrm.ShowDialog()

                        If MyLogOnFrm.DialogResult = System.Windows.Forms.DialogResult.Cancel Then

                            MyCursor = Cursors.Default
                            SetMicePointers(MyCursor)
                            Return False
                        End If

                    Else
                        'The file does not exist and cannot be checked to be an Oracle database
                        ' Ensure file extension is ftrs and if not create new FTRS database
                        If (InStr(Len(DatabaseAddressToSaveTo) - 6, DatabaseAddressToSaveTo.ToLower, ".ftrs") <= 0) Then
                            ' Example: "C:\Runs\Plan" (length 12) is searched from position 6,
                            ' ".ftrs" is not found, so it becomes "C:\Runs\Plan.ftrs" and a new
                            ' database is created at that address.
                            DatabaseAddressToSaveTo = DatabaseAddressToSaveTo + ".ftrs"
                        End If

                        FUTUREApplication.Instance.CreateFtrsDatabase(DatabaseAddressToSaveTo)

                    End If
                End If
            End If

            ' Resolves the chosen address to a database object, whether it already existed, was
            ' just created or was logged into. Nothing raises error 7010, which the Catch below
            ' reports and turns into False.
            Dim MyDB As Core.FUTUREDatabase = FUTUREApplication.Instance().FutureDatabaseFromAddress(DatabaseAddressToSaveTo)

            If MyDB Is Nothing Then
                Err.Raise(7010, "FUTURES FileSaveFromGUI", "Unable to connect to file " & DatabaseAddressToSaveTo)
            End If

            ' CheckIfFoldersAndRunsNeedRefreshing(True) runs before the folder and run lookups
            ' below.
            MyDB.CheckIfFoldersAndRunsNeedRefreshing(True)

            'Allow user to specify where the run is saved to within the database of choice
            If AlwaysPromptForRunLocationFlag = True Then
                ' The type box is disabled, so only the name and target folder can change. OK
                ' renames the model and moves it to the chosen folder; any other result aborts the
                ' save and returns False.
                Dim myForm As New frmSaveAsExplorer(DatabaseAddressToSaveTo, Core.FUTUREDatabase.RecentFolderTypes.SaveRun)

                With myForm
                    .NameTextBox.Text = ModelToSave.Name
                    .TypeComboBox.Enabled = False

                    .ShowDialog(Me)
                    If .DialogResult = System.Windows.Forms.DialogResult.OK Then
                        ModelToSave.Name = .NewItemName
                        ModelToSave.Folder = MyDB.DatabaseFolderFromId(.TargetFolderID)
                    Else
                        myForm.Close()
                        myForm = Nothing

                        MyDB = Nothing
                        MyCursor = Cursors.Default
                        SetMicePointers(MyCursor)
                        Return False
                    End If
                End With

                myForm.Close()
                myForm = Nothing
            End If

            Dim DatabaseRun As DatabaseRun
            Dim DatabaseRunForm As RunNameConflictForm
            Dim IsAskSaveAsFormVisible As Boolean
            Dim displayLocked As Boolean

            ' Looks for an existing run with the model's name in its folder; with no match the
            ' loop ends and the save goes ahead. A match opens the conflict form if it is another
            ' run, not writable, newer or locked by another session. Rename loops to re-check the
            ' new name, while Replace deletes the existing run and ends the loop.
            Do
                IsAskSaveAsFormVisible = False
                displayLocked = False

                Dim MyFolder As DatabaseFolder = MyDB.Folders(ModelToSave.FolderID.ToString)
                MyFolder.RefreshDbRuns()
                DatabaseRun = MyFolder.DatabaseRunFromName(ModelToSave.Name)

                If DatabaseRun Is Nothing Then Exit Do

                ' A same-named run with a different ID from the one the model was opened from is a
                ' separate run that would be overwritten.
                If ModelToSave.DatabaseRunOpenedFromID <> DatabaseRun.ID Then IsAskSaveAsFormVisible = True
                ' A lock counts only when it belongs to another session; the model's own session
                ' lock is not reported.
                If (DatabaseRun.IDofSessionLockingRun <> ModelToSave.SessionRunID) And DatabaseRun.Locked Then displayLocked = True

                ' Example: run saved at 10:00:05 and model last computed at 10:00:00 gives 5
                ' seconds, over the 1-second allowance, so the form names the run's owner and save
                ' time.
                Dim AgeOfNewerSavedVersion As TimeSpan = DatabaseRun.DateLastModified - ModelToSave.DateOfLastComputation
                If AgeOfNewerSavedVersion.TotalSeconds > 1 Then
                    IsAlert = True
                    AlertOwner = DatabaseRun.Owner
                    AlertTime = DatabaseRun.DateLastModified
                End If

                If IsAskSaveAsFormVisible Or DatabaseRun.WritePermission = False Or IsAlert = True Or displayLocked = True Then
                    DatabaseRunForm = New RunNameConflictForm

                    With DatabaseRunForm
                        ' The explanation is built by appending to the label's existing text, one
                        ' sentence per condition found.
                        .Label1.Text = .Label1.Text & ModelToSave.Name & ". "
                        ' Offers a rename built by NameIncrementedByOne from the current name.
                        .newNameBox.Text = FUTURES.Core.Utilities.NameIncrementedByOne(ModelToSave.Name)
                        If IsAlert Then .Label1.Text = .Label1.Text & "It was last saved by " & AlertOwner & " at " & AlertTime & " and so is more recent than the version you opened."
                        If displayLocked Then .Label1.Text = .Label1.Text & "It has been locked by " & DatabaseRun.NameOfUserLockingRun & " since " & DatabaseRun.DateTimeRunLocked
                        If DatabaseRun.WritePermission = False Or displayLocked Then
                            .Label1.Text = .Label1.Text & " You do not have permission to over-write it."

                            If DatabaseRun.Frozen Then .Label1.Text = .Label1.Text & " (The run has been frozen)."

                            ' An administrator can override the permission unless the run is
                            ' frozen; otherwise the replace option is hidden and rename is forced,
                            ' with its radio hidden too.
                            If MyDB.Administrator And DatabaseRun.Frozen = False Then
                                .ReplaceOption.Text = "Use your administrator privileges to give yourself permission to over-write"
                            Else
                                .Label2.Text = "It is necessary to save the run under a new name."
                                .ReplaceOption.Enabled = False
                                .ReplaceOption.Visible = False
                                .RenameOption.Checked = True
                                .RenameOption.Visible = False
                            End If

                        End If
                    End With

                    DatabaseRunForm.ShowDialog(Me)
                    If DatabaseRunForm.Cancelled = True Then
                        DatabaseRunForm.Dispose()
                        MyDB = Nothing
                        MyCursor = Cursors.Default
                        SetMicePointers(MyCursor)
                        Return False  'User cancelled from database rename form
                    End If

                    MyCursor = Cursors.WaitCursor
                    SetMicePointers(MyCursor)

                    ' Renaming only changes the model's name; the loop runs again, so the new name
                    ' is checked for its own conflict.
                    If DatabaseRunForm.RenameOption.Checked = True Then
                        ModelToSave.Name = DatabaseRunForm.newNameBox.Text
                        DatabaseRunForm.Close()
                        DatabaseRunForm.Dispose()
                        DatabaseRunForm = Nothing
                    Else
                        ' Before the existing run is deleted, its foreign lock, frozen state and
                        ' missing write permission are cleared in turn, and this model is then
                        ' written under the same name.
                        If DatabaseRunForm.ReplaceOption.Checked Then
                            If displayLocked Then DatabaseRun.RemoveLock(False)
                            If DatabaseRun.Frozen = True Then DatabaseRun.Unfreeze("")
                            If DatabaseRun.WritePermission = False Then
                                DatabaseRun.WritePermissionRule = DatabaseItem.RunPermissionRules.ftPublic
                            End If
                            DatabaseRun.DeleteFromDatabase()
                            DatabaseRunForm.Close()
                            DatabaseRunForm.Dispose()
                            DatabaseRunForm = Nothing
                        End If
                        DatabaseRunForm?.Dispose()

                        MyDB = Nothing
                        Exit Do
                    End If
                Else
                    MyDB = Nothing
                    Exit Do
                End If

            Loop


            MyCursor = Cursors.WaitCursor
            SetMicePointers(MyCursor)

            ' If adding model from new file
            ModelToSave.SetDatabase(FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseAddressToSaveTo))
            ModelToSave.SetNewID()            'The ID is used in the onscreen display tree and so if a new file is read for the same run then need new ID
            ' By this point the model has been attached to the database at DatabaseAddressToSaveTo
            ' and given a new ID, and SaveRunToFile then writes it.
            ModelToSave.SaveRunToFile()
            ' The recent database, recent run and MRU list are updated only after the write
            ' returns, and DatabaseRunOpenedFrom is read after SaveRunToFile.
            MyFutureUserSettings.MostRecentDatabase = ModelToSave.Database.Address

            MyFutureUserSettings.MostRecentRun = ModelToSave.DatabaseRunOpenedFrom.LongName

            AddDBRunToMRU(ModelToSave.DatabaseRunOpenedFrom)

            MyCursor = Cursors.Default
            SetMicePointers(MyCursor)

            Return True

        Catch ex As Exception
            ' Any failure, error 7010 included, resets the cursor, is reported and returns False,
            ' so to the caller it looks the same as a cancel.
            SetMicePointers(Cursors.Default)
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Returns True when the model was removed or was already closing or deleted, and False when
    ''' the user chose to keep it open.
    ''' </summary>
    Friend Function CloseModel(modelToRemove As Model, AsPartOfExit As Boolean) As Boolean

        Dim ModelGUI As ModelMainGUIControl = Nothing

        If ModelAndGUIMap.TryGetValue(modelToRemove, ModelGUI) Then
            ' GUI refresh is suspended before any prompt, save or delete, and is turned back on
            ' below if removal is abandoned.
            ModelGUI.IsGUIRefreshSuspended = True
        End If

        ' Checks to handle the scenario where GUI was previously modified to a deleted Run and then the deleted overwrite failed (and attempted to again delete the Run)
        If modelToRemove.IsClosing Or modelToRemove.IsDeleted Then Return True

        Dim proceedWithModelRemoval As Boolean

        If modelToRemove.ChangesMadeButNotSaved Then

            ' Only a model with unsaved changes prompts. Calculate-and-save counts as done only if
            ' the calculation dialog returns OK, and Save calls FileSaveFromGUI without forced
            ' prompts and passes on its result. Any dialog result not listed leaves the flag
            ' False.
            Select Case EvvezoTaskDialog.ShowModelClosingConfirmationDialog(Me, modelToRemove.Name, AsPartOfExit)
                Case EvvezoTaskDialog.TaskDialogResult.CalculateAndSave
                    If ShowCalculateModelDialog(modelToRemove) = System.Windows.Forms.DialogResult.OK Then
                        proceedWithModelRemoval = True
                    Else
                        proceedWithModelRemoval = False
                    End If
                Case EvvezoTaskDialog.TaskDialogResult.Save
                    proceedWithModelRemoval = FileSaveFromGUI(modelToRemove, False, False, "")
                Case EvvezoTaskDialog.TaskDialogResult.DoNotSave
                    proceedWithModelRemoval = True
                Case EvvezoTaskDialog.TaskDialogResult.Cancel
                    proceedWithModelRemoval = False
            End Select

        Else
            proceedWithModelRemoval = True
        End If

        If proceedWithModelRemoval Then
            ' Remove handler
            RemoveHandler modelToRemove.SubmittedCalculationJobEnded, AddressOf Model_SubmittedCalculationJobEnded

            modelToRemove.Delete()
            ' Right after the model is deleted, requests a collection of all generations in
            ' Optimized mode, non-blocking and non-compacting.
            GC.Collect(GC.MaxGeneration, GCCollectionMode.Optimized, False, False)
        End If

        ' The map entry is removed and the GUI closed only when removal went ahead, keeping
        ' ModelAndGUIMap in step with open models.
        If ModelGUI IsNot Nothing Then
            If proceedWithModelRemoval Then
                ModelAndGUIMap.Remove(modelToRemove)
                ModelGUI.Close()
            Else
                ' Called when close first instigated and the user chooses save and then cancel in the save as explorer
                ModelGUI.IsGUIRefreshSuspended = False
            End If
        End If

        Return proceedWithModelRemoval

    End Function

    Private Sub CloseActiveModel()
        ' Passes False, so a model is closed only while the models tab is selected; the result of
        ' CloseModel is not used here.
        Dim activeModel As Model = GetActiveModel(False)
        If activeModel Is Nothing = False Then
            CloseModel(activeModel, False)
        End If
    End Sub

    Private Sub frmMainV2_DpiChanged(sender As Object, e As EventArgs)
        Try
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RibbonControlAdv1_DpiChangedAfterParent(sender As Object, e As EventArgs) Handles RibbonControlAdv1.DpiChangedAfterParent
        Try
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(False, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The color dialog starts from the map's current back color. An undo point is created only
    ''' when the user clicks OK, just before the color changes, so cancelling leaves the undo
    ''' history untouched.
    ''' </summary>
    Private Sub BackgroundColorToolStripButton_Click(sender As Object, e As EventArgs) Handles BackgroundColorToolStripButton.Click
        Try
            Dim activeMap As IModelViewMap = GetActiveMap()

            If activeMap Is Nothing = False Then
                Using myColorDialog As New EvvezoExtendedColorDialog
                    myColorDialog.SelectedColor = activeMap.EntityRepresented.MapModel.MapBackColor

                    ' Show the color dialog.
                    If myColorDialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                        activeMap.ParentModel().CreateUserEditUndoPoint(activeMap.EntityRepresented)
                        activeMap.EntityRepresented.MapModel.MapBackColor = myColorDialog.SelectedColor
                    End If
                End Using
            End If

        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs each time the drop-down opens, so the remove and lock items follow the current map's
    ''' background image; with no active map they keep their previous state.
    ''' </summary>
    Private Sub BackgroundImageToolStripDropDownButton_DropDownOpening(sender As Object, e As EventArgs) Handles BackgroundImageToolStripDropDownButton.DropDownOpening
        Try
            Dim activeMap As IModelViewMap = GetActiveMap()

            If activeMap Is Nothing = False Then
                Dim hasBackgroundImage As Boolean = activeMap.EntityRepresented.MapModel.MapBackGroundImage IsNot Nothing

                RemoveBackgroundToolStripMenuItem.Enabled = hasBackgroundImage
                LockBackgroundImageToolStripMenuItem.Enabled = hasBackgroundImage
                ' The lock item shows the map GUI's locked state only when an image exists;
                ' without an image it is unchecked as well as disabled.
                If hasBackgroundImage Then
                    LockBackgroundImageToolStripMenuItem.Checked = activeMap.mapGUI.IsBackgroundImageLocked
                Else
                    LockBackgroundImageToolStripMenuItem.Checked = False
                End If
            End If

        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectImageFromDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectImageFromDatabaseToolStripMenuItem.Click
        Try
            Dim activeMap As IModelViewMap = GetActiveMap()

            ' The null-conditional makes a missing map fall through to the message too, so both no
            ' map and a model never saved to a database show it.
            If activeMap?.ParentModel().DatabaseRunOpenedFrom Is Nothing = False Then
                Dim ChosenNetworkName As String = FileUtilities.ShowOpenDBItemDialog(activeMap.EntityRepresented.ParentModel.Database,
                                                                                     Core.FUTUREDatabase.RecentFolderTypes.OpenImage,
                                                                                     EvvezoBrowser.TypesToOpen.Images, "", "", False)?.LongName
                ' A cancelled browser gives Nothing, so the name check skips the import and no
                ' undo point is created.
                If String.IsNullOrWhiteSpace(ChosenNetworkName) = False Then
                    ' Import the image file to the active database
                    Dim importedImage As Core.DatabaseImage = activeMap.EntityRepresented.ParentModel.Database.DatabaseImageFromLongName(ChosenNetworkName, True)
                    ' Add image to map
                    activeMap.ParentModel().CreateUserEditUndoPoint(activeMap.EntityRepresented)
                    ' The map refers to its background by a GUID built from the database image's
                    ' ID; the undo point is taken before it changes.
                    activeMap.EntityRepresented.MapModel.BackgroundImageGuid = New Guid(importedImage.ID)
                End If
            Else
                EvvezoTaskDialog.ShowInformationMessage(Me, "The active model must be saved to a database first.", "", "", "")
            End If

        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SelectImageFromFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectImageFromFileToolStripMenuItem.Click
        Try
            Dim activeMap As IModelViewMap = GetActiveMap()

            If activeMap?.ParentModel().DatabaseRunOpenedFrom Is Nothing = False Then
                ' Same precondition as the database option. On OK the imported item's ID becomes
                ' the background GUID, after an undo point.
                Using myForm As New ImportItemToDatabaseForm(activeMap.ParentModel.Database, ImportItemToDatabaseForm.ImportFileType.ImageFile)

                    If myForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' Add image to map
                        activeMap.ParentModel().CreateUserEditUndoPoint(activeMap.EntityRepresented)
                        activeMap.EntityRepresented.MapModel.BackgroundImageGuid = New Guid(myForm.DBItemImported.ID)
                    End If

                End Using
            Else
                EvvezoTaskDialog.ShowInformationMessage(Me, "The active model must be saved to a database first.", "", "", "")
            End If

        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)

        End Try
    End Sub

    Private Sub RemoveBackgroundToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveBackgroundToolStripMenuItem.Click
        Try
            Dim activeMap As IModelViewMap = GetActiveMap()
            If activeMap Is Nothing = False Then
                activeMap.ParentModel().CreateUserEditUndoPoint(activeMap.EntityRepresented)
                ' Sets the GUID to Guid.Empty after taking an undo point, without checking whether
                ' a background image was set.
                activeMap.EntityRepresented.MapModel.BackgroundImageGuid = Guid.Empty
            End If
        Catch ex As Exception
            Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
