' Calculate and Save (job 9) from its ribbon button on the main window (MainWindow.vb): finalform's OK with "This
' computer" (CalculationProgress, Model.Calculate; the reserves report; the model's lock released; the payments report of
' a recurrent payment dated in its edit form, job 60; the calculation's error, or its Cancel, reported; a changed model
' closed with "Calculate and Save") or "Remote Server" (a job in the database's Jobs table, run by the
' job server and watched to its end, or reported stale once the server taking it falls silent); and the same through
' FUTURES.Core's API (job 103): a model with a reservoir, a well on an oil-rate decline and a node, in a new .ftrs made
' and saved at once (the new database is not yet due for its maintenance), calculated, and its well's forecast read
' back from the file: rates positive and declining over the steps, cumulative = rates x days. Also: deleting a
' reservoir takes its wells with it.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class CalculateAndSaveTests

    ''' <summary>A new model in a new .ftrs, its well on an exponential oil-rate decline of 1000/d and 2 MMbbl UR, over five years.</summary>
    Private Shared Function NewDeclineModel(App As FUTUREApplication, FileName As String, Create As Func(Of String, FUTUREDatabase, Model)) As Model
        App.CreateFtrsDatabase(FileName)
        Dim Db = App.FutureDatabaseFromAddress(FileName)
        Assert.True((Now - Db.DateOfLastMaintenance).TotalDays < 1) ' a database made now is not due for maintenance
        Dim M = Create("Calc", Db)
        M.TimeSteps.EndDate = M.TimeSteps.StartDate.AddYears(5)
        SetDecline(M, M.Reservoirs.First.WellSegments.First(), 1000, 2000000)
        Return M
    End Function

    Private Shared Sub SetDecline(M As Model, W As Well, Rate As Double, UR As Double)
        Dim Decline = DirectCast(W(M.Scenarios(0)), WellProperties).ProductionModel.OilWaterDeclineModel
        Decline.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
        Decline.RateModel.TechnicalUR = UR
        Decline.RateModel.SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(Rate, Decline.RateModel.CumHydrocarbonAtPredictionStart)
    End Sub

    ''' <summary>The calculated model closed (by Close) and the file opened again: its forecast of the well, as stored, is checked.</summary>
    Private Shared Sub AssertStoredForecastDeclines(App As FUTUREApplication, M As Model, FileName As String, Close As Action)
        Dim RunID = M(False).ID, WellName = M.Reservoirs.First.WellSegments.First.Name
        M.Database.PauseUntilBackgroundTransactionsExecuted("")
        Close()
        DisposeOfDatabasesOnceWritten(App)
        Dim Run = App.FutureDatabaseFromAddress(FileName).DatabaseRunFromId(RunID)
        Dim P = Run.GetProfileRuns.First.GetProductionProfile(WellName)
        Dim Rates = P.Oil.GetArray_RatePerCalendarDay(), Cums = P.Oil.GetCumArray(False)
        Assert.Equal(1000.0, Rates(0), 6)
        For i = 1 To 59
            Assert.InRange(Rates(i), 1.0, Rates(i - 1) * 0.999)
            Assert.Equal(Rates(i) * (P.Dates(i + 1) - P.Dates(i)).TotalDays, Cums(i + 1) - Cums(i), 3)
        Next
        Assert.Single(API.OpenModel(Run, True).Reservoirs)
    End Sub

    <Fact>
    Public Sub CalculatesAndSavesThroughTheAPI()
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_CalcApi_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            Dim M = NewDeclineModel(App, FileName, Function(N, Db) API.CreateNewModel(N, Db))
            M.SaveRunToFile()
            Assert.True(Task.Factory.StartNew(Function() M.Calculate(Now, New Progress(Of (Integer, String))(Sub(t) Return), False, New Threading.CancellationTokenSource().Token)).Result)
            Assert.False(M.ErrorEncounteredDuringCalculation)
            AssertStoredForecastDeclines(App, M, FileName, AddressOf M.Delete)
        Finally
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

    ''' <summary>
    ''' A model with two wells on declines (1000 stb/d to a UR of 2 MMstb; 500 stb/d to 3 MMstb), made in a new .ftrs and
    ''' saved (Save), on the main window; afterwards its models and reports are closed.
    ''' </summary>
    Private Shared Sub WithSavedModel(Test As Action(Of Model))
        ChooseCommunityLicence()
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_CalcGui_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            Test(UI(Function()
                        Dim M = NewDeclineModel(FUTUREApplication.Instance, FileName, Function(N, Db) Main.CreateNewModel(N, Db))
                        Dim W = M.AddNewEntity(GetType(Well)).AsWellSegment ' as Add Well adds it
                        W.ParentReservoir = M.ActiveReservoir
                        W.ParentNode = M.ActiveNetwork.HeadNode
                        SetDecline(M, W, 500, 3000000)
                        Main.QuickSaveToolStripButton.PerformClick()
                        Return M
                    End Function))
        Finally
            UI(Sub()
                   For Each M In FUTUREApplication.Instance.Models.ToList : M.ChangesMadeButNotSaved = False : Main.CloseModel(M, False) : Next
                   Main.ReportsDockPage.CloseAllDockedControls()
               End Sub)
            DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
        End Try
    End Sub

    ''' <summary>
    ''' Job 9: File > Calculate and Save (or, Shown, finalform already coming), "This Computer", OK. The calculation's
    ''' progress shows (the calculation waits at its first step until it is seen), then the summary, answered.
    ''' </summary>
    Private Shared Sub CalculateAndSave(M As Model, Optional Shown As Boolean = False)
        Dim Seen As New Threading.ManualResetEventSlim
        AddHandler M.ReportTimeStepStarted, Sub() Seen.Wait(60000)
        Dim Final = Opens(Of finalform)(If(Shown, Nothing, New Action(Sub() Main.SaveWithCalcOnFileTabToolStripButton.PerformClick())))
        Click(Final.final_ok)
        Opens(Of CalculationProgress)(Nothing)
        Seen.Set()
        Answer("Evvezo FUTURES", "OK") ' Model calculations completed
        WaitFor(Function() Final.IsDisposed)
        Assert.True(UI(Function() Main.Enabled)) ' the main window works again
    End Sub

    ''' <summary>
    ''' A left click on B as input brings it: posted to the window's queue, it comes through the message loop of the dialog
    ''' showing B, as a user's click does (a call by BeginInvoke runs while that loop waits for messages).
    ''' </summary>
    Private Shared Sub Click(B As Control)
        Dim Forms = GetType(Control).Assembly, Msg = Forms.GetType("System.Windows.Forms.Msg")
        Dim Post = Forms.GetType("System.Windows.Forms.XplatUI").GetMethod("PostMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing, {GetType(IntPtr), Msg, GetType(IntPtr), GetType(IntPtr)}, Nothing)
        UI(Sub()
               Post.Invoke(Nothing, {B.Handle, [Enum].ToObject(Msg, &H201), New IntPtr(1), New IntPtr(5 << 16 Or 5)}) ' WM_LBUTTONDOWN at (5, 5)
               Post.Invoke(Nothing, {B.Handle, [Enum].ToObject(Msg, &H202), IntPtr.Zero, New IntPtr(5 << 16 Or 5)}) ' WM_LBUTTONUP
           End Sub)
    End Sub

    ''' <summary>Home > Edit Forecasts, the grid's forecasts changed (Change), OK.</summary>
    Private Shared Sub EditForecasts(Change As Action(Of DataGridView))
        Dim F = Opens(Of ForecastsForm)(Sub() Main.ForecastsToolStripButton.PerformClick())
        UI(Sub()
               Change(F.dgvForecasts)
               F.btnOk.PerformClick()
           End Sub)
    End Sub

    ''' <summary>
    ''' Job 9 (CalculateAndSave); Results > Oil Reserves > By Wells lists both wells with their reserves; the model,
    ''' changed (Edit Forecasts, OK) and closed (File > Close) with "Calculate and Save", is calculated again and closed
    ''' once done, holding no handler of the runs' progress, and opens again (Open Model) writable: its lock was released.
    ''' </summary>
    <Fact>
    Public Sub CalculatesAndSavesFromTheRibbon()
        WithSavedModel(
            Sub(M)
                CalculateAndSave(M)
                Assert.False(M.ErrorEncounteredDuringCalculation Or M.ProblemsEncounteredDuringCalculation)
                UI(Sub() Main.OilReservesByWellToolStripMenuItem.PerformClick())
                Dim Rows = UI(Function() DirectCast(DirectCast(Main.ActiveDockedControl, ReportViewer).ReportDataGridView.DataSource, Data.DataTable).Rows.Cast(Of Data.DataRow).ToList)
                Assert.Equal(M.WellElements.Select(Function(W) W.Name).OrderBy(Function(N) N), Rows.Select(Function(R) CStr(R(0))).OrderBy(Function(N) N))
                Assert.All(Rows, Sub(R) Assert.InRange(CDbl(R(4)), 0.1, CDbl(R(2))))
                Dim LongName = M(False).LongName, Db = M.Database
                UI(Sub() Main.ActiveDock = Main.ModelsDockPage) ' the Models side tab, back from Reports
                EditForecasts(Sub(G) Return)
                Main.BeginInvoke(Sub() Main.CloseToolStripButton.PerformClick())
                Answer("Closing Model", "Calculate and Save")
                CalculateAndSave(M, Shown:=True)
                Assert.True(M.IsDeleted)
                Dim Progress = DirectCast(GetType(Run).GetField("ReportTimeStepStartedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(M), [Delegate])
                Assert.All(Progress.GetInvocationList, Sub(H) Assert.Same(GetType(CalculateAndSaveTests).Assembly, H.Method.DeclaringType.Assembly)) ' only the tests' own
                UI(Sub() Main.OpenModelToolStripDropDownButton.DropDownItems.Cast(Of ToolStripItem).First(Function(I) I.Text.EndsWith(LongName & "  [in " & Db.Address & "]")).PerformClick())
                Dim Opened = WaitFor(Function() FUTUREApplication.Instance.Models.FirstOrDefault(Function(x) x.Database Is Db))
                Assert.Equal("Calc", Opened.Name)
                Assert.False(Opened.OpenedReadOnly)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 9 with the model's forecast disabled (Edit Forecasts, its Enabled box unticked): the calculation's error is
    ''' reported, and no summary of a completed calculation is shown.
    ''' </summary>
    <Fact>
    Public Sub CalculateAndSaveReportsTheCalculationsError()
        WithSavedModel(
            Sub(M)
                EditForecasts(Sub(G) G.Rows(0).Cells(1).Value = False)
                Dim Final = Opens(Of finalform)(Sub() Main.SaveWithCalcOnFileTabToolStripButton.PerformClick())
                Click(Final.final_ok)
                Answer("Invalid input", "OK") ' All Forecasts are currently disabled
                WaitFor(Function() Final.IsDisposed)
                Assert.DoesNotContain(OpenForms, Function(F) F.Text = "Evvezo FUTURES")
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 9 cancelled (the progress dialog's Cancel): "Calculation was cancelled." shows once the calculation has stopped,
    ''' not while it goes on (held here at its end, where it asks the views of its database to update).
    ''' </summary>
    <Fact>
    Public Sub CalculateAndSaveCancelledReportsOnceTheCalculationStopped()
        WithSavedModel(
            Sub(M)
                Dim AtEnd As New Threading.ManualResetEventSlim, Held As New Threading.ManualResetEventSlim
                AddHandler M.Database.GuiNeedsUpdating, Sub()
                                                             If Not Main.InvokeRequired Then Return ' the calculation's, on its own thread
                                                             AtEnd.Set()
                                                             Held.Wait(60000)
                                                         End Sub
                Dim Final = Opens(Of finalform)(Sub() Main.SaveWithCalcOnFileTabToolStripButton.PerformClick())
                Click(Final.final_ok)
                Click(Opens(Of CalculationProgress)(Nothing).cancelBtn)
                Assert.True(AtEnd.Wait(60000))
                Threading.Thread.Sleep(500)
                Assert.DoesNotContain(OpenForms, Function(F) F.Text = "Evvezo FUTURES")
                Held.Set()
                Answer("Evvezo FUTURES", "OK") ' Calculation was cancelled.
                WaitFor(Function() Final.IsDisposed)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 9 with "Remote Server" (Home > Calculate and Save), a job server started on the model's database (Job Server >
    ''' Server): the job is written to the database's Jobs table, the server runs it, and the model's watch of the job
    ''' reports its end (the second message, after "submitted").
    ''' </summary>
    <Fact>
    Public Sub CalculateAndSaveSubmitsAJobWatchedToItsEnd()
        WithSavedModel(
            Sub(M)
                Dim Server = Opens(Of JobServerForm)(Sub() Main.ServerPropertiesToolStripButton.PerformClick())
                UI(Sub()
                       Server.DatabaseBrowseControl.Text = M.Database.Address
                       For Each Box In {Server.PollingIntervalTextBox, Server.JobTimeoutTextBox} ' each typed in and left (validated)
                           Box.Text = If(Box Is Server.PollingIntervalTextBox, "1", "12") ' seconds; a job's heartbeat every 12 / 4
                           GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {EventArgs.Empty})
                       Next
                       Server.StartButton.PerformClick()
                   End Sub)
                Dim Final = Opens(Of finalform)(Sub() Main.SaveWithCalcOnHomeTabToolStripButton.PerformClick())
                Assert.True(UI(Function() Final.RunOnServerRadioButton.Enabled))
                Main.BeginInvoke(Sub()
                                     Final.RunOnServerRadioButton.Checked = True
                                     Final.final_ok.PerformClick()
                                 End Sub)
                Answer("Evvezo FUTURES", "OK") ' Job 'Calculate Calc' was submitted
                Answer("Evvezo FUTURES", "OK") ' Calculation job completed
                WaitFor(Function() Final.IsDisposed)
                Dim Job = M.Database.OpenDataTable("SELECT JobName, Status FROM Jobs", Nothing).Rows.Cast(Of Data.DataRow).Single
                Assert.Equal({"Calculate Calc", "Completed"}, {CStr(Job(0)), CStr(Job(1))})
                WaitFor(Function() FUTUREApplication.Server.NumRunningJobs = 0)
                UI(Sub() Server.StopButton.PerformClick())
                WaitFor(Function() CStr(M.Database.OpenDataTable("SELECT Status FROM JobServers", Nothing).Rows(0)(0)) = "Stopped")
                UI(Sub() Server.Close())
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 9 with "Remote Server", a job server on another computer (its row in JobServers) taking the job and then falling
    ''' silent: with a job timeout of 12 s (Job Server > Server), the model's watch reports the job stale, its last
    ''' heartbeat being 30 s old.
    ''' </summary>
    <Fact>
    Public Sub CalculateAndSaveReportsAJobWhoseServerFellSilent()
        WithSavedModel(
            Sub(M)
                Dim Server = Opens(Of JobServerForm)(Sub() Main.ServerPropertiesToolStripButton.PerformClick())
                UI(Sub()
                       Server.JobTimeoutTextBox.Text = "12" ' typed in and left (validated)
                       GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Server.JobTimeoutTextBox, {EventArgs.Empty})
                       Server.Close()
                   End Sub)
                Dim Secs = DateTimeOffset.UtcNow.ToUnixTimeSeconds
                M.Database.Execute($"INSERT INTO JobServers (ServerID, Status, HasExited, LastHeartBeatUTCSeconds) VALUES ('Other', 'Running', 0, {Secs})")
                Dim Final = Opens(Of finalform)(Sub() Main.SaveWithCalcOnHomeTabToolStripButton.PerformClick())
                Main.BeginInvoke(Sub()
                                     Final.RunOnServerRadioButton.Checked = True
                                     Final.final_ok.PerformClick()
                                 End Sub)
                Answer("Evvezo FUTURES", "OK") ' Job 'Calculate Calc' was submitted
                M.Database.Execute($"UPDATE Jobs SET Status = 'PickedUp', AcceptedByServerID = 'Other', LastHeartBeatUTCSeconds = {Secs - 30}")
                Answer("Evvezo FUTURES", "OK") ' Calculation job appears stale/unresponsive
                Assert.StartsWith("Calculation job appears stale", UI(Function() Main.ToolStripStatusLabel.Text))
                WaitFor(Function() Final.IsDisposed)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 66 after job 9: a payment of 100 USD a day at the head node; Results > Payment Profiles, Preview with "No
    ''' resampling" (a row a month, dated at its start) and with "Specify dates" as offered (the model's five years in
    ''' 1-year steps): each year's row holds the months dated within that year.
    ''' </summary>
    <Fact>
    Public Sub YearlyPaymentProfilesHoldTheMonthsOfEachYear()
        WithSavedModel(
            Sub(M)
                UI(Sub() DirectCast(New RecurrentPayment(M, "Lease") With {.ParentNode = M.ActiveNetwork.HeadNode, .CurrencyUnit = "USD"}(M.Scenarios(0)), RecurrentPaymentProperties).PerDayTerm = 100)
                CalculateAndSave(M)
                Dim Export = Opens(Of ExportPaymentsForm)(Sub() Main.ExportPaymentProfilesToolStripButton.PerformClick())
                Dim Preview = Function(Resampling As RadioButton)
                                  UI(Sub() Resampling.Checked = True)
                                  Dim V = Opens(Of DataTableViewer)(AddressOf Export.PreviewButton.PerformClick)
                                  Return UI(Function()
                                                V.Close()
                                                Return DirectCast(V.DataTableComboBox.Items(0), Data.DataTable).Rows.Cast(Of Data.DataRow).Select(Function(R) (CDate(R("Date")), CDbl(R("CashAmount")))).ToList
                                            End Function)
                              End Function
                Dim Months = Preview(Export.NoResamplingOption), Years = Preview(Export.SpecifyDatesOption)
                UI(Sub() Export.Close())
                Assert.Equal(60, Months.Count)
                Assert.Equal(Years.Select(Function(Y) Months.Where(Function(P) P.Item1 >= Y.Item1 And P.Item1 < Y.Item1.AddYears(1)).Sum(Function(P) P.Item2)), Years.Select(Function(Y) Y.Item2))
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 60: Home > Add New > Recurrent Payment, 100 a day typed, its start date (mid-month) and end date each
    ''' ticked (a click on the date box) and picked, OK clicked; File > Calculate and Save; Results > Payments: the payment
    ''' is paid from the month of its start to the month before its end, for the days between the two dates.
    ''' </summary>
    <Fact>
    Public Sub RecurrentPaymentIsPaidOnlyBetweenItsDates()
        WithSavedModel(
            Sub(M)
                Dim Dates = {M.StartDate.AddMonths(7).AddDays(14), M.StartDate.AddYears(2)}
                Dim E = Opens(Of EditRecurrentPaymentForm)(Sub() Main.AddNewRecurrentPaymentToolStripMenuItem.PerformClick())
                UI(Sub()
                       E.PerDayTextBox.Focus() : E.PerDayTextBox.Text = "100"
                       For Each Box In {E.StartDateTimePicker, E.EndDateTimePicker}
                           FormsTests.ClickAt(Box, 8, Box.Height \ 2) ' its check box
                           Box.Value = Dates(If(Box Is E.StartDateTimePicker, 0, 1)) ' as a day chosen in its calendar sets it
                       Next
                       FormsTests.ClickAt(E.OK_Button, 5, 5)
                   End Sub)
                CalculateAndSave(M)
                UI(Sub() Main.PaymentsReportToolStripButton.PerformClick())
                Dim Paid = UI(Function() DirectCast(DirectCast(Main.ActiveDockedControl, ReportViewer).ReportDataGridView.DataSource, Data.DataTable).Rows.Cast(Of Data.DataRow).Where(Function(R) CDbl(R("Amount")) > 0).ToList)
                Assert.Equal({M.StartDate.AddMonths(7), Dates(1).AddMonths(-1)}, {CDate(Paid.First()("DatePoint")), CDate(Paid.Last()("DatePoint"))})
                Assert.Equal(100 * (Dates(1) - Dates(0)).TotalDays, Paid.Sum(Function(R) CDbl(R("Amount"))), 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub DeletingAReservoirDeletesItsWells()
        Dim M = API.CreateNewModel("Delete", API.GetFUTURESApp("").DBForNewRuns)
        Try
            Dim R2 As New Reservoir(M, "R2")
            Dim W2 As New Well(M.Networks.First.HeadNode, R2, "W2")
            R2.Delete()
            Assert.True(W2.IsDeleted)
            Assert.DoesNotContain(W2, M.WellElements)
            Assert.DoesNotContain(W2, M.Networks.First.HeadNode.ChildNodes)
            Assert.Single(M.WellElements)
        Finally
            M.Delete()
        End Try
    End Sub

End Class
