' Editing a model's entities through the program's own main form (jobs 28, 29): the Dialog Edit, Table Edit and
' Add New menu items of frmMainV2 open Select<Type>Form, GUIEditEntities and GUIAddNewEntity's forms modally, and the
' tests act inside those dialogs as a user would.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class EditFormTests

    ''' <summary>The program's main form (its constructor sets frmMainV2.Instance, which the edit forms and error reports use).</summary>
    Private Shared ReadOnly Main As frmMainV2 = If(frmMainV2.Instance, New frmMainV2)

    ''' <summary>The button that the next WithDialogs clicks on its message boxes (its text); a box without it is closed.</summary>
    Private Shared Answer As String

    ''' <summary>
    ''' Runs Open, and gives each dialog it shows to the next of Steps, run from the dialog's message loop; message boxes
    ''' are answered (Answer) or closed and their captions returned. A dialog left over, or a failure in a step, fails the test.
    ''' </summary>
    Friend Shared Function WithDialogs(Open As Action, ParamArray Steps As Action(Of Form)()) As List(Of String)
        Dim Captions As New List(Of String), Failure As Exception = Nothing, Done As New HashSet(Of Form), Queue As New Queue(Of Action(Of Form))(Steps)
        Dim Clock = Stopwatch.StartNew
        Using T As New Timer With {.Interval = 100}
            AddHandler T.Tick,
                Sub()
                    Dim Shown = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible AndAlso f IsNot Main).ToList
                    If Clock.Elapsed.TotalSeconds > 60 Then
                        Failure = If(Failure, New TimeoutException("Dialogs left open: " & String.Join(", ", Shown.Select(Function(f) f.Text))))
                        For Each f In Shown : f.DialogResult = DialogResult.OK : Next
                        Exit Sub
                    End If
                    Done.RemoveWhere(Function(f) Not f.Visible)
                    For Each Box In Shown.Where(Function(f) f.GetType Is GetType(Form) OrElse f.GetType.Name = "MessageBoxForm")
                        Captions.Add(Box.Text & ": " & String.Join(" ", Descendants(Box).OfType(Of Label).Select(Function(l) l.Text)) & CStr(Box.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Box)))
                        Dim B = Descendants(Box).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = Answer)
                        If B Is Nothing Then Box.Close() Else B.PerformClick()
                        Exit Sub
                    Next
                    Dim Dialog = Shown.LastOrDefault(Function(f) Not Done.Contains(f))
                    If Dialog Is Nothing Then Exit Sub
                    Done.Add(Dialog)
                    If Queue.Count = 0 Then
                        Failure = If(Failure, New Exception("Unexpected dialog: " & Dialog.Text)) : Dialog.DialogResult = DialogResult.OK : Exit Sub
                    End If
                    Dim [Step] = Queue.Dequeue()
                    ' Not inside Tick: the timer does not tick again until Tick returns.
                    Dialog.BeginInvoke(Sub()
                                           Try
                                               [Step](Dialog)
                                           Catch ex As Exception
                                               Failure = If(Failure, ex) : Dialog.DialogResult = DialogResult.OK
                                           End Try
                                       End Sub)
                End Sub
            T.Start()
            Open()
        End Using
        Answer = Nothing
        If Failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(Failure).Throw()
        Assert.True(Queue.Count = 0, "Steps left; messages: " & String.Join(", ", Captions))
        Return Captions
    End Function

    ''' <summary>Brings up the tab pages that hold C.</summary>
    Private Shared Function Reveal(C As Control) As Control
        Dim P = C.Parent
        Do Until TypeOf P Is Form
            If TypeOf P Is TabPage Then DirectCast(P.Parent, TabControl).SelectedTab = DirectCast(P, TabPage)
            P = P.Parent
        Loop
        Application.DoEvents()
        Return C
    End Function

    ''' <summary>Types Text into Box: focus given to it and then moved on, which raises its Validating.</summary>
    Private Shared Sub Enter(Box As Control, Text As String)
        Assert.True(Reveal(Box).Focus(), Box.Name)
        Box.Text = Text
        Box.FindForm.SelectNextControl(Box, True, True, True, True)
        Application.DoEvents()
    End Sub

    Private Shared Sub Click(B As ButtonBase)
        Dim O As Object = Reveal(B)
        O.PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Function Descendants(C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(Descendants(x)))
    End Function

    ''' <summary>Presses an edit or table form's OK button.</summary>
    Private Shared Sub PressOK(F As Form)
        Click(Descendants(F).OfType(Of Button).First(Function(b) {"OK_BUTTON", "BTNOK"}.Contains(b.Name.ToUpper)))
    End Sub

    ''' <summary>The Select form of a Dialog/Table Edit item: every entity listed, then Edit.</summary>
    Private Shared Sub SelectAll(F As Form)
        Dim S = DirectCast(F, SelectEntityForm)
        If TypeOf S Is SelectWellForm Then DirectCast(S, SelectWellForm).listAllOption.Checked = True
        S.SelectAllButton.PerformClick()
        S.OKButton.PerformClick()
    End Sub

    ''' <summary>A new model, opened in the main form as File ▸ New model opens it, in a new database deleted afterwards.</summary>
    Private Shared Sub WithNewModel(Test As Action(Of Model))
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_EditForm_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            Test(Main.CreateNewModel("Edit", CreateFtrsDatabase(App, FileName)))
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

    <Fact>
    Public Sub DialogEditWellWritesItsBoxesToTheWellAndSwitchesModelPages()
        WithNewModel(
            Sub(M)
                Dim W = M.Reservoirs.First.WellSegments.First
                Dim P = DirectCast(W(M.Scenarios.First), WellProperties), PM = P.ProductionModel
                Dim R2 = M.AddNewEntity(GetType(Reservoir)), N2 = M.AddNewEntity(GetType(Node)).AsNode
                N2.ParentNode = M.ActiveNetwork.HeadNode
                Dim Captions = WithDialogs(Sub() Main.EditWellElementToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim E = DirectCast(F, EditWellForm)
                        Enter(E.wf1_name, "Producer 7")
                        Enter(E.wf1_uptime, "0.9")
                        Enter(E.wf1_uptime, "1.5") ' refused, and the box shows the well's uptime again
                        Assert.Equal({"Producer 7", "0.9"}, {W.Name, E.wf1_uptime.Text})
                        Assert.Equal(0.9, P.UptimeFactor)
                        Enter(E.wf1_freeglr, "800") : Enter(E.equilFGLRbox, "1200") : Enter(E.gasBreakStartTextBox, "2") : Enter(E.wf1_gasbreakthrough, "3")
                        Assert.Equal({800.0, 1200, 2000000, 3000000}, {PM.FGLRmodel.InitialFGLR, PM.FGLRmodel.EquilibriumFGLR, PM.FGLRmodel.GasBreakThroughStart, PM.FGLRmodel.GasBreakThroughHalfLife})
                        Click(E.wf2_opt_decline)
                        Enter(E.urOrDeclineRateTextBox, "5") : Enter(E.urOrDeclineCutTextBox, "4") : Enter(E.WcAtStartTextBox, "0.3")
                        With PM.OilWaterDeclineModel
                            Assert.Equal({5000000.0, 4000000}, { .RateModel.TechnicalUR, .CutModel.TechnicalUR})
                            Assert.Equal(0.7, .CutModel.dQ_dX_OnPlateau, 9)
                        End With
                        Click(E.wf2_opt_gas)
                        Assert.Equal({True, False}, {E.urOrDeclineGasRateTextBox.Enabled, E.urOrDeclineRateTextBox.Enabled})
                        Enter(E.urOrDeclineGasRateTextBox, "6")
                        Assert.Equal(6000000.0, PM.GasDeclineModel.TechnicalUR)
                        Click(E.wf2_opt_table)
                        Assert.Equal({True, False}, {E.tableRunNameBox.Enabled, E.urOrDeclineGasRateTextBox.Enabled})
                        Click(E.viewChartButton) ' no run given: a message says so
                        Click(E.wf2_opt_res)
                        Assert.Equal({True, False}, {E.wf1_weight.Enabled, E.tableRunNameBox.Enabled})
                        Assert.Equal(ProductionModel.ProductionModelTypes.Reservoir, PM.ProductionModelType)
                        Click(E.ShowPlannedChangesButton)
                        E.wf1_res.SelectedIndex = E.wf1_res.FindStringExact(R2.Name) : E.wf1_par.SelectedIndex = E.wf1_par.FindStringExact(N2.Name)
                        Assert.Same(R2, W.ParentReservoir) : Assert.Same(N2, W.ParentNode)
                        Reveal(E.wf1_activecheck)
                        E.wf1_activecheck.CheckState = CheckState.Unchecked
                        Assert.Equal(NodeStates.Disabled, P.Status)
                        Click(E.OK_Button)
                    End Sub,
                    AddressOf PressOK) ' the well's planned changes
                Assert.Equal(3, Captions.Count) ' the refused uptime, the chart without a run, the empty planned-change table
                Assert.Equal("Invalid input: Uptime must be between 0 and 1.", Captions(0))
            End Sub)
    End Sub

    ''' <summary>The well's Calculate... inflow dialog offers no result (OK off) from a blank water rate, nor an A and F fit from a zero gas rate.</summary>
    <Fact>
    Public Sub CalculateInflowParametersNeedsEveryRateItUses()
        WithNewModel(
            Sub(M)
                Dim Rates = Sub(F As Form, Oil As String, Water As String, Gas As String, Usable As Boolean)
                                Dim C = DirectCast(F, CalculateInflowPerformanceParameters)
                                C.RateAndBhpRadioButton.Checked = True
                                C.ReferencePressureTextBox.Text = "1000" : C.ReservoirPressureTextBox.Text = "3000"
                                C.OilRateTextBox.Text = Oil : C.WaterRateTextBox.Text = Water : C.ProdGasRateTextBox.Text = Gas
                                Assert.True(Usable = C.OK_Button.Enabled, C.ResultsLabel.Text)
                            End Sub
                WithDialogs(Sub() Main.EditWellElementToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim E = DirectCast(F, EditWellForm)
                        Click(E.CalculateLinearInflowParametersButton)
                        Click(E.GppRadioButton)
                        Click(E.CalculateInflowParametersButton)
                        Click(E.OK_Button)
                    End Sub,
                    Sub(F)
                        Rates(F, "100", "50", "500", True)
                        Rates(F, "100", "", "500", False)
                        F.Close()
                    End Sub,
                    Sub(F)
                        Rates(F, "100", "50", "500", True)
                        Rates(F, "100", "50", "0", False)
                        F.Close()
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub DialogEditWellAnchorsTheWgrTrendAtProducedGasAsTheCgrTrend()
        WithNewModel(
            Sub(M)
                Dim W = M.Reservoirs.First.WellSegments.First
                Dim G = DirectCast(W(M.Scenarios.First), WellProperties).ProductionModel.GasDeclineModel
                ' History gave the well 3 Bscf of gas at prediction start, 1 Bscf of it lift gas.
                W.ResultsProfile.TotalGas.Cumulative(0) = 3000000
                W.ResultsProfile.LiftGas.Cumulative(0) = 1000000
                WithDialogs(Sub() Main.EditWellElementToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim E = DirectCast(F, EditWellForm)
                        Click(E.wf2_opt_gas)
                        Enter(E.urOrDeclineGasRateTextBox, "6")
                        Enter(E.CgrAtEndTextBox, "20") : Enter(E.CgrAtStartTextBox, "10")
                        Enter(E.WgrAtEndTextBox, "20") : Enter(E.WgrAtStartTextBox, "10")
                        Assert.Equal({G.Cgr_Initial, G.Cgr_Terminal}, {G.Wgr_Initial, G.Wgr_Terminal})
                        Click(E.OK_Button)
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub EveryAddNewDialogEditAndTableEditItemOpensItsForm()
        WithNewModel(
            Sub(M)
                Dim Failures As New List(Of String)
                For Each Menu In {Main.AddNewToolStripDropDownButton, Main.DialogEditToolStripDropDownButton, Main.TableEditToolStripDropDownButton}
                    For Each Item In Menu.DropDownItems.OfType(Of ToolStripMenuItem).Where(Function(i) i.Enabled AndAlso Not i.Name.Contains("Selection"))
                        ' A new model has no injection network, so it can have no production-injection link: Add New says so.
                        Dim IsLink = Item.Name.Contains("ProductionInjectionLink"), IsAdd = Menu Is Main.AddNewToolStripDropDownButton
                        Dim Steps As New List(Of Action(Of Form))
                        If IsLink And Not IsAdd Then Steps.Add(Sub(F) F.Close()) ' nothing to select
                        If Not (IsLink Or IsAdd) Then Steps.Add(AddressOf SelectAll)
                        If Not IsLink Then Steps.Add(AddressOf PressOK)
                        Try
                            Dim Captions = WithDialogs(AddressOf Item.PerformClick, Steps.ToArray)
                            If Captions.Count <> If(IsLink And IsAdd, 1, 0) OrElse Captions.Any(Function(c) Not c.Contains("injection network")) Then Failures.Add(Item.Name & ": " & String.Join(", ", Captions))
                        Catch ex As Exception
                            Failures.Add(Item.Name & ": " & ex.Message)
                        End Try
                    Next
                Next
                Assert.True(Failures.Count = 0, String.Join(vbLf, Failures))
            End Sub)
    End Sub

    <Fact>
    Public Sub DialogEditReservoirActsOnItsGasCompositionAndEquation()
        WithNewModel(
            Sub(M)
                Dim R = DirectCast(M.Reservoirs.First()(M.Scenarios.First), ReservoirProperties)
                Dim C1 As String = Nothing
                Dim Captions = WithDialogs(Sub() Main.EditReservoirToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim E = DirectCast(F, EditReservoirForm)
                        Click(E.DeclineOptionButton)
                        Reveal(E.CO2_Text).Text = "0.1"
                        Assert.Equal("-0.10", E.OtherGasLabel.Text) ' the components no longer leave room for the CO2
                        E.SpecGrav_Text.Text = "0.8"
                        Click(E.CorrelationButton)
                        Assert.Equal({"0.00", "True"}, {E.OtherGasLabel.Text, CStr(E.EstimatedGasCompCheck.Checked)})
                        C1 = E.GasC_Text(0).Text
                        Reveal(E.equationCombo)
                        E.equationCombo.SelectedItem = "Hyperbolic"
                        Assert.Equal(DeclineModel.DeclineEquation.ftHyperbolic, R.ProductionModel.OilWaterDeclineModel.CutModel.Equation)
                        Assert.Equal({True, False}, {E.res_b.Enabled, E.res_a.Enabled})
                        Click(E.OK_Button)
                    End Sub)
                Assert.Empty(Captions)
                With R.GasComposition
                    Assert.Equal({0.1, CDbl(C1)}, { .CO2(0), .C(1, 0)})
                    Assert.Equal(0.9, Enumerable.Range(1, 7).Sum(Function(i) .C(i, 0)), 9)
                End With
                Assert.True(R.GasCompBasedOnCorrelation)
            End Sub)
    End Sub

    ''' <summary>Job 28: Table Edit ▸ Planned Change: a date picked in a Completion Date cell is the planned change's once the cell is left and OK pressed.</summary>
    <Fact>
    Public Sub TableEditPlannedChangeTakesADatePickedInItsCell()
        WithNewModel(
            Sub(M)
                Dim P = DirectCast(M.AddNewEntity(GetType(PlannedChange))(M.Scenarios.First), PlannedChangeProperties)
                Dim Captions = WithDialogs(Sub() Main.TableEditPlannedChangeToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim Grid = DirectCast(F, TableEditPlannedChangeForm).DGVEditTable
                        Grid.CurrentCell = Grid.Rows(0).Cells("TerminationDate")
                        Grid.BeginEdit(True)
                        DirectCast(Grid.EditingControl, DateTimePicker).Value = New Date(2031, 3, 4)
                        Grid.CurrentCell = Grid.Rows(0).Cells("Name")
                        PressOK(F)
                    End Sub)
                Assert.Empty(Captions)
                Assert.Equal(New Date(2031, 3, 4), P.TerminationDate)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 28: Table Edit ▸ Network, the Boundary Pressure cell left unchanged: no message. "abc" typed into it:
    ''' leaving the cell gives the program's own message and keeps the cell current and in edit, the pressure unchanged; a
    ''' number typed then is the network's at OK.
    ''' </summary>
    <Fact>
    Public Sub TableEditRefusesABadNumberInItsCell()
        WithNewModel(
            Sub(M)
                Dim P = DirectCast(M.ActiveNetwork(M.Scenarios.First), NetworkProperties)
                P.BoundaryPressure = 100
                Dim Captions = WithDialogs(Sub() Main.TableEditNetworkToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim Grid = DirectCast(F, TableEditNetworkForm).DGVEditTable, Cell = Grid.Rows(0).Cells("BoundaryPressure")
                        For Each Typed In {Nothing, "abc"}
                            Grid.CurrentCell = Cell
                            Grid.BeginEdit(True)
                            If Typed IsNot Nothing Then Grid.EditingControl.Text = Typed
                            Grid.CurrentCell = Grid.Rows(0).Cells("Name")
                        Next
                        Assert.Equal({True, True}, {Grid.CurrentCell Is Cell, Grid.IsCurrentCellInEditMode})
                        Assert.Equal(100.0, P.BoundaryPressure)
                        Grid.EditingControl.Text = "120"
                        PressOK(F)
                    End Sub)
                Assert.Equal({"Evvezo FUTURES: Please enter a valid number."}, Captions)
                Assert.Equal(120.0, P.BoundaryPressure)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 28: Table Edit ▸ Planned Change, the planned change renamed in its cell. Closing the window asks
    ''' whether to save the edits: Cancel keeps the window open, and then its Cancel button undoes them with no question
    ''' and no error; No undoes them; Yes keeps them, also the name still being typed in its cell.
    ''' </summary>
    <Fact>
    Public Sub TableEditCancelUndoesAndClosingTheWindowAsksWhetherToSave()
        WithNewModel(
            Sub(M)
                Dim P = M.AddNewEntity(GetType(PlannedChange)), Before = P.Name
                For Each Reply In {"Cancel", "No", "Yes"}
                    Answer = Reply
                    Dim Captions = WithDialogs(Sub() Main.TableEditPlannedChangeToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                        Sub(F)
                            Dim Grid = DirectCast(F, TableEditPlannedChangeForm).DGVEditTable
                            Grid.CurrentCell = Grid.Rows(0).Cells("Name")
                            Grid.BeginEdit(True)
                            Grid.EditingControl.Text = "Renamed"
                            If Reply <> "Yes" Then Grid.CurrentCell = Grid.Rows(0).Cells("CostText") : Assert.Equal("Renamed", P.Name)
                            F.Close()
                            If Reply = "Cancel" Then
                                Assert.True(F.Visible)
                                Click(DirectCast(F, TableEditPlannedChangeForm).BtnCancel)
                            End If
                        End Sub)
                    Assert.Contains("Do you want to save the current edits", Assert.Single(Captions))
                    Assert.Equal(If(Reply = "Yes", "Renamed", Before), P.Name)
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Jobs 28 and 99: a change made in the reservoir's, the well's and the work sequence's edit form (Home ▸
    ''' Dialog Edit), then Cancel: the change is undone and the form closes, with no question and no error.
    ''' </summary>
    <Fact>
    Public Sub CancelOnAnEditFormUndoesTheChange()
        WithNewModel(
            Sub(M)
                M.AddNewEntity(GetType(WorkSequence))
                Dim S = M.Scenarios.First
                Dim Values = Function() {CDbl(DirectCast(M.Reservoirs.First()(S), ReservoirProperties).ProductionModel.ProductionModelType),
                    DirectCast(M.Reservoirs.First.WellSegments.First()(S), WellProperties).UptimeFactor, DirectCast(M.WorkSequences.First()(S), WorkSequenceProperties).CostsPerDay}
                Dim Before = Values(), Captions As New List(Of String)
                Dim ChangeAndCancel =
                    Sub(Item As ToolStripMenuItem, Change As Action(Of Form))
                        Captions.AddRange(WithDialogs(AddressOf Item.PerformClick, AddressOf SelectAll,
                            Sub(F)
                                Change(F)
                                Assert.NotEqual(Before, Values())
                                Click(DirectCast(F, EditRunEntityForm).Cancel_Button)
                            End Sub))
                    End Sub
                ChangeAndCancel(Main.EditReservoirToolStripMenuItem, Sub(F) Click(DirectCast(F, EditReservoirForm).DeclineOptionButton))
                ChangeAndCancel(Main.EditWellElementToolStripMenuItem, Sub(F) Enter(DirectCast(F, EditWellForm).wf1_uptime, "0.9"))
                ChangeAndCancel(Main.EditWorkSequenceToolStripMenuItem, Sub(F) Enter(DirectCast(F, EditWorkSequenceForm).CostsPerDayTextBox, "0.05"))
                Assert.Empty(Captions)
                Assert.Equal(Before, Values())
            End Sub)
    End Sub

    ''' <summary>Job 28: Table Edit ▸ Reservoir, a decline model's Initial BSW typed into its cell: the oil cut on the plateau is one minus it, and the fraction of reserves in the plateau is left as it was.</summary>
    <Fact>
    Public Sub TableEditReservoirWritesTheInitialBSWToTheCut()
        WithNewModel(
            Sub(M)
                Dim PM = DirectCast(M.Reservoirs.First()(M.Scenarios.First), ReservoirProperties).ProductionModel
                PM.ProductionModelType = ProductionModel.ProductionModelTypes.Decline
                With PM.OilWaterDeclineModel.CutModel
                    .TechnicalUR = 5000000
                    .PlateauFraction = 0.4
                End With
                Dim Captions = WithDialogs(Sub() Main.TableEditReservoirToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim Grid = DirectCast(F, TableEditReservoirForm).DGVEditTable
                        Grid.CurrentCell = Grid.Rows(0).Cells("DeclineInitialBSW")
                        Grid.BeginEdit(True)
                        Grid.EditingControl.Text = "0.3"
                        Grid.CurrentCell = Grid.Rows(0).Cells("Name")
                        PressOK(F)
                    End Sub)
                Assert.Empty(Captions)
                With PM.OilWaterDeclineModel.CutModel
                    Assert.Equal({0.7, 0.4}, {Math.Round(.HydrocarbonCutOnPlateau, 9), Math.Round(.PlateauFraction, 9)})
                End With
            End Sub)
    End Sub

    ''' <summary>Job 28: Table Edit ▸ Planned Change, text that is no number typed into the Power Used Multiplier cell (a text cell, which the grid lets through): the multiplier keeps its value.</summary>
    <Fact>
    Public Sub TableEditPlannedChangeKeepsAMultiplierOnTextThatIsNoNumber()
        WithNewModel(
            Sub(M)
                Dim P = DirectCast(M.AddNewEntity(GetType(PlannedChange))(M.Scenarios.First), PlannedChangeProperties)
                P.PowerUsedMultiplier = 2
                Dim Captions = WithDialogs(Sub() Main.TableEditPlannedChangeToolStripMenuItem.PerformClick(), AddressOf SelectAll,
                    Sub(F)
                        Dim Grid = DirectCast(F, TableEditPlannedChangeForm).DGVEditTable
                        Grid.CurrentCell = Grid.Rows(0).Cells("PowerUsedMultiplier")
                        Grid.BeginEdit(True)
                        Grid.EditingControl.Text = "two"
                        Grid.CurrentCell = Grid.Rows(0).Cells("Name")
                        PressOK(F)
                    End Sub)
                Assert.Empty(Captions)
                Assert.Equal(2.0, P.PowerUsedMultiplier)
            End Sub)
    End Sub

End Class
