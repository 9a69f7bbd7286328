' Results-tab and Tools-tab jobs (58, 60, 61, 64-68, 70, 71, 73, 77) on a model saved to a new .ftrs and calculated, through
' the forms and ribbon buttons of the handlers (frmMainV2.RibbonAndUserSettings, .LoadAndClosing, .RibbonPagesAndFileCommands,
' .EditFormsAndClipboard and .ToolsAndFileTabCommands.vb), with the model open in the main window as after
' "Open Model", in the tests' main window (MainWindow.Main), on its thread; a message box met on the way is closed and its
' text kept in Dialogs.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class ResultsTests

    Private Shared ReadOnly Dialogs As New List(Of String)
    Private Shared OnDialog As Action(Of Form)

    ''' <summary> A model (reservoir in a field, well, node) saved to a new .ftrs, its well given a 1000 stb/d plateau,
    ''' calculated over five years as finalform does (after Setup), and opened in the main window (AddModelGUI). </summary>
    Private Shared Sub WithCalculatedModel(Test As Action(Of Model, DatabaseRun, String), Optional Setup As Action(Of Model) = Nothing)
        ChooseCommunityLicence() ' saving needs a licence: the free one, as a user takes it
        UI(Sub() InMainWindow(Test, Setup))
    End Sub

    Private Shared Sub InMainWindow(Test As Action(Of Model, DatabaseRun, String), Setup As Action(Of Model))
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Results_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Dim Dir = Path.ChangeExtension(FileName, Nothing)
        Dim Closer As New Threading.Timer(Sub()
                                             Try
                                                 For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                                                     f.BeginInvoke(Sub()
                                                                       SyncLock Dialogs
                                                                           Dialogs.Add(f.GetType.Name & ": " & CStr(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
                                                                       End SyncLock
                                                                       OnDialog?.Invoke(f)
                                                                       f.Close()
                                                                   End Sub)
                                                 Next
                                             Catch
                                             End Try
                                         End Sub, Nothing, 300, 300)
        Try
            Dim M = API.CreateNewModel("Results", CreateFtrsDatabase(App, FileName))
            M.TimeSteps.EndDate = M.TimeSteps.StartDate.AddYears(5)
            Dim Decline = DirectCast(M.Reservoirs.First.WellSegments.First()(M.Scenarios(0)), WellProperties).ProductionModel.OilWaterDeclineModel
            Decline.LiquidCalculationType = DeclineModel_OilWater.LiquidCalculationTypes.RateDeclineWithLiquidTrend
            Decline.RateModel.TechnicalUR = 2000000
            Decline.RateModel.SetPlateau_dQ_dX_with_dQ_dX_And_CumHC(1000, Decline.RateModel.CumHydrocarbonAtPredictionStart)
            M.Reservoirs.First.HCField = New HCField(M, "Field A")
            Setup?.Invoke(M)
            M.SaveRunToFile()
            Assert.True(Task.Factory.StartNew(Function() M.Calculate(Now, New Progress(Of (Integer, String))(Sub(t) Return), False, New Threading.CancellationTokenSource().Token)).Result)
            M.Database.PauseUntilBackgroundTransactionsExecuted("")
            frmMainV2.Instance.AddModelGUI(M)
            Directory.CreateDirectory(Dir)
            Dialogs.Clear()
            Test(M, M.DatabaseRunOpenedFrom(False), Dir)
        Finally
            frmMainV2.Instance.ChartsDockPage.CloseAllDockedControls() ' each test finds its own charts alone on the Charts page
            Closer.Dispose()
            OnDialog = Nothing
            DisposeOfDatabasesOnceWritten(App)
            If Directory.Exists(Dir) Then Directory.Delete(Dir, True)
        End Try
    End Sub

    Private Shared Function ReportRows(Run As DatabaseRun, Fluid As ReportViewer.DisplayFluids, Type As ReportViewer.ReportTypes) As Data.DataTable
        Dim f As New ReportViewer(Run, Fluid, Type)
        Assert.True(f.IsDataPresent)
        f.UpdateDisplayedReport()
        f.ShowOnMainForm(frmMainV2.Instance.ReportsDockPage)
        Return DirectCast(f.ReportDataGridView.DataSource, Data.DataTable)
    End Function

    <Fact>
    Public Sub ReservesReportsShowTheWellsAndReservoirsReserves()
        ' Job 58: the oil reserves by well, by reservoir and by field over the whole run (UR at the end, cum at the start,
        ' reserves their difference, the plateau rate the peak), docked on the Reports tab as the handler docks them; and
        ' the reserves of a selection of entities. A second reservoir, with no well, is in no field (as a new model's
        ' reservoir is): "Oil Reserves > By Field" lists Field A alone.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim Well = ReportRows(Run, ReportViewer.DisplayFluids.Oil, ReportViewer.ReportTypes.ByWell)
                Dim Res = ReportRows(Run, ReportViewer.DisplayFluids.Oil, ReportViewer.ReportTypes.ByReservoir)
                Dim W = Well.Rows.Cast(Of Data.DataRow).Single, R = Res.Rows.Cast(Of Data.DataRow).First(Function(x) x(0).Equals(M.Reservoirs.First.Name))
                Assert.Equal({M.Reservoirs.First.WellSegments.First.Name, M.Reservoirs.First.Name}, {W(0), W(1)})
                Assert.InRange(CDbl(W(2)), 1.1, 1.3)
                Assert.Equal(CDbl(W(2)) - CDbl(W(3)), CDbl(W(4)), 9)
                Assert.Equal(1000.0, CDbl(W(5)), 6)
                Assert.Equal({M.Reservoirs.First.Name, W(2)}, {R(0), R(2)})
                frmMainV2.Instance.OilReservesByFieldToolStripMenuItem.PerformClick()
                Assert.Empty(Dialogs)
                Dim F = DirectCast(frmMainV2.Instance.ReportsDockPage.GetDockedControls.OfType(Of ReportViewer).Last.ReportDataGridView.DataSource, Data.DataTable).Rows.Cast(Of Data.DataRow).Single
                Assert.Equal({"Field A", W(2)}, {F(0), F(2)})
                ' "Oil Reserves > Select...": the well chosen in ReservesReportSelectionForm, OK.
                Dim Sel As New ReservesReportSelectionForm
                Sel.Show() : Application.DoEvents()
                Sel.EntityListTable1.ChooseListedItems(New SortedSet(Of String)({W(0)})) : Application.DoEvents()
                Sel.OKbutton.PerformClick() : Application.DoEvents()
                Dim Rpt = frmMainV2.Instance.ReportsDockPage.GetDockedControls.OfType(Of ReportViewer).Last
                Assert.Equal(ReportViewer.ReportTypes.ReservesForSelection, Rpt.ReportType)
                Dim S = DirectCast(Rpt.ReportDataGridView.DataSource, Data.DataTable).Rows.Cast(Of Data.DataRow).Single
                Assert.Equal(W(0), S(0))
            End Sub,
            Sub(M) M.AddNewEntity(GetType(Reservoir)))
    End Sub

    <Fact>
    Public Sub ImpactOfActivityReportListsACurbThatStartsInTheRun()
        ' Job 59: a curb on the well from the second year to a year past the run's end; "Impact of Activity" on the
        ' calculated model lists it, at its start, as the report of the run read from the database would.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                frmMainV2.Instance.ImpactOfActivityReportToolStripButton.PerformClick()
                Dim Rows = DirectCast(frmMainV2.Instance.ReportsDockPage.GetDockedControls.OfType(Of ReportViewer).Last.ReportDataGridView.DataSource, Data.DataTable).Rows.Cast(Of Data.DataRow)
                Dim Row = Assert.Single(Rows.Where(Function(r) CStr(r("Activity")) = "Shut-in"))
                Assert.Equal(M.TimeSteps.StartDate.AddYears(1), CDate(Row("Start Date")))
            End Sub,
            Sub(M)
                Dim C = M.AddNewEntity(GetType(Curb)).AsCurb
                C.Name = "Shut-in"
                C.EntityForModification = M.Reservoirs.First.WellSegments.First
                Dim P = DirectCast(C(M.Scenarios(0)), CurbProperties)
                P.TerminationDate = M.TimeSteps.EndDate.AddYears(1)
                P.ImplementationDate = M.TimeSteps.StartDate.AddYears(1)
                P.LossOfUptime = 0.5
            End Sub)
    End Sub

    <Fact>
    Public Sub FlowPressureChartOpensBesideADockedForecastChart()
        ' Jobs 61, 62: two wells calculating their THP and reporting their FPR (PI 50, reservoir Pi 3000 psia). The first
        ' one's forecast chart (F7) docked, and back on the Models tab, "View Flow-Pressure (FPR) Chart" (F9) of both docks
        ' the FPR chart beside it, with no error and with the curves of the filter's "(All)" drawn: the first well's inflow
        ' line from 3000 psi at no flow to 2980 psi at 1000 stb/d among them.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim G = frmMainV2.Instance.GetModelGUI(M), W = M.Reservoirs.First.WellSegments.First
                Dim Rows = DirectCast(G.ActiveView, MACTableForm).WellsDGV.Rows
                Rows(0).Selected = True
                G.ViewForecastMenuItem.PerformClick()
                frmMainV2.Instance.MainTabControlAdv.SelectedTab = frmMainV2.Instance.ModelsTabPageAdv
                Rows(1).Selected = True
                G.ViewFPRMenuItem.PerformClick()
                Assert.Empty(Dialogs)
                Dim Chart = frmMainV2.Instance.ChartsDockPage.GetDockedControls.OfType(Of frmFutureFPRChart).Single.ChartsInForm.First
                Dim Curves = Chart.ListOfLegendSeries.Select(Function(l) l.ChartSeries).ToList
                Assert.Equal(4, Curves.Count)
                Assert.All(Curves, Sub(c) Assert.Contains(c, Chart.Series))
                Dim IPR = Curves.Single(Function(x) x.Title = "IPR_" & W.Name)
                Assert.Equal({0.0, 3000.0, 1000.0, 2980.0}, {IPR.XValues(0), IPR.YValues(0), IPR.XValues(IPR.Count - 1), IPR.YValues(IPR.Count - 1)})
            End Sub,
            Sub(M)
                FormsTests.NewWell(M)
                ReportingItsFPR(M)
            End Sub)
    End Sub

    ''' <summary> The wells calculating their THP and reporting their FPR (PI 50, reservoir Pi 3000 psia). </summary>
    Private Shared Sub ReportingItsFPR(M As Model)
        For Each W In M.Reservoirs.First.WellSegments
            W.ReportFlowPressureRelationFlag = True
            DirectCast(W(M.Scenarios(0)), WellProperties).PressureCalcType = NodeProperties.PressureCalcTypes.VfpTable
        Next
        DirectCast(EntityPresentationModel.CreateTypeSpecificPM(M.Reservoirs.First()(M.Scenarios(0))), ReservoirPresentationModel).MatBalInitialResPressure = "3000"
    End Sub

    <Fact>
    Public Sub FlowPressureChartsDateButtonDrawsThatDatesCurvesAlone()
        ' Job 62: the FPR chart (F9), opened from the model's context menu as the first chart, draws each of the
        ' first date's 41 points once on each curve (the inflow line at 0, 25, ... 1000 stb/d); a mouse click on its date
        ' button (►) moves one report date on and draws that date's 41 in their place (the inflow line now ending at 984.5
        ' stb/d), and one on ◄ moves back to the first date's.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim G = frmMainV2.Instance.GetModelGUI(M)
                DirectCast(G.ActiveView, MACTableForm).WellsDGV.Rows(0).Selected = True
                G.ViewFPRMenuItem.PerformClick()
                Dim Chart = frmMainV2.Instance.ChartsDockPage.GetDockedControls.OfType(Of frmFutureFPRChart).Single
                Dim Curves = Chart.ChartsInForm.SelectMany(Function(c) c.ListOfLegendSeries).Select(Function(l) l.ChartSeries).ToList
                Dim IPR = Curves.First(Function(x) x.Title = "IPR_" & M.Reservoirs.First.WellSegments.First.Name)
                Assert.All(Curves, Sub(c) Assert.Equal(41, c.Count))
                Assert.Equal(Enumerable.Range(0, 41).Select(Function(i) 25.0 * i), Enumerable.Range(0, 41).Select(Function(i) Math.Round(IPR.XValues(i), 9)))
                Dim First = Chart.DateIndex
                FormsTests.ClickAt(Chart.DateSelectionTrackBar.UpButton, 16, 16) ' in the middle of the 32 px button
                Assert.Equal({First + 1, First + 1}, {Chart.DateIndex, Chart.DateSelectionBox.SelectedIndex})
                Assert.All(Curves, Sub(c) Assert.Equal(41, c.Count))
                Assert.Equal(984.5, IPR.XValues(40), 9)
                FormsTests.ClickAt(Chart.DateSelectionTrackBar.DownButton, 16, 16)
                Assert.Equal({First, First}, {Chart.DateIndex, Chart.DateSelectionBox.SelectedIndex})
                Assert.Equal(1000.0, IPR.XValues(40), 9)
            End Sub, AddressOf ReportingItsFPR)
    End Sub

    <Fact>
    Public Sub PaymentsMadeAreReportedAndPreviewedForExport()
        ' Jobs 60, 66: a payment of 100 USD a day at the head node; the Payments report lists the payments made, and "Payment
        ' Profiles" (ExportPaymentsForm on the active model, Preview) shows a table of them.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim Pay = ReportRows(Run, ReportViewer.DisplayFluids.Oil, ReportViewer.ReportTypes.Payments)
                Assert.NotEmpty(Pay.Rows)
                Assert.All(Pay.Rows.Cast(Of Data.DataRow), Sub(r) Assert.Equal("Lease", r("Payment")))
                Dim Tables As New List(Of Data.DataTable)
                OnDialog = Sub(d) If TypeOf d Is DataTableViewer Then Tables.AddRange(DirectCast(d, DataTableViewer).DataTableComboBox.Items.Cast(Of Data.DataTable))
                Dim f As New ExportPaymentsForm
                f.Show() : Application.DoEvents()
                Assert.Equal(Run.LongName, f.RunNameTextBox.Text)
                f.NoResamplingOption.Checked = True : f.PreviewButton.PerformClick()
                Assert.True(Tables.Any AndAlso Tables(0).Rows.Count > 0, String.Join(vbLf, Dialogs))
            End Sub,
            Sub(M)
                Dim P As New RecurrentPayment(M, "Lease") With {.ParentNode = M.Networks.First.HeadNode, .CurrencyUnit = "USD"}
                DirectCast(P(M.Scenarios(0)), RecurrentPaymentProperties).PerDayTerm = 100
            End Sub)
    End Sub

    <Fact>
    Public Sub ProductionProfileFormChartsTheChosenWellsForecast()
        ' Job 61: "Production Profile" -> frmProfileOnScreen on the active model, the well chosen, OK: a profile chart of
        ' its forecast is docked on the Charts tab, the oil rate at the plateau.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim WellName = M.Reservoirs.First.WellSegments.First.Name
                Dim f As New frmProfileOnScreen With {.PreselectedModel = M, .NamesToBeSelectedAtFormLoad = New SortedSet(Of String)({WellName})}
                f.Show() : Application.DoEvents()
                Assert.Equal(Run.LongName, f.ModelBrowseControl.Text)
                f.OKbutton.PerformClick() : Application.DoEvents()
                Dim Chart = frmMainV2.Instance.ChartsDockPage.GetDockedControls.OfType(Of frmFutureProfileChart).Single
                Dim Oil = Chart.ChartsInForm.First.ListOfLegendSeries.Select(Function(l) l.ChartSeries).Single(Function(s) s.Title = "Oil")
                Assert.Equal(1000.0, Oil.YValues(0), 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub ProductionProfileFormSetsUpTheSecondModelPickerAsTheFirst()
        ' Job 61: the second model picker, on the same database as the first, browses as the first does: its browse
        ' dialog is titled with that database.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim f As New frmProfileOnScreen With {.PreselectedModel = M}
                f.Show() : Application.DoEvents()
                f.RunBelowButton.Checked = True : Application.DoEvents()
                Assert.Equal(f.ModelBrowseControl.FileDialogTitle, f.Model2BrowseControl.FileDialogTitle)
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ProfileChartTakesTheForecastInMemorysProfile()
        ' Job 61: the well's profile as the calculated forecast in memory holds it, with no parent run set, is charted.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim Profile = FUTUREApplication.Instance.GetForecastRunFromMemory(Run.GetProfileRuns.Single.ID).GetProductionProfile(M.Reservoirs.First.WellSegments.First.Name)
                Assert.Null(Profile.ParentRun)
                Using Chart As New frmFutureProfileChart
                    Assert.True(Chart.AddProfilesForOneEntity(Profile))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ChartsExportedAsPicturesAreJpegsOfEachChosenWell()
        ' Job 64: "Export as Pictures" -> JPEGDeclinePlots lists the model's wells; the chosen well's log rate-time chart
        ' is saved per scenario as "<scenario> <well> - LogRatesTime.jpg".
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim f As New JPEGDeclinePlots
                f.Show() : Application.DoEvents()
                Assert.Equal({M.Reservoirs.First.WellSegments.First.Name}, f.WellListJPEG.Items.Cast(Of String))
                f.FolderNameTextBox.Text = Dir
                f.WellListJPEG.SetSelected(0, True)
                f.OKbutton.PerformClick() : Application.DoEvents()
                Dim Jpg = Path.Combine(Dir, M.Scenarios(0).Name_ReadOnly & " " & M.Reservoirs.First.WellSegments.First.Name & " - LogRatesTime.jpg")
                Using img As New Drawing.Bitmap(Jpg)
                    Assert.Equal(Drawing.Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ProfilesToExcelPreviewsTheChosenWellsResampledProfile()
        ' Job 65: "Profiles to Excel" -> ResampleDataAndResultsForm on the active model, the well chosen, Preview: the
        ' profile is written to an .xlsx (read back here while the viewer shows it), a row a date of the forecast.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim Copy = Path.Combine(Dir, "preview.xlsx")
                OnDialog = Sub(d) If TypeOf d Is ExcelViewer Then File.Copy(Path.Combine(Path.GetTempPath, "tempResampled.xlsx"), Copy)
                Dim f As New ResampleDataAndResultsForm
                f.Show() : Application.DoEvents()
                f.EntitiesListTable.ChooseListedItems(New SortedSet(Of String)({M.Reservoirs.First.WellSegments.First.Name})) : Application.DoEvents()
                f.PreviewButton.PerformClick()
                Dim Until = Now.AddSeconds(30)
                Do Until File.Exists(Copy) OrElse Now > Until : Application.DoEvents() : Threading.Thread.Sleep(100) : Loop
                Assert.True(File.Exists(Copy), String.Join(vbLf, Dialogs))
                Dim Sheet = ADONETUtilities.GetSpreadsheetGearWorkbook(Copy).Worksheets("FUTURE_Resampled_Data")
                Dim H = Enumerable.Range(0, 10).First(Function(r) CStr(Sheet.Cells(r, 0).Value) = "Forecast Name")
                Assert.Equal({"Entity Name", "Date"}, {Sheet.Cells(H, 1).Value, Sheet.Cells(H, 2).Value})
                Assert.Equal(M.Reservoirs.First.WellSegments.First.Name, Sheet.Cells(H + 1, 1).Value)
                f.Close()
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportsToPHDWinAndVOLTSWriteTheWellsMonthlyVolumes()
        ' Job 68: PHDWin as a simple csv of the model opened (a row a well and month of its forecast, the months' oil adding
        ' up to the well's UR); job 67: VOLTS for the model's forecast case, into the ExportForVOLTS table of its database.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim WellName = M.Reservoirs.First.WellSegments.First.Name
                Dim Csv = Path.Combine(Dir, "phd.csv")
                Dim p As New ExportForPHDWin
                p.Show() : Application.DoEvents()
                Assert.Equal(Run.LongName, p.futureRunBox.Text)
                p.pHDWinRunBox.Text = "P1" : p.SimpleCsvRadioButton.Checked = True : p.outputFileTextBox.Text = Csv
                p.okbutton.PerformClick() : Application.DoEvents()
                Dim Rows = File.ReadAllLines(Csv).Skip(2).Select(Function(l) l.Split(","c)).ToList
                Assert.True(Rows.Count >= 60, String.Join(vbLf, Dialogs))
                Assert.All(Rows, Sub(r) Assert.Contains(WellName, r(2)))
                Assert.InRange(Rows.Sum(Function(r) CDbl(r(4))) / 1000000 / CDbl(ReportRows(Run, ReportViewer.DisplayFluids.Oil, ReportViewer.ReportTypes.ByWell).Rows(0)(2)), 0.999, 1.001)
                Dim v As New ExportForVOLTS
                v.Show() : Application.DoEvents()
                v.futureRunBox.Text = Run.GetProfileRuns.Single.LongName : v.voltsRunBox.Text = "V1"
                v.okbutton.PerformClick() : Application.DoEvents()
                M.Database.PauseUntilBackgroundTransactionsExecuted("")
                Dim dt = M.Database.OpenDataTable("SELECT * FROM ExportForVOLTS", Nothing)
                Assert.True(dt.Rows.Count >= 60, String.Join(vbLf, Dialogs))
            End Sub)
    End Sub

    <Fact>
    Public Sub VOLTSExportGivesAShutInWellNoVolumes()
        ' Job 67: a second well, shut in (uptime 0), exported to VOLTS after the producing well: its rows hold
        ' no oil, gas or water, while the producing well's rows hold its volumes.
        Dim ShutIn As Well = Nothing
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim v As New ExportForVOLTS
                v.Show() : Application.DoEvents()
                v.futureRunBox.Text = Run.GetProfileRuns.Single.LongName : v.voltsRunBox.Text = "V1"
                v.okbutton.PerformClick() : Application.DoEvents()
                M.Database.PauseUntilBackgroundTransactionsExecuted("")
                Dim Sums = M.Database.OpenDataTable("SELECT EntityName, COUNT(*) AS N, SUM(Oil) + SUM(ProducedGas) + SUM(ProducedWater) AS V FROM ExportForVOLTS GROUP BY EntityName", Nothing).Rows.Cast(Of Data.DataRow).ToDictionary(Function(r) CStr(r(0)))
                Assert.True(CInt(Sums(ShutIn.Name)(1)) >= 60, String.Join(vbLf, Dialogs))
                Assert.Equal(0.0, CDbl(Sums(ShutIn.Name)(2)))
                Assert.True(CDbl(Sums(M.Reservoirs.First.WellSegments.First.Name)(2)) > 0)
            End Sub,
            Sub(M)
                ShutIn = FormsTests.NewWell(M)
                DirectCast(ShutIn(M.Scenarios(0)), WellProperties).UptimeFactor = 0
            End Sub)
    End Sub

    <Fact>
    Public Sub UncompressProfileWritesTheWellsProfileUncompressed()
        ' Job 71: a model storing its profiles compressed; "Uncompress Profile" opens on its database and run, and with
        ' the well chosen, Uncompress writes the well's forecast profile to CumulativesandPressures, a row a report step.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim f As New UncompressProfilesForm
                f.Show() : Application.DoEvents()
                Assert.Equal(Run.LongName, f.DBItemBrowseControl.Text)
                f.EvvezoFilteredSelectionEntities1.ChooseListedItems(New SortedSet(Of String)({M.Reservoirs.First.WellSegments.First.Name}))
                f.UncompressButton.Enabled = True ' as ticking the well in the list does (ChosenItemsChanged)
                Dim Rows = Function() M.Database.OpenDataTable("SELECT Oil FROM CumulativesandPressures WHERE Run = '" & Run.GetProfileRuns.Single.ID & "' AND Name = '" & M.Reservoirs.First.WellSegments.First.Name & "'", Nothing).Rows.Count
                Assert.Equal(0, Rows())
                f.UncompressButton.PerformClick() : Application.DoEvents()
                M.Database.PauseUntilBackgroundTransactionsExecuted("")
                Assert.True(Rows() >= 60, String.Join(vbLf, Dialogs))
            End Sub,
            Sub(M) M.UseCompressedProfiles = True)
    End Sub

    <Fact>
    Public Sub UncompressFormOpenedWithTheWellChosenListsItOnce()
        ' Job 71: opened with the well chosen, the form's load reads it from the list and then loads again at once; the
        ' profiles to uncompress hold the well once, whichever load ends last.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim WellName = M.Reservoirs.First.WellSegments.First.Name
                Dim f As New UncompressProfilesForm With {.NamesToBeSelectedAtFormLoad = New SortedSet(Of String)({WellName})}
                f.Show()
                Assert.Equal({WellName}, f.ProfilesCollection.Select(Function(p) p.EntityName))
                f.Close()
            End Sub,
            Sub(M) M.UseCompressedProfiles = True)
    End Sub

    ''' <summary> A historical spectre "History" holding the well's forecast profile as its history (written as the
    ''' Aggregate Profiles handler writes a spectre), made the model's historical spectre. </summary>
    Private Shared Function WithHistory(M As Model, Run As DatabaseRun) As DatabaseRun
        Dim H As New DatabaseRun(M.Database, "History")
        H.SetRunTypetoHistoricalSpectre()
        Run.GetProfileRuns.Single.GetProductionProfile(M.Reservoirs.First.WellSegments.First.Name).WriteToDatabaseRunWithTimeStepMerging(H, 0)
        H.SetStartDate(Run.StartDate) : H.SetEndDate(Run.EndDate)
        H.WriteSpectrePropertiesToDB("", "") : H.UpdateSizeOfSpectreOrForecastToDB(1) : H.SubmitProfilesWriteCompleteCommand()
        M.Database.PauseUntilBackgroundTransactionsExecuted("")
        M.HistoricalSpectreID = H.ID
        Return H
    End Function

    <Fact>
    Public Sub AggregateProfilesSavesTheReservoirsHistoryToASpectre()
        ' Job 70: "Aggregate Profiles" on a model whose historical spectre holds its well: the name offered is accepted, and
        ' the new spectre holds the reservoir's history, the sum of its well's.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                Dim H = WithHistory(M, Run)
                OnDialog = Sub(d) If TypeOf d Is frmSaveAsExplorer Then d.DialogResult = DialogResult.OK
                frmMainV2.Instance.AggregateProfilesToolStripButton.PerformClick()
                M.Database.PauseUntilBackgroundTransactionsExecuted("")
                Dim A = M.Database.DatabaseRunFromLongName(M.Database.DatabaseRunFromId(H.ID).LongName & "_Aggregate")
                Assert.True(A IsNot Nothing, String.Join(vbLf, Dialogs))
                Assert.Equal(DatabaseRun.RunTypes.HistoricalSpectre, A.RunType)
                Dim Res = A.GetProductionProfile(M.Reservoirs.First.Name)
                Assert.False(Res.NoDataFound)
                Assert.Equal(H.GetProductionProfile(M.Reservoirs.First.WellSegments.First.Name).Oil.GetArray_RatePerCalendarDay()(0), Res.Oil.GetArray_RatePerCalendarDay()(0), 6)
            End Sub)
    End Sub

    <Fact>
    Public Sub WellNamesAreComparedWithTheHistoricalSpectresNames()
        ' Job 73: "Well Names with Historicals" lists the model's well beside the same name in the historical spectre.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                WithHistory(M, Run)
                Dim f As New CheckAgainstHistoricals
                f.Show() : Application.DoEvents()
                Dim WellName = M.Reservoirs.First.WellSegments.First.Name
                Dim Row = f.sdgvMergedData.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells(0).Value) = WellName)
                Assert.Equal(WellName, CStr(Row.Cells(2).Value))
            End Sub)
    End Sub

    <Fact>
    Public Sub AnonymizeRenamesTheEntitiesAndSavesTheModel()
        ' Job 77: "Anonymize Model", answered Yes: the well and reservoir are renamed and the model saved.
        WithCalculatedModel(
            Sub(M, Run, Dir)
                WithHistory(M, Run)
                ' Rates taken from the cumulatives, as in a history imported as monthly volumes.
                M.Reservoirs.First.WellSegments.First.HistoricalProductionProfile.RatesCalculatedFromCumulatives = True
                Dim WellName = M.Reservoirs.First.WellSegments.First.Name, ResName = M.Reservoirs.First.Name
                OnDialog = Sub(d) If d.GetType.Name = "MessageBoxForm" Then d.DialogResult = DialogResult.Yes
                frmMainV2.Instance.AnonymizeModelToolStripButton.PerformClick()
                Assert.True(WellName <> M.Reservoirs.First.WellSegments.First.Name, String.Join(vbLf, Dialogs))
                Assert.NotEqual(ResName, M.Reservoirs.First.Name)
                M.Database.PauseUntilBackgroundTransactionsExecuted("")
                Dim Wells = M.Database.OpenDataTable("SELECT Well FROM GUIWells WHERE Run = '" & M(False).ID & "'", Nothing)
                Assert.Equal(M.Reservoirs.First.WellSegments.First.Name, CStr(Wells.Rows(0)(0)))
            End Sub)
    End Sub

End Class
