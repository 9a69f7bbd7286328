' GUI forms of the model, job server and help jobs (22-26, 30-37, 72, 74-76, 78-86, 97-100), constructed as their
' ribbon/context handlers construct them, shown non-modally and worked through their controls.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class FormsTests

    ''' <summary>Texts of the modal dialogs (message boxes, prompts) answered by the timer of WithModel, as they opened.</summary>
    Private Shared ReadOnly Dialogs As New List(Of String)
    ''' <summary>The button the timer clicks on a modal dialog ("Yes", "OK|Save"...); a dialog without one is closed.</summary>
    Private Shared Answer As String = ""
    Private Shared ReadOnly Answered As New HashSet(Of Form)
    ''' <summary>The file name the timer types into a file dialog, which it then accepts (Open or Save).</summary>
    Private Shared FileToGive As String = ""
    ''' <summary>Set by Through: takes the modal form it is waiting for from the timer (True), instead of its answering it.</summary>
    Private Shared Driver As Func(Of Form, Boolean)

    Private Shared Function Descendants(C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>A dialog's texts: its controls', and its own string fields (Mono's MessageBox draws its message from one).</summary>
    Private Shared Function AllText(F As Form) As String
        Return String.Join(" ", Descendants(F).Prepend(F).Select(Function(x) x.Text).Concat(F.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(F)))))
    End Function

    ''' <summary>
    ''' The main window (tests/explorer's, one per process), and a new model in a new .ftrs shown on it as AddModelGUI
    ''' shows it (the active model), handed to Test on the window's thread. Modal dialogs that open meanwhile are
    ''' answered (Answer, FileToGive) or closed, their texts kept in Dialogs.
    ''' </summary>
    Private Shared Sub WithModel(Test As Action(Of Model, ModelMainGUIControl))
        MainWindow.UI(Sub() ' on the main window's thread (tests/explorer/MainWindow.vb), where its message loop runs
            Dialogs.Clear() : Answer = "" : FileToGive = ""
            Dim App = API.GetFUTURESApp("")
            Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Forms_" & Guid.NewGuid.ToString("N") & ".ftrs")
            Using Closer As New Timer With {.Interval = 100, .Enabled = True}
                AddHandler Closer.Tick, Sub()
                                            For Each F In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Not Answered.Contains(x)).ToList
                                                Answered.Add(F)
                                                If Driver IsNot Nothing AndAlso Driver(F) Then Continue For
                                                Dialogs.Add(AllText(F))
                                                Dim Name = Descendants(F).OfType(Of ComboBox).FirstOrDefault(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown)
                                                If Name IsNot Nothing Then Name.Text = FileToGive
                                                Dim B = Descendants(F).OfType(Of Button).FirstOrDefault(Function(x) If(Name Is Nothing, Answer.Split("|"c), {If(F.Text.StartsWith("Save"), "Save", "Open")}).Contains(x.Text.Replace("&", "")))
                                                F.BeginInvoke(If(B Is Nothing, New Action(AddressOf F.Close), AddressOf B.PerformClick)) ' after this tick, so that a dialog it opens is answered too
                                            Next
                                        End Sub
                Try
                    frmMainV2.Instance.MyFutureUserSettings.IsUsingCommunityLicence = True ' as chosen in the licence form
                    frmMainV2.Instance.ReadLicenceLevelFromSettings()
                    Dialogs.Clear()
                    Dim M = API.CreateNewModel("Forms", CreateFtrsDatabase(App, FileName))
                    frmMainV2.Instance.AddModelGUI(M)
                    Application.DoEvents()
                    Test(M, frmMainV2.Instance.GetModelGUI(M))
                Finally
                    For Each M In App.Models.ToList : M.ChangesMadeButNotSaved = False : frmMainV2.Instance.CloseModel(M, False) : Next
                    DisposeOfDatabasesOnceWritten(App)
                End Try
            End Using
        End Sub)
    End Sub

    ''' <summary>A well added as the GUI's Add Well adds it (frmMainV2.GUIAddNewEntity), in the active reservoir under the head node.</summary>
    Friend Shared Function NewWell(M As Model) As Well
        Dim W = M.AddNewEntity(GetType(Well)).AsWellSegment
        W.ParentReservoir = M.ActiveReservoir
        W.ParentNode = M.ActiveNetwork.HeadNode
        Return W
    End Function

    ''' <summary>A window message to the control, as input sends it (Mono's WndProc raises the events): e.g. the context
    ''' menu key (&H7B, which opens its ContextMenuStrip from it), a right press (&H204; a menu it opens takes the release)
    ''' or a double-click (&H203, with the point in L).</summary>
    Friend Shared Sub Send(C As Control, Msg As Integer, Optional W As Integer = 0, Optional L As Integer = -1)
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, {Message.Create(C.Handle, Msg, New IntPtr(W), New IntPtr(L))})
        Application.DoEvents()
    End Sub

    ''' <summary>A left click at (X, Y) on C, as input sends it: Mono's WndProc focuses C (the control left is validated) and raises its mouse events.</summary>
    Friend Shared Sub ClickAt(C As Control, X As Integer, Y As Integer)
        Send(C, &H201, 1, Y << 16 Or X) ' WM_LBUTTONDOWN
        Send(C, &H202, 0, Y << 16 Or X) ' WM_LBUTTONUP
    End Sub

    ''' <summary>
    ''' Clicks Item, whose handler shows a modal form of type T, and runs Act on that form from its own message loop once
    ''' it shows; the form is closed afterwards (its changes not taken) if Act left it open.
    ''' </summary>
    Private Shared Sub Through(Of T As Form)(Item As ToolStripItem, Act As Action(Of T))
        Dim Failure As Exception = New TimeoutException(GetType(T).Name & " did not open")
        Answered.RemoveWhere(Function(x) Not x.Visible) ' a form shown again (an edit form is kept) is taken again
        Driver = Function(F)
                     If Not TypeOf F Is T Then Return False
                     Driver = Nothing
                     F.BeginInvoke(Sub()
                                       Try
                                           Failure = Nothing
                                           Act(DirectCast(F, T))
                                       Catch ex As Exception
                                           Failure = ex
                                       Finally
                                           If F.Visible Then Answer = "No" : F.Close() ' a prompt to OK the changes answered No
                                       End Try
                                   End Sub)
                     Return True
                 End Function
        Item.PerformClick()
        Driver = Nothing
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
    End Sub

    ''' <summary>Shows the form as the handler would, lets it load, and returns it.</summary>
    Private Shared Function Shown(Of T As Form)(F As T) As T
        F.Show(frmMainV2.Instance)
        Application.DoEvents()
        Return F
    End Function

    ''' <summary>Each form of these jobs opens, as its handler makes it, with no error reported.</summary>
    <Fact>
    Public Sub EveryFormOpens()
        WithModel(
            Sub(M, GUI)
                Dim Failed As New List(Of String)
                For Each Make In New Func(Of Form)() {
                        Function() New ModelSettingsForm(M), Function() New frmPermissionLists, Function() New ForecastsForm(M),
                        Function() New EditStochasticDataForm(M), Function() New DifferenceForecastsForm(M), Function() New EditSpreadsheetExportForm(M),
                        Function() New ScenariosForm(M), Function() New CopyRunToScenario(M), Function() New EditProjectsListForm(M),
                        Function() New AssignWellsAndModsToProjectsForm(M), Function() New CompareModelsForm, Function() New ReconcileWells,
                        Function() New frmOptions, Function() New CreateJobForm, Function() New JobServerForm, Function() New EnterPinForm,
                        Function() New frmAbout, Function() New frmCredits, Function() New FormChatbotAI(Nothing)}
                    Dialogs.Clear()
                    Try
                        Using F = Shown(Make())
                            If Dialogs.Count > 0 Then Failed.Add(F.GetType.Name & ": " & String.Join("|", Dialogs))
                        End Using
                    Catch ex As Exception
                        Failed.Add(ex.ToString)
                    End Try
                Next
                Assert.Empty(Failed)
            End Sub)
    End Sub

    ''' <summary>Job 24: Model Settings, name, solver, units and currency changed and OK clicked.</summary>
    <Fact>
    Public Sub ModelSettingsAreWrittenToTheModel()
        WithModel(
            Sub(M, GUI)
                Using F = Shown(New ModelSettingsForm(M))
                    F.start_name.Text = "Renamed"
                    F.HighsSimplexRadioButton.Checked = True
                    F.start_units.Text = If(M.Units = "Field", "Metric", "Field")
                    Dim Units = F.start_units.Text
                    F.start_ok.PerformClick()
                    Assert.Equal("", String.Join("|", Dialogs))
                    Assert.Equal("Renamed", M.Name)
                    Assert.Equal(LinearSolvers.HiGHSSimplex, M.LinearSolver)
                    Assert.Equal(Units, M.Units)
                    Assert.True(M.ChangesMadeButNotSaved)
                End Using
            End Sub)
    End Sub

    ''' <summary>Job 25: Permissions: write private, read by a list onto which the user is moved from the database's users.</summary>
    <Fact>
    Public Sub PermissionListsAreWrittenToTheModel()
        WithModel(
            Sub(M, GUI)
                Using F = Shown(New frmPermissionLists)
                    F.writePrivateOption.Checked = True
                    F.readListOption.Checked = True
                    F.noPermList.SelectedItem = FUTUREApplication.Instance.UserName ' the users known to the database
                    F.removeButton2.PerformClick()
                    F.okButton.PerformClick()
                    Assert.Empty(Dialogs)
                    Assert.Equal(DatabaseItem.RunPermissionRules.ftPrivate, M.WritePermissionRule)
                    Assert.Equal(DatabaseItem.RunPermissionRules.ftList, M.ReadPermissionRule)
                    Assert.Equal({FUTUREApplication.Instance.UserName}, M.UsersWithReadPermission.Cast(Of String))
                End Using
            End Sub)
    End Sub

    ''' <summary>Jobs 30, 32, 34: a scenario and a forecast added with a probability typed in, and a difference forecast; then the scenario deleted.</summary>
    <Fact>
    Public Sub ScenariosAndForecastsAreAddedAndDeleted()
        WithModel(
            Sub(M, GUI)
                Using F = Shown(New ScenariosForm(M))
                    F.addItemButton.PerformClick()
                    F.dgvScenarios.Rows(1).Cells(2).Value = "0.90" ' the reserves probability, as typed
                    F.btnOk.PerformClick()
                End Using
                Assert.Equal(0.9, M.Scenarios(1).ReservesProbability, 6)
                Using F = Shown(New ForecastsForm(M))
                    F.addItemButton.PerformClick()
                    F.dgvForecasts.Rows(F.dgvForecasts.Rows.Count - 1).Cells(8).Value = "0.10"
                    F.btnOk.PerformClick()
                End Using
                Assert.True(M.ForecastDefinitions.Count >= 2)
                Assert.Equal(0.1, M.ForecastDefinitions.Last.ReservesSumProbability, 6)
                Using F = Shown(New DifferenceForecastsForm(M))
                    F.addItemButton.PerformClick()
                    F.btnOk.PerformClick()
                End Using
                Dim Diff = Assert.Single(M.DifferenceForecasts)
                Assert.Equal(M.ForecastDefinitions.Last.Name, Diff.MinuendForecastName)
                Answer = "Yes"
                Using F = Shown(New ScenariosForm(M))
                    F.dgvScenarios.ClearSelection()
                    F.dgvScenarios.Rows(1).Selected = True
                    F.deleteItemButton.PerformClick()
                    F.btnOk.PerformClick()
                End Using
                Assert.Single(M.Scenarios)
                Assert.Single(Dialogs) ' the confirmation of the delete
            End Sub)
    End Sub

    ''' <summary>Job 32: "abc" typed into a forecast's reserves probability: leaving the cell gives the program's
    ''' message and keeps the cell current, so no probability of 0 is stored; 0.25 typed then is the forecast's at OK.</summary>
    <Fact>
    Public Sub ForecastProbabilityRefusesText()
        WithModel(
            Sub(M, GUI)
                M.AddNewScenario("High").ReservesProbability = 0.9 ' a second scenario with a probability, as Edit Scenarios adds it
                Using F = Shown(New ForecastsForm(M))
                    F.addItemButton.PerformClick()
                    Dim Grid = F.dgvForecasts, Row = Grid.Rows(Grid.Rows.Count - 1), Cell = Row.Cells(8)
                    For Each Typed In {"abc", "0.25"}
                        Grid.CurrentCell = Cell
                        Grid.BeginEdit(True)
                        Grid.EditingControl.Text = Typed
                        Grid.CurrentCell = Row.Cells(0)
                        Assert.Equal(Typed = "abc", Grid.CurrentCell Is Cell)
                    Next
                    F.btnOk.PerformClick()
                End Using
                Assert.Equal(0.25, M.ForecastDefinitions.Last.ReservesSumProbability, 6)
                Assert.Contains(Dialogs, Function(x) x.Contains("Please enter a number from 0 to 1"))
            End Sub)
    End Sub

    ''' <summary>Jobs 36 and 37: a project added in Edit Projects, then a new well cut from the unassigned ones and pasted into it.</summary>
    <Fact>
    Public Sub ProjectIsAddedAndAWellAssignedToIt()
        WithModel(
            Sub(M, GUI)
                Using F = Shown(New EditProjectsListForm(M))
                    F.AddProjectButton.PerformClick()
                    F.btnOK.PerformClick()
                End Using
                Assert.Empty(Dialogs)
                Dim P = Assert.Single(M.Projects)
                Dim W = NewWell(M)
                Answer = "OK"
                Using F = Shown(New AssignWellsAndModsToProjectsForm(M))
                    Dim ProjectWells = F.GroupBox1.Controls.OfType(Of ListBox).Single(Function(x) CInt(x.Tag) = 0 AndAlso x IsNot F.UnassignedWellsListBox)
                    F.UnassignedWellsListBox.SelectedItem = W
                    Send(F.UnassignedWellsListBox, &H7B) : F.CutToolStripMenuItem.PerformClick()
                    Send(ProjectWells, &H7B) : F.PasteToolStripMenuItem.PerformClick()
                    F.OkButton.PerformClick()
                End Using
                Assert.Same(P, W.Project)
                Assert.Single(Dialogs) ' the model's first well is left unassigned, which OK warns of
            End Sub)
    End Sub

    ''' <summary>Selects, in the Approval Manager, the cell naming E (its tab brought up), as a user picks an entity there.</summary>
    Private Shared Sub Choose(Grid As DataGridView, E As EntityInModel)
        Dim Page As Control = Grid
        Do Until TypeOf Page Is TabPage : Page = Page.Parent : Loop
        DirectCast(Page.Parent, TabControl).SelectedTab = DirectCast(Page, TabPage)
        Dim Cell = Grid.Rows.Cast(Of DataGridViewRow).SelectMany(Function(R) R.Cells.Cast(Of DataGridViewCell)).First(Function(C) C.Tag Is E AndAlso C.Visible)
        Grid.ClearSelection()
        Grid.CurrentCell = Cell
        Cell.Selected = True
    End Sub

    ''' <summary>
    ''' Job 22: in the Approval Manager the node holding a well on the cut decline (oil start rate 8, water cut 0.2) is
    ''' copied with the ribbon's Copy and pasted with Paste onto the head node, the well's copy with the source's
    ''' settings and decline; then the well is cut and pasted onto the copied node.
    ''' </summary>
    <Fact>
    Public Sub NodeIsCopiedWithItsCutDeclineWellAndAWellCutToAnother()
        WithModel(
            Sub(M, GUI)
                Dim Head = M.ActiveNetwork.HeadNode, Wll = M.Reservoirs.First.WellSegments.First
                Dim N1 = M.AddNewEntity(GetType(Node)).AsNode
                N1.ParentNode = Head
                Wll.ParentNode = N1
                Dim Props = DirectCast(Wll(M.Scenarios.First), WellProperties)
                Props.OilConstraint = 2500
                Props.ProductionModel.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
                Props.ProductionModel.OilWaterDeclineModel.RateModel.dQ_dX_OnPlateau = 8 ' as the well's edit form writes them
                Props.ProductionModel.OilWaterDeclineModel.CutModel.dQ_dX_OnPlateau = 0.8
                frmMainV2.Instance.RaiseModelChanged(New FUTURESEventArgs(M)) ' as the handlers do after an edit
                Dim T = GUI.GetModelViews.OfType(Of MACTableForm).Single
                GUI.ModelTabControlAdv.SelectedTab = DirectCast(T.Parent, TabPage)
                Choose(T.NodesDGV, N1) : frmMainV2.Instance.CopyToolStripSplitButton.PerformButtonClick()
                Choose(T.NodesDGV, Head) : frmMainV2.Instance.PasteToolStripSplitButton.PerformButtonClick()
                Dim Copy = Head.ChildNodes.Single(Function(N) N IsNot N1)
                Dim WellCopy = Assert.Single(Copy.ChildNodes).AsWellSegment
                Assert.NotSame(Wll, WellCopy)
                Dim Settings = Function(W As Well)
                                   Dim P = DirectCast(W(M.Scenarios.First), WellProperties)
                                   With P.ProductionModel.OilWaterDeclineModel
                                       Return {P.OilConstraint, .RateModel.dQ_dX_OnPlateau, .CutModel.dQ_dX_OnPlateau, .RateModel.TechnicalUR, .CutModel.TechnicalUR, .LiquidRate_Initial}
                                   End With
                               End Function
                Assert.Equal(Settings(Wll), Settings(WellCopy))
                Choose(T.WellsDGV, Wll) : frmMainV2.Instance.CutToolStripButton.PerformClick()
                Choose(T.NodesDGV, Copy) : frmMainV2.Instance.PasteToolStripSplitButton.PerformButtonClick()
                Assert.Same(Copy, Wll.ParentNode)
                Assert.Empty(N1.ChildNodes)
                Assert.Empty(Dialogs)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 22 between models: a reservoir in field "Field A", chosen in the Approval Manager, copied with the ribbon's Copy
    ''' and pasted with Paste into a second model shown beside it; the reservoir's copy lies in that model's copy of the field.
    ''' </summary>
    <Fact>
    Public Sub ReservoirPastedIntoAnotherModelKeepsItsField()
        WithModel(
            Sub(M, GUI)
                Dim R = M.Reservoirs.First
                R.Name = "Copied reservoir"
                R.HCField = New HCField(M, "Field A")
                frmMainV2.Instance.RaiseModelChanged(New FUTURESEventArgs(M))
                Dim T = GUI.GetModelViews.OfType(Of MACTableForm).Single
                GUI.ModelTabControlAdv.SelectedTab = DirectCast(T.Parent, TabPage)
                Choose(T.WellsDGV, R) : frmMainV2.Instance.CopyToolStripSplitButton.PerformButtonClick()
                Dim Other = API.CreateNewModel("Other", M.Database)
                frmMainV2.Instance.AddModelGUI(Other)
                Application.DoEvents()
                Assert.Same(frmMainV2.Instance.GetModelGUI(Other), frmMainV2.Instance.ActiveDockedControl)
                frmMainV2.Instance.PasteToolStripSplitButton.PerformButtonClick()
                Dim Field = Other.HCFieldFoundFromName("Field A", False)
                Assert.NotNull(Field)
                Assert.Same(Field, Other.ReservoirFoundFromName("Copied reservoir", False).HCField)
                Assert.Empty(Dialogs)
            End Sub)
    End Sub

    ''' <summary>Job 23: a node deleted with the Delete button of Select Nodes, after the confirmation.</summary>
    <Fact>
    Public Sub SelectFormDeletesTheSelectedEntity()
        WithModel(
            Sub(M, GUI)
                Dim N = M.AddNewEntity(GetType(Node))
                Answer = "Yes"
                Using F = Shown(New SelectNodeForm)
                    F.EntitiesListBox.SelectedItem = N
                    F.DeleteButton.PerformClick()
                    Assert.DoesNotContain(N, F.EntitiesListBox.Items.Cast(Of Object))
                End Using
                Assert.Null(M.EntityFoundFromNameAndType(N.Name, GetType(Node), False))
                Assert.Single(Dialogs)
            End Sub)
    End Sub

    ''' <summary>Home > Delete Empty Entities answered No to each prompt: the empty node it found stays.</summary>
    <Fact>
    Public Sub DeleteEmptyEntitiesKeepsTheNodesWhenAnsweredNo()
        WithModel(
            Sub(M, GUI)
                Dim N = M.AddNewEntity(GetType(Node)).AsNode
                N.ParentNode = M.ActiveNetwork.HeadNode ' as Add Node places it
                Answer = "No"
                frmMainV2.Instance.DeleteEmptyEntitiesToolStripButton.PerformClick()
                Assert.Contains(Dialogs, Function(D) D.Contains("Nodes with no lower WellSegments"))
                Assert.False(N.IsDeleted)
            End Sub)
    End Sub

    ''' <summary>Jobs 26, 97, 98 and 23: in the Approval Manager a well is submitted, filtered on, put in a reporting group;
    ''' a selection of names is saved to a file and read back; the ribbon's Reset all to Working; the model's Delete on the well selected.</summary>
    <Fact>
    Public Sub ApprovalManagerSetsStatusFiltersAndAssigns()
        WithModel(
            Sub(M, GUI)
                Dim W = NewWell(M)
                Dim Group = DirectCast(M.AddNewEntity(GetType(ReportingGroup)), ReportingGroup)
                frmMainV2.Instance.RaiseModelChanged(New FUTURESEventArgs(M)) ' as the handlers do after an edit
                Dim T = GUI.GetModelViews.OfType(Of MACTableForm).Single
                Application.DoEvents()
                T.TabControl1.SelectedTab = T.WellsTabPage
                Dim Row = T.WellsDGV.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Tag Is W)
                T.WellsDGV.ClearSelection()
                T.WellsDGV.CurrentCell = Row.Cells(0)
                Row.Cells(0).Selected = True
                T.SetToSubmittedToolStripMenuItem.PerformClick()
                Assert.Equal(EntityInModel.ApprovalStates.Submitted, W.ApprovalStatus)
                T.FilterApprovalEqualsToolStripMenuItem.PerformClick()
                Assert.Equal({Row}, T.WellsDGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible))
                T.AssignToReportingGroupToolStripMenuItem.ShowDropDown()
                T.AssignToReportingGroupToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = Group.Name).PerformClick()
                Assert.True(Group.ContainsEntity(W))
                T.ClearAllFiltersToolStripMenuItem.PerformClick()
                Dim Names = T.WellsDGV.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Visible).ToList
                Assert.Equal(2, Names.Count)
                For Each R In Names : R.Cells(0).Selected = True : Next
                FileToGive = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".xml")
                T.SaveCurrentSelectionToFileToolStripMenuItem.PerformClick()
                T.WellsDGV.ClearSelection()
                T.ReadSelectionFromFileToolStripMenuItem.PerformClick()
                File.Delete(FileToGive)
                Assert.Equal(2, T.WellsDGV.SelectedCells.Count)
                Dialogs.Clear() : Answer = "Yes"
                frmMainV2.Instance.ResetApprovalsToolStripButton.PerformClick() ' the ribbon's Reset all to Working, confirmed
                Assert.Contains("1 Well(s) Submitted", Assert.Single(Dialogs))
                Assert.Equal(EntityInModel.ApprovalStates.Working, W.ApprovalStatus)
                GUI.ModelTabControlAdv.SelectedTab = DirectCast(T.Parent, TabPage) ' job 23: the model's Delete on the selected well
                T.WellsDGV.ClearSelection()
                T.WellsDGV.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Tag Is W).Cells(0).Selected = True
                GUI.DeleteMenuItem.PerformClick()
                Assert.True(W.IsDeleted)
                Assert.Null(M.WellSegmentFoundFromName(W.Name, False))
            End Sub)
    End Sub

    ''' <summary>
    ''' Jobs 78-80: a Calculate job for the saved model is made in Create Job, saved to XML and loaded back, and submitted
    ''' to the model's .ftrs as the dropbox; the Job Server, set to that database and started in its form, runs it; the
    ''' job is then deleted from its Job Entries.
    ''' </summary>
    <Fact>
    Public Sub JobIsSubmittedToAFtrsDropboxRunByTheServerAndDeleted()
        WithModel(
            Sub(M, GUI)
                M.SaveRunToFile()
                Dim Db = M.Database
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Using F = Shown(New CreateJobForm)
                    F.ServerDBDropdownBrowseControl.Text = Db.Address
                    F.JobCommandsDGV.Rows.Add("Calculate forecast", M.LongName)
                    FileToGive = Path.ChangeExtension(Db.Address, ".xml")
                    F.SaveButton.PerformClick()
                    F.JobCommandsDGV.Rows.Clear()
                    F.LoadButton.PerformClick()
                    File.Delete(FileToGive)
                    Assert.Equal(M.LongName, F.JobCommandsDGV.Rows(0).Cells(1).Value)
                    Dialogs.Clear()
                    F.SubmitButton.PerformClick()
                End Using
                Assert.Contains("Job submitted", Assert.Single(Dialogs))
                Dim Status = Function() CStr(Db.OpenDataTable("SELECT Status FROM Jobs", Nothing).Rows(0)(0))
                Assert.Equal("Pending", Status())
                M.ChangesMadeButNotSaved = False : frmMainV2.Instance.CloseModel(M, False) ' the server opens the model itself
                Using F = Shown(New JobServerForm)
                    F.DatabaseBrowseControl.Text = Db.Address
                    F.StartButton.PerformClick()
                    Dim Waited = Stopwatch.StartNew
                    Do While {"Pending", "PickedUp", "Running"}.Contains(Status()) AndAlso Waited.Elapsed.TotalSeconds < 120
                        Application.DoEvents() : Threading.Thread.Sleep(200)
                    Loop
                    Assert.Equal("Completed", Status())
                    Answer = "Yes" ' to stop though the finished job may not yet be cleared from its running ones
                    F.StopButton.PerformClick()
                    Waited.Restart() ' the server stops at its next poll, marking its row
                    Do Until CStr(Db.OpenDataTable("SELECT Status FROM JobServers", Nothing).Rows(0)(0)) = "Stopped" OrElse Waited.Elapsed.TotalSeconds > 30
                        Application.DoEvents() : Threading.Thread.Sleep(200)
                    Loop
                    Assert.Equal("Stopped", CStr(Db.OpenDataTable("SELECT Status FROM JobServers", Nothing).Rows(0)(0)))
                    F.RefreshButton.PerformClick()
                    F.JobsEvvezoDataGridView.CurrentCell = F.JobsEvvezoDataGridView.Rows(0).Cells(0)
                    F.DeleteJobToolStripMenuItem.PerformClick()
                    Assert.Equal(0, F.JobsEvvezoDataGridView.Rows.Count)
                End Using
                Assert.Equal(0, Db.OpenDataTable("SELECT * FROM Jobs", Nothing).Rows.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 81: the licence form refuses OK without the terms accepted, refuses a made-up key (on the machine and on a .ftrs
    ''' database, which is no licensing database), and takes the Community level, saved in the settings.
    ''' </summary>
    <Fact>
    Public Sub LicenceFormRefusesBadKeysAndTakesCommunity()
        WithModel(
            Sub(M, GUI)
                Dim Settings = frmMainV2.Instance.MyFutureUserSettings
                Settings.IsUsingCommunityLicence = False
                frmMainV2.Instance.ReadLicenceLevelFromSettings()
                Using F = Shown(New EnterPinForm)
                    F.EnterpriseLicenceRadioButton.Checked = True
                    F.CodeTextBox.Text = "123456"
                    F.OkButton.PerformClick()
                    F.LicenceTermsCheckBox.Checked = True
                    F.OkButton.PerformClick()
                    F.DatabaseTextBox.Text = M.Database.Address
                    F.DatabaseRadioButton.Checked = True
                    F.CodeTextBox.Text = "123456"
                    F.OkButton.PerformClick()
                    Assert.Equal(4, Dialogs.Count)
                    Assert.Contains("accept the licence terms", Dialogs(0))
                    Assert.Contains("Incorrect new licence key", Dialogs(1))
                    Assert.Contains("Cannot use a file-based", Dialogs(2))
                    Assert.Contains("Incorrect new licence key", Dialogs(3))
                    Assert.False(Settings.IsUsingCommunityLicence)
                    Assert.NotEqual(LicenceLevels.Enterprise, FUTUREApplication.Instance.LicenceLevelHeld)
                    F.CommunityLicenceRadioButton.Checked = True
                    F.OkButton.PerformClick()
                    Assert.False(F.Visible)
                End Using
                Assert.True(Settings.IsUsingCommunityLicence)
                Assert.Equal(LicenceLevels.Community, FUTUREApplication.Instance.LicenceLevelHeld)
            End Sub)
    End Sub

    ''' <summary>Job 75: Options, with a start-up preference, thread count and a time-out that is not a number (set to the default, with a message).</summary>
    <Fact>
    Public Sub OptionsAreTakenWithDefaultsForBadNumbers()
        WithModel(
            Sub(M, GUI)
                Using F = Shown(New frmOptions)
                    F.ShowBlankButton.Checked = True
                    F.maxThreadsTextBox.Text = "3"
                    F.timeOutTextBox.Text = "soon"
                    F.OKbutton.PerformClick()
                End Using
                Assert.Contains("database time-out", Assert.Single(Dialogs))
                Assert.Equal(StartUpPreferences.EmptyMainForm, frmMainV2.Instance.StartUpPreference)
                With frmMainV2.Instance.MyFutureUserSettings.CoreSettings
                    Assert.Equal(3, .MaxNumberOfCalculationThreads)
                    Assert.Equal(120000, .StandardDatabaseTimeOut)
                End With
            End Sub)
    End Sub

    ''' <summary>Job 75: Options OK'd with the utility folder in use, typed with a trailing separator, keeps the undo database and its session log.</summary>
    <Fact>
    Public Sub OptionsKeepTheSessionLogWhenTheUtilityFolderIsUnchanged()
        WithModel(
            Sub(M, GUI)
                Dim Folder = FUTUREApplication.Instance.UtilityDirectory
                Dim Marker = "Options test entry " & Guid.NewGuid.ToString
                ErrorsFromGUI(False, New ApplicationException(Marker), Marker)
                FUTUREApplication.Instance.DBForUndoChanges.PauseUntilBackgroundTransactionsExecuted("")
                Try
                    Through(frmMainV2.Instance.OptionsToolStripButton,
                        Sub(F As frmOptions)
                            F.utilityFolderBox.Text = Folder & Path.DirectorySeparatorChar
                            F.OKbutton.PerformClick()
                        End Sub)
                    Using F = New LogOfCurrentSession
                        F.ReadLog(False)
                        Shown(F)
                        Assert.Contains(F.LogDataGridView.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("TextOfEntry").Value).Contains(Marker))
                    End Using
                Finally
                    FUTUREApplication.Instance.UtilityDirectory = Folder
                    FUTUREApplication.Instance.ReSetPointerForUtilityDatabases()
                End Try
            End Sub)
    End Sub

    ''' <summary>Job 76: the session log lists an error just logged; the calculation log of a model never saved says so.</summary>
    <Fact>
    Public Sub SessionLogListsTheLatestEntry()
        WithModel(
            Sub(M, GUI)
                Dim Marker = "Forms test entry " & Guid.NewGuid.ToString
                ErrorsFromGUI(False, New ApplicationException(Marker), Marker)
                FUTUREApplication.Instance.DBForUndoChanges.PauseUntilBackgroundTransactionsExecuted("")
                Using F = New LogOfCurrentSession
                    F.ReadLog(False)
                    Shown(F)
                    Assert.Contains(F.LogDataGridView.Rows.Cast(Of DataGridViewRow), Function(r) CStr(r.Cells("TextOfEntry").Value).Contains(Marker))
                End Using
                Using F = New LogOfCurrentSession
                    F.ReadLog(True)
                End Using
                Assert.Contains("No log entries found", Assert.Single(Dialogs))
            End Sub)
    End Sub

    ''' <summary>Jobs 82, 83 and 85: Help > Release Notes opens on the change log shipped beside the program; the AI assistant (its placeholder key) fails with the program's message; Help passes over the missing file.</summary>
    <Fact>
    Public Sub HelpReleaseNotesOpenAndAssistantFailsCleanlyWithoutItsKey()
        WithModel(
            Sub(M, GUI)
                Answer = "Close"
                frmMainV2.Instance.ReleaseNotesToolStripButton.PerformClick() ' the form, modal, is closed by its Close button
                Assert.StartsWith("FUTURES Release Notes", Assert.Single(Dialogs))
                Answer = ""
                Dialogs.Clear()
                frmMainV2.Instance.HelpContentsToolStripButton.PerformClick() ' Mono's Help.ShowHelp passes over the missing .chm
                Assert.Empty(Dialogs)
                Using F = Shown(New FormChatbotAI(Nothing))
                    F.InputTextBox.Text = "Hello"
                    F.SendButton.PerformClick() ' the placeholder key, and no internet
                    Dim Waited = Stopwatch.StartNew
                    Dim Page = Function() GetType(FormChatbotAI).GetField("HTMLStringBuilder", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(F).ToString
                    Do Until Page().Contains("Error communicating with the assistant") OrElse Waited.Elapsed.TotalSeconds > 120
                        Application.DoEvents() : Threading.Thread.Sleep(100)
                    Loop
                    Assert.Contains("Error communicating with the assistant", Page())
                    Assert.Equal("Ready", F.StatusLabel.Text)
                    Assert.Empty(Dialogs)
                End Using
            End Sub)
    End Sub

    ''' <summary>Job 31: Stochastic settings refuse two scenarios of one probability, then take the probabilities and a correlation.</summary>
    <Fact>
    Public Sub StochasticSettingsAreWrittenToTheModel()
        WithModel(
            Sub(M, GUI)
                M.AddNewScenario("High")
                Using F = Shown(New EditStochasticDataForm(M))
                    F.ScenariosDGV.Item(1, 0).Value = "0.5" : F.ScenariosDGV.Item(1, 1).Value = "0.5"
                    F.OKButton.PerformClick()
                    Assert.Contains("same reserves cumulative probability", Assert.Single(Dialogs))
                    F.ScenariosDGV.Item(1, 1).Value = "0.9"
                    F.EntityReservesCorrelationTextBox.Text = "0.3"
                    F.OKButton.PerformClick()
                End Using
                Assert.Equal({0.5, 0.9}, M.Scenarios.Select(Function(x) x.ReservesProbability))
                Assert.Equal(0.3, M.EntityReservesCorrelation, 6)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 33: Home > Spreadsheet Export: an export added with its defaults; its Excel File and Destination Range cells
    ''' entered, each given a typed value and one from its browse button (a workbook chosen, a range selected in it).
    ''' </summary>
    <Fact>
    Public Sub SpreadsheetExportIsAdded()
        WithModel(
            Sub(M, GUI)
                Dim Book = Path.Combine(Path.GetTempPath, "FUTURES_Export_" & Guid.NewGuid.ToString("N") & ".xlsx")
                ADONETUtilities.GetOrCreateSpreadsheetGearWorkbookForWriting(Book).Close()
                FileToGive = Book : Answer = "Select"
                Through(frmMainV2.Instance.SpreadsheetExportsToolStripButton,
                    Sub(F As EditSpreadsheetExportForm)
                        F.AddSSEButton.PerformClick()
                        Dim Grid = F.SdgvSpreadsheetExports
                        Dim Cell = Function(Column As String) Grid.Rows(0).Cells(Column)
                        Dim Enter = Function(Column As String) ' the cell's editor, its browse button shown in the cell
                                        Grid.CurrentCell = Cell(Column)
                                        Grid.BeginEdit(True)
                                        Dim Editor = DirectCast(Grid.EditingControl, TextBoxButtonEditingControl)
                                        Dim Button = Editor.btnControl.RectangleToScreen(Editor.btnControl.ClientRectangle)
                                        Assert.True(Grid.RectangleToScreen(Grid.GetCellDisplayRectangle(Cell(Column).ColumnIndex, 0, False)).Contains(Button.X + Button.Width \ 2, Button.Y + Button.Height \ 2), Column)
                                        Return Editor
                                    End Function
                        Enter("SSEExcelFileColumn").txtControl.Text = "typed.xlsx" : Grid.EndEdit()
                        Assert.Equal("typed.xlsx", Cell("SSEExcelFileColumn").Value)
                        Enter("SSEExcelFileColumn").btnControl.PerformClick() ' the workbook chosen, the edit committed
                        Assert.Equal(Book, Cell("SSEExcelFileColumn").Value)
                        Enter("SSEDestinationRangeColumn").btnControl.PerformClick()
                        Assert.NotEqual("", CStr(Cell("SSEDestinationRangeColumn").Value))
                        Enter("SSEDestinationRangeColumn").txtControl.Text = "B2" : Grid.EndEdit()
                        F.btnOK.PerformClick()
                    End Sub)
                File.Delete(Book)
                Assert.Equal(2, Dialogs.Count) ' the two browse dialogs, and no error
                Assert.StartsWith("Select Excel File To Use", Dialogs(0))
                Assert.StartsWith("Select Range", Dialogs(1))
                Dim X = Assert.Single(M.SpreadsheetExports.Cast(Of SpreadsheetExport))
                Assert.Equal({Book, "B2"}, {X.SpreadsheetAddress, X.ExcelRange})
                Assert.Same(M.ForecastDefinitions(0), X.ParentForecast)
            End Sub)
    End Sub

    ''' <summary>
    ''' Jobs 35, 72, 74 with a second model: its scenario, saved, is read into the model's (Home > Copy Settings from),
    ''' the well that only the model holds listed as a conflict; Compare Models lists that well; Reconcile Wells copies it
    ''' into the other model.
    ''' </summary>
    <Fact>
    Public Sub SettingsAreCopiedModelsComparedAndWellsReconciled()
        WithModel(
            Sub(M, GUI)
                Dim Source = API.CreateNewModel("Source", M.Database)
                Dim Oil = Function(X As Model) DirectCast(X.Reservoirs.First.WellSegments.First()(X.Scenarios.First), WellProperties)
                Oil(Source).OilConstraint = 123
                Source.SaveRunToFile()
                M.Database.PauseUntilBackgroundTransactionsExecuted("")
                Dim ScenarioRun = M.Database.DatabaseRunFromId(Source(False).ID).GetSubRuns.First
                Dim W = NewWell(M)
                Through(frmMainV2.Instance.ReadScenarioSettingsToolStripButton,
                    Sub(F As CopyRunToScenario)
                        F.DBItemBrowseControl.Text = ScenarioRun.LongName
                        F.Copy_Button.PerformClick()
                        Dim Row = Assert.Single(F.dgvConflicts.Rows.Cast(Of DataGridViewRow))
                        Assert.Equal({"Well", W.Name, "Model Item Not In Database Scenario", "Scenario properties retained"}, Row.Cells.Cast(Of DataGridViewCell).Skip(1).Select(Function(C) CStr(C.Value)))
                    End Sub)
                Assert.Contains("1 conflicts were encountered", Assert.Single(Dialogs))
                Assert.Equal(123.0, Oil(M).OilConstraint, 6)
                Using F = Shown(New CompareModelsForm)
                    F.Controls.OfType(Of FlowLayoutPanel).Single.Controls.OfType(Of Button).Single.PerformClick()
                    Dim Row = Assert.Single(F.Controls.OfType(Of DataGridView).Single.Rows.Cast(Of DataGridViewRow))
                    Assert.Equal(W.Name, Row.Cells(1).Value)
                End Using
                Using F = Shown(New ReconcileWells)
                    Dim Row = F.dgvReconcileEntities.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = W.Name)
                    Dim Col = F.dgvReconcileEntities.Columns.Cast(Of DataGridViewColumn).Single(Function(c) c.Tag Is M).Index
                    F.dgvReconcileEntities.CurrentCell = Row.Cells(Col)
                    F.CopyToEmptyRunsToolStripMenuItem.PerformClick()
                    F.OKButton.PerformClick()
                End Using
                Assert.NotNull(Source.WellSegmentFoundFromName(W.Name, False))
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 99: on the Work Sequences tab a sequence is added (its edit form OK'd) and given an item; the item is right-clicked on the Gantt chart, an
    ''' item added before it, the sequence edited and the edit cancelled (its bars are still pressed with no error), the item deleted
    ''' again, and the sequence deleted.
    ''' </summary>
    <Fact>
    Public Sub WorkSequencesAreEditedOnTheGanttChart()
        WithModel(
            Sub(M, GUI)
                Dim V = GUI.GetModelViews.OfType(Of workSequenceViewControl).Single
                Answer = "OK|Save"
                V.AddNewSequenceToolStripMenuItem.PerformClick()
                Dim Sequence = Assert.Single(M.WorkSequences)
                Dim Props = DirectCast(Sequence.ScenarioEntity(M.ActiveScenario), WorkSequenceProperties)
                Dim Items = Function() Props.WorkItems.Count
                Dim Drilling As New WorkItem(Props, "Drilling") With {.Duration = 60} ' as the edit form's Insert new items
                M.RaiseEntityChanged(New FUTURESEventArgs(M) With {.Item = Sequence}) ' as its OK
                GUI.ModelTabControlAdv.SelectedTab = DirectCast(V.Parent, TabPage)
                V.SelectAndMoveOption.Checked = True ' not zoom and scroll
                Dim ClickItem = Sub()
                                    Application.DoEvents() : V.GanttChart.Refresh() ' the bars' places are those last drawn
                                    Dim R = V.GanttChart.ClientRectangle
                                    Dim P = Enumerable.Range(0, R.Width \ 2).SelectMany(Function(x) Enumerable.Range(0, R.Height \ 2).Select(Function(y) New Drawing.Point(2 * x, 2 * y))) _
                                        .First(Function(q) V.WorkSequenceSeries.Clicked(q) >= 0)
                                    Send(V.GanttChart, &H204, 2, P.Y << 16 Or P.X)
                                    Assert.True(V.ContextMenuStrip1.Visible)
                                End Sub
                ClickItem()
                V.AddNewSequenceItemToolStripMenuItem.PerformClick()
                Assert.Equal(2, Items())
                Through(Of EditWorkSequenceForm)(V.EditSequenceToolStripMenuItem, Sub(F) F.Cancel_Button.PerformClick())
                Answer = "Yes"
                ClickItem()
                V.DeleteSelectedSequenceItemToolStripMenuItem.PerformClick()
                Assert.Equal(1, Items())
                ClickItem()
                V.DeleteSelectedSequenceToolStripMenuItem.PerformClick()
                V.ContextMenuStrip1.Close()
                Assert.Empty(M.WorkSequences)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 100: with two models docked, the dock tab's context menu closes the other tab, its model closed with it.
    ''' </summary>
    <Fact>
    Public Sub DockContextMenuClosesTheOtherTabs()
        WithModel(
            Sub(M, GUI)
                Dim Other = API.CreateNewModel("Other", M.Database)
                frmMainV2.Instance.AddModelGUI(Other)
                Dim Dock = frmMainV2.Instance.ModelsDockPage
                Assert.Equal(2, Dock.GetDockedControls.Count)
                Dock.ContextMenuStrip1.Show(Dock, Drawing.Point.Empty)
                Dock.CloseOtherTabsToolStripMenuItem.PerformClick()
                Dock.ContextMenuStrip1.Close()
                Assert.Same(frmMainV2.Instance.GetModelGUI(Other), Assert.Single(Dock.GetDockedControls))
                Assert.DoesNotContain(M, FUTUREApplication.Instance.Models)
            End Sub)
    End Sub

End Class
