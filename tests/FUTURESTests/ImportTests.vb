' Import-tab jobs (48-57), through the forms the ribbon handlers open: shown non-modally, their controls set and
' their import button clicked as a user would; the program's message boxes are closed as they come up and kept.
' The result is read back from the database or the model.
Imports System.Windows.Forms
Imports FUTURES.GUI
Imports Syncfusion.XlsIO

Public Class ImportTests

    ''' <summary>The texts of the message boxes the program showed during the last Dismissing call.</summary>
    Private ReadOnly Messages As New List(Of String)

    ''' <summary>Runs Act (on this thread) while each modal form that comes up, on whatever thread (the RSM import reports
    ''' its errors from a thread of its own while this one waits), is answered from its own message loop: its button named
    ''' Answer clicked, else closed, its text kept; with Dialog, the first one (the form a ribbon item opens) is handed to
    ''' Dialog instead and closed after, unless it closed itself.</summary>
    Private Sub Dismissing(Act As Action, Optional Answer As String = "", Optional Dialog As Action(Of Form) = Nothing)
        Messages.Clear()
        Dim Seen As New HashSet(Of Form)
        Dim Tick = Sub(State As Object)
                       Dim Shown As List(Of Form)
                       Try
                           Shown = Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                       Catch ex As InvalidOperationException ' the list changed meanwhile
                           Exit Sub
                       End Try
                       SyncLock Seen
                           For Each f In Shown.Where(AddressOf Seen.Add)
                               If Dialog IsNot Nothing AndAlso Seen.Count = 1 Then
                                   f.BeginInvoke(Sub()
                                                     Dialog(f)
                                                     If f.DialogResult = DialogResult.None Then f.Close()
                                                 End Sub)
                                   Continue For
                               End If
                               f.BeginInvoke(Sub()
                                                 Dim Fi = f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                                 SyncLock Messages
                                                     Messages.Add(f.Text & ": " & If(Fi Is Nothing, String.Join(" ", Descendants(f).OfType(Of Label).Select(Function(c) c.Text)), CStr(Fi.GetValue(f))))
                                                 End SyncLock
                                                 Dim B = Descendants(f).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = Answer)
                                                 If B Is Nothing Then f.Close() Else B.PerformClick()
                                             End Sub)
                           Next
                       End SyncLock
                   End Sub
        Using T As New Threading.Timer(Tick, Nothing, 200, 200)
            Act()
            Application.DoEvents()
        End Using
    End Sub

    Private Const W1 = "NewWell_1"

    Private Shared Function Descendants(C As Control) As IEnumerable(Of Control)
        Return C.Controls.Cast(Of Control).SelectMany(Function(x) Descendants(x).Prepend(x))
    End Function

    ''' <summary>A new .ftrs database with a saved model (a new model's one well, W1) open in the main window, which is made
    ''' once per process (the forms and the error reporter read it); handed to Test. Files named after the database go too.</summary>
    Private Sub WithModel(Test As Action(Of Model, FUTUREDatabase))
        If frmMainV2.Instance Is Nothing Then
            ' Not shown (its Shown handler asks for the licence PIN): the status reporter that handler makes is set here.
            GetType(frmMainV2).GetField("m_ProgressReporter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(New frmMainV2, New Progress(Of (Integer, String)))
        End If
        Dim App = API.GetFUTURESApp("")
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Import_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Dim M As Model = Nothing
        Try
            Dim Db = CreateFtrsDatabase(App, FileName)
            M = API.CreateNewModel("Imports", Db)
            M.SaveRunToFile()
            Db.PauseUntilBackgroundTransactionsExecuted("")
            frmMainV2.Instance.AddModelGUI(M)
            Test(M, Db)
        Finally
            If M IsNot Nothing Then M.ChangesMadeButNotSaved = False : frmMainV2.Instance.CloseModel(M, False)
            DisposeOfDatabasesOnceWritten(App)
            For Each F In Directory.GetFiles(Path.GetTempPath, Path.GetFileNameWithoutExtension(FileName) & ".*")
                File.Delete(F)
            Next
        End Try
    End Sub

    ''' <summary>Writes the rows, from A1 of the first sheet, to a new .xlsx by the XlsIO stand-in; returns its path.</summary>
    Friend Shared Function Xlsx(ParamArray Rows As Object()()) As String
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Import_" & Guid.NewGuid.ToString("N") & ".xlsx")
        Using E As New ExcelEngine
            Dim Book = E.Excel.Workbooks.Create({"Sheet1"})
            For i = 0 To Rows.Length - 1
                Book.Worksheets("Sheet1").ImportArray(Rows(i), i + 1, 1, False)
            Next
            Book.SaveAs(FileName)
        End Using
        Return FileName
    End Function

    Private Shared Function Count(Db As FUTUREDatabase, Sql As String) As Integer
        Return CInt(Db.OpenDataTable(Sql).Rows(0)(0))
    End Function

    ''' <summary>Job 49: well tests from Excel (9 columns) into a new WellTest spectre, the open model as history.</summary>
    <Fact>
    Public Sub LoadsWellTestsFromExcel()
        WithModel(
            Sub(M, Db)
                Dim Sheet = Xlsx({W1, #2020-01-01#, 100.0, 10.0, 50.0, 5.0, 2000.0, 300.0, 32.0},
                                 {W1, #2020-02-01#, 90.0, 12.0, 45.0, 5.0, 1900.0, 290.0, 32.0})
                Using F As New LoadWellTestFromExcelForm(M)
                    F.Show()
                    F.ExcelBrowseControl.Text = Sheet
                    F.ExcelRangeTextBox.Text = "A1:I2"
                    F.WelltestBrowseControl.Text = "Tests"
                    F.HistoricalSpectreBrowseControl.Text = M.LongName
                    Dismissing(Sub() F.OK_Button.PerformClick())
                End Using
                Dim Run = Db.DatabaseRunFromLongName("Tests")
                Assert.True(Run IsNot Nothing, String.Join("|", Messages))
                Assert.Equal(DatabaseRun.RunTypes.WellTestSpectre, Run.RunType)
                Assert.Equal(2, Count(Db, "SELECT COUNT(*) FROM CumulativesandPressures WHERE Run = '" & Run.ID & "' AND Name = '" & W1 & "'"))
                Assert.Equal(40.0, CDbl(Db.OpenDataTable("SELECT ProducedGasPerCalendarDay FROM CumulativesandPressures WHERE Run = '" & Run.ID & "' ORDER BY DatePoint").Rows(1)(0)))
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 49: Import ▸ Welltest Data ▸ Excel with a historical source that does not exist: OK says so, and the
    ''' form stays open with the entries made, to be put right.
    ''' </summary>
    <Fact>
    Public Sub WellTestsFromExcelWithAnUnknownHistoricalSourceLeaveTheFormOpen()
        WithModel(
            Sub(M, Db)
                Dim Sheet = Xlsx({W1, #2020-01-01#, 100.0, 10.0, 50.0, 5.0, 2000.0, 300.0, 32.0})
                Dim Captions = EditFormTests.WithDialogs(AddressOf frmMainV2.Instance.WelltestFromExcelToolStripButton.PerformClick,
                    Sub(F)
                        Dim L = DirectCast(F, LoadWellTestFromExcelForm), Closed = False
                        AddHandler L.FormClosed, Sub() Closed = True
                        L.ExcelBrowseControl.Text = Sheet
                        L.ExcelRangeTextBox.Text = "A1:I1"
                        L.WelltestBrowseControl.Text = "Tests"
                        L.HistoricalSpectreBrowseControl.Text = "No such model"
                        L.OK_Button.PerformClick()
                        Assert.False(Closed)
                        L.Cancel_Button.PerformClick()
                    End Sub)
                Assert.Contains("Unable To find the specified historical data", Assert.Single(Captions))
            End Sub)
    End Sub

    ''' <summary>Imports through a LoadProductionTable form (shown, Source set, the spectre "History" chosen as historical,
    ''' negative rates set to zero) and returns W1's profile read back from the database.</summary>
    Private Function ImportHistory(F As LoadProductionTable, Db As FUTUREDatabase, Source As Action) As DatabaseProductionProfile
        F.Show()
        F.DatabaseTextBox.Text = Db.Address
        F.RunNameTextBox.Text = "History"
        F.HistoricalCheckBox.Checked = True
        Source()
        Dismissing(Sub() F.ImportButton.PerformClick(), "No")
        Dim Run = Db.DatabaseRunFromLongName("History")
        Assert.True(Run IsNot Nothing, String.Join("|", Messages))
        Assert.Equal(DatabaseRun.RunTypes.HistoricalSpectre, Run.RunType)
        Return Run.GetProductionProfile(W1)
    End Function

    ''' <summary>A production database made by the Sql ({0} and {1} the first days of 2020's first two months, {2} W1): an
    ''' SQLite file, which GenericDatabaseFromAddress takes as a generic source (no Access or ODBC here).</summary>
    Private Shared Function SourceDb(Db As FUTUREDatabase, ParamArray Sql As String()) As String
        Dim Source = Path.ChangeExtension(Db.Address, ".src.ftrs")
        File.WriteAllBytes(Source, {})
        Dim Src = FUTUREApplication.Instance.GenericDatabaseFromAddress(Source)
        Using C = Src.CreateADONETConnection
            For Each S In Sql
                Src.Execute(String.Format(S, Src.FormatDateForSQL(#2020-01-01#), Src.FormatDateForSQL(#2020-02-01#), W1), C, True)
            Next
        End Using
        Return Source
    End Function

    ''' <summary>Job 52: monthly production (time-period volumes) from Excel into a new historical spectre.</summary>
    <Fact>
    Public Sub LoadsProductionHistoryFromExcel()
        LoadsTwoMonthsOfHistoryFromExcel(W1)
    End Sub

    ''' <summary>Job 52 with the well's name typed with a leading space in its February row: the rows of both spellings are one
    ''' well's, read in date order.</summary>
    <Fact>
    Public Sub LoadsProductionHistoryFromExcelWithAPaddedWellName()
        LoadsTwoMonthsOfHistoryFromExcel(" " & W1)
    End Sub

    ''' <summary>Job 52 on the well's January and February rows, the second under the name FebruaryName: 300 of oil in all.</summary>
    Private Sub LoadsTwoMonthsOfHistoryFromExcel(FebruaryName As String)
        WithModel(
            Sub(M, Db)
                Dim Sheet = Xlsx({W1, #2020-01-01#, 100.0, 50.0, 10.0, 0.0, 0.0, 0.0, 31.0},
                                 {FebruaryName, #2020-02-01#, 200.0, 60.0, 20.0, 0.0, 0.0, 0.0, 29.0})
                Using F As New LoadProductionTableFromExcel
                    Dim P = ImportHistory(F, Db, Sub()
                                                     F.ExcelFileTextBox.Text = Sheet
                                                     F.ExcelRangeTextBox.Text = "A1:I2"
                                                     F.optionTimePeriod.Checked = True
                                                 End Sub)
                    Assert.Equal(300.0, P.Oil.Cumulative(UBound(P.DatesArray)))
                End Using
            End Sub)
    End Sub

    ''' <summary>Job 51: the same from a production database's table (an SQLite file as the generic source).</summary>
    <Fact>
    Public Sub LoadsProductionHistoryFromADatabase()
        WithModel(
            Sub(M, Db)
                Dim Source = SourceDb(Db, "CREATE TABLE OFM (Well TEXT, OFMdate DATETIME, Oil REAL, TotalGas REAL, Water REAL, GasLift REAL, GasInj REAL, WaterInj REAL, Days REAL)",
                                      "INSERT INTO OFM VALUES ('{2}', {0}, 100, 50, 10, 0, 0, 0, 31), ('{2}', {1}, 200, 60, 20, 0, 0, 0, 29)")
                Using F As New LoadProductionTableFromDatabase
                    Dim P = ImportHistory(F, Db, Sub()
                                                     F.SourceDBTextBox.Text = Source
                                                     F.SourceDBQueryTextBox.Text = "OFM"
                                                 End Sub)
                    Assert.Equal(300.0, P.Oil.Cumulative(UBound(P.DatesArray)))
                End Using
            End Sub)
    End Sub

    ''' <summary>Job 48: well tests from a production database's table into a new WellTest spectre; loaded again with Keep,
    ''' no test is newer than those stored, so none is added, and the spectre keeps the dates of the tests it holds.</summary>
    <Fact>
    Public Sub LoadsWellTestsFromADatabase()
        WithModel(
            Sub(M, Db)
                Dim Source = SourceDb(Db, "CREATE TABLE Tests (Well TEXT, DateOfTest DATETIME, OilRate REAL, WaterRate REAL, TotalGasRate REAL, LiftGasRate REAL, FBHP REAL, FTHP REAL, Choke REAL)",
                                      "INSERT INTO Tests VALUES ('{2}', {0}, 100, 10, 50, 5, 2000, 300, 32), ('{2}', {1}, 90, 12, 45, 5, 1900, 290, 32)")
                For Each Keep In {False, True}
                    Using F As New LoadWellTestData
                        F.Show()
                        F.OFMDatabaseBrowseControl.Text = Source
                        F.QueryNameTextBox.Text = "Tests"
                        F.FuturesDBBrowseControl.Text = Db.Address
                        F.WelltestSpectreBrowseControl.Text = "Tests"
                        F.HistoricalSpectreBrowseControl.Text = M.LongName
                        F.OptionKeep.Checked = Keep
                        Dismissing(Sub() F.CommandButtonOK.PerformClick())
                    End Using
                    Dim Run = Db.DatabaseRunFromLongName("Tests")
                    Assert.True(Run IsNot Nothing, String.Join("|", Messages))
                    Assert.Equal(2, Count(Db, "SELECT COUNT(*) FROM CumulativesandPressures WHERE Run = '" & Run.ID & "' AND Name = '" & W1 & "'"))
                    Assert.Equal({#2020-01-01#, #2020-02-01#}, {Run.StartDate, Run.EndDate})
                Next
            End Sub)
    End Sub

    ''' <summary>Job 50: a simulator summary (RSM, tab-separated as written for Excel) of W1's cumulatives in metric units
    ''' into a spectre named after the file, the file's fields validated as a user leaving them; stored in field units (STB,
    ''' MSCF).</summary>
    <Fact>
    Public Sub LoadsProductionHistoryFromAnRsmFile()
        WithModel(
            Sub(M, Db)
                Dim Rsm = Path.ChangeExtension(Db.Address, ".RSM")
                File.WriteAllText(Rsm, String.Join(vbCrLf, "", "TIME" & vbTab & "DATE" & vbTab & "WOPT" & vbTab & "WWPT" & vbTab & "WGPT", "DAYS" & vbTab & vbTab & "SM3" & vbTab & "SM3" & vbTab & "SM3", vbTab & vbTab & vbTab & vbTab,
                                                   vbTab & vbTab & W1 & vbTab & W1 & vbTab & W1, "0" & vbTab & "2020-01-01" & vbTab & "0" & vbTab & "0" & vbTab & "0",
                                                   "31" & vbTab & "2020-02-01" & vbTab & "100" & vbTab & "10" & vbTab & "1000", "60" & vbTab & "2020-03-01" & vbTab & "300" & vbTab & "30" & vbTab & "3000") & vbCrLf)
                Using F As New LoadRSMData
                    F.Show()
                    F.DatabaseTextBox.Text = Db.Address
                    F.RSMTextBox.Text = Rsm
                    F.ValidateChildren()
                    F.SelectAllButton.PerformClick()
                    Dismissing(Sub() F.ImportButton.PerformClick(), "No")
                End Using
                Dim Run = Db.DatabaseRunFromLongName(Path.GetFileNameWithoutExtension(Rsm))
                Assert.True(Run IsNot Nothing, String.Join("|", Messages))
                Dim P = Run.GetProductionProfile(W1)
                Assert.Equal({1886.94672, 188.694672, 105.945}, {P.Oil.Cumulative(2), P.Water.Cumulative(2), P.ProdGas.Cumulative(2)}.Select(Function(x) Math.Round(x, 6)))
            End Sub)
    End Sub

    ''' <summary>Job 50 from the ribbon (Import > Production Data > RSM Files): a plain fixed-width summary in field units
    ''' (two wells, four dates) whose data runs to the end of the file is stored as written, in a spectre named after it.</summary>
    <Fact>
    Public Sub LoadsAFieldUnitRsmFileEndingInItsLastRow()
        LoadsAFieldUnitRsmFile(",,,,,,")
    End Sub

    ''' <summary>The same with its multiplier row holding a single blank cell, shorter than the rows around it.</summary>
    <Fact>
    Public Sub LoadsAFieldUnitRsmFileWithAShortMultiplierRow()
        LoadsAFieldUnitRsmFile("")
    End Sub

    Private Sub LoadsAFieldUnitRsmFile(MultiplierRow As String)
        WithModel(
            Sub(M, Db)
                Dim Rsm = Path.ChangeExtension(Db.Address, ".RSM")
                ' Each cell 13 characters wide, its first a space.
                File.WriteAllLines(Rsm, {"SUMMARY", "DATE,WOPT,WOPT,WWPT,WWPT,WBHP,WBHP", ",STB,STB,STB,STB,PSIA,PSIA", MultiplierRow, "," & W1 & ",W2," & W1 & ",W2," & W1 & ",W2",
                                         "1-JAN-2020,0,0,0,0,3000,3100", "1-FEB-2020,250,100,10,5,2900,3000", "1-MAR-2020,600,200,20,10,2800,2900",
                                         "1-APR-2020,1000,300,40,15,2700,2800"}.Select(Function(L) " " & String.Join(" ", L.Split(","c).Select(Function(C) C.PadRight(12)))))
                Dismissing(Sub() frmMainV2.Instance.ProdDataFromRSMToolStripButton.PerformClick(), "No",
                           Sub(F As LoadRSMData)
                               F.DatabaseTextBox.Text = Db.Address
                               F.RSMTextBox.Text = Rsm
                               F.ValidateChildren()
                               F.SelectAllButton.PerformClick()
                               F.ImportButton.PerformClick()
                           End Sub)
                Dim Run = Db.DatabaseRunFromLongName(Path.GetFileNameWithoutExtension(Rsm))
                Assert.True(Run IsNot Nothing, String.Join("|", Messages))
                Dim P = Run.GetProductionProfile(W1)
                Dim Last = UBound(P.DatesArray)
                Assert.Equal({1000.0, 40.0, 2700.0}, {P.Oil.Cumulative(Last), P.Water.Cumulative(Last), P.ReservoirOrInPressure(Last)})
            End Sub)
    End Sub

    ''' <summary>Job 51 from the ribbon (Import > Production Data > Database): an OLE DB address (a .udl file) is refused with a
    ''' message saying that it can't be opened here, with no OLE DB connection made: Mono's throws from its constructor and
    ''' again from its finalizer, which ends the program (not the test host, which lives on).</summary>
    <Fact>
    Public Sub RefusesAnOleDbAddressWithoutMakingAConnection()
        WithModel(
            Sub(M, Db)
                Dim Udl = Path.ChangeExtension(Db.Address, ".udl")
                File.WriteAllText(Udl, "[oledb]" & vbCrLf & "Provider=SQLOLEDB.1;Data Source=nohost" & vbCrLf)
                Dismissing(Sub() frmMainV2.Instance.ProdDataFromDatabaseToolStripButton.PerformClick(), "No",
                           Sub(F As LoadProductionTableFromDatabase)
                               F.DatabaseTextBox.Text = Db.Address
                               F.RunNameTextBox.Text = "History"
                               F.SourceDBTextBox.Text = Udl
                               F.SourceDBQueryTextBox.Text = "OFM"
                               F.ImportButton.PerformClick()
                           End Sub)
                Assert.Contains(Messages, Function(x) x.Contains("can't be opened here"))
                Assert.Null(Db.DatabaseRunFromLongName("History"))
            End Sub)
    End Sub

    ''' <summary>A 4 x 4 PNG beside the database; returns its path.</summary>
    Private Shared Function SmallPng(Db As FUTUREDatabase) As String
        Dim Png = Path.ChangeExtension(Db.Address, ".png")
        Using B As New Drawing.Bitmap(4, 4)
            B.Save(Png, Drawing.Imaging.ImageFormat.Png)
        End Using
        Return Png
    End Function

    ''' <summary>Job 56: the image file Png stored in the database as "Logo" through ImportItemToDatabaseForm's OK, a message
    ''' box answered with Answer.</summary>
    Private Sub StoreImage(Db As FUTUREDatabase, Png As String, Optional Answer As String = "")
        Using F As New ImportItemToDatabaseForm(ImportItemToDatabaseForm.ImportFileType.ImageFile)
            F.Show()
            F.DatabaseBrowseControl.Text = Db.Address
            F.FileBrowseControl.Text = Png
            F.DBItemBrowseControl.Text = "Logo"
            Dismissing(Sub() F.OKButton.PerformClick(), Answer)
        End Using
    End Sub

    ''' <summary>Job 56: an image and (ImportSpreadsheetForCalculationsForm) a spreadsheet stored in the database.</summary>
    <Fact>
    Public Sub StoresAnImageAndASpreadsheetInTheDatabase()
        WithModel(
            Sub(M, Db)
                Dim Png = SmallPng(Db)
                StoreImage(Db, Png)
                Dim Image = TryCast(Db.DatabaseItemFromLongName("Logo"), DatabaseImage)
                Assert.True(Image IsNot Nothing, String.Join("|", Messages))
                Assert.Equal(File.ReadAllBytes(Png), Image.ImageFile)
                Dim Sheet = Xlsx({"Rate", 100.0})
                Using F As New ImportSpreadsheetForCalculationsForm
                    F.Show()
                    F.DatabaseBrowseControl.Text = Db.Address
                    F.ExcelFileBrowseControl.Text = Sheet
                    F.DBItemBrowseControl.Text = "Calc"
                    Dismissing(Sub() F.OkButton.PerformClick())
                End Using
                Assert.True(Db.DatabaseItemFromLongName("Calc") IsNot Nothing, String.Join("|", Messages))
                Assert.Equal(File.ReadAllBytes(Sheet), CType(Db.OpenDataTable("SELECT ExcelFile FROM Spreadsheets WHERE Name = 'Calc'").Rows(0)(0), Byte()))
            End Sub)
    End Sub

    ''' <summary>Job 56: an image stored again under the same name, the overwrite confirmed, from a file that
    ''' another program holds locked: the import fails, and the image stored first is still in the database.</summary>
    <Fact>
    Public Sub AFailedOverwriteKeepsTheStoredImage()
        WithModel(
            Sub(M, Db)
                Dim Png = SmallPng(Db)
                For Each Locked In {False, True}
                    Using Lock = If(Locked, New FileStream(Png, FileMode.Open, FileAccess.Read, FileShare.None), Nothing)
                        StoreImage(Db, Png, "Yes")
                    End Using
                Next
                Assert.Contains(Messages, Function(x) x.Contains("overwrite the existing item"))
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Dim Stored = Db.OpenDataTable("SELECT ImageFile FROM Images WHERE Name = 'Logo'").Rows
                Assert.Equal(1, Stored.Count)
                Assert.Equal(File.ReadAllBytes(Png), CType(Stored(0)(0), Byte()))
            End Sub)
    End Sub

    ''' <summary>An AutoImport file setting W1's oil constraint (a well property, by its presentation model's name) from a
    ''' production database's table; returns its path.</summary>
    Private Shared Function AutoImportFile(Db As FUTUREDatabase) As String
        Dim Import As New AutoImport
        Import.ImportList.Add(New AutoImportEntitiesInModel With {.Name = "Constraints", .SelectedEntityTypeName = "Well", .EntityNameZeroIndex = 0,
                              .SourceFileAddress = SourceDb(Db, "CREATE TABLE C (Well TEXT, Oil REAL)", "INSERT INTO C VALUES ('{2}', 1234)"),
                              .SourceQueryOrRange = "SELECT Well, Oil FROM C", .MappedPropertyNames = New List(Of String) From {"<Ignore>", "OilRateConstraint"}})
        Dim Xml = Path.ChangeExtension(Db.Address, ".xml")
        Import.SaveToXMLFile(Xml)
        Return Xml
    End Function

    Private Shared Function OilConstraint(M As Model) As Double
        Return DirectCast(M.Reservoirs.First.WellSegments.First()(M.Scenarios.First), WellProperties).OilConstraint
    End Function

    ''' <summary>As both "Run AutoImport" handlers once the item is loaded: it is run on the model, and sets the well's oil constraint.</summary>
    Private Shared Sub AppliesTheOilConstraint(Loaded As AutoImport, M As Model)
        Loaded.ModelToApplyTo = M
        Loaded.RunAll(frmMainV2.Instance.ProgressReporter, Threading.CancellationToken.None)
        Assert.Equal(1234.0, OilConstraint(M))
    End Sub

    ''' <summary>Job 55, from a file: the Core calls of "Run AutoImport from File…" (its file dialog aside).</summary>
    <Fact>
    Public Sub RunsAnAutoImportFromAFile()
        WithModel(
            Sub(M, Db)
                Dim Loaded = AutoImport.LoadFromXMLFile(AutoImportFile(Db))
                AppliesTheOilConstraint(Loaded, M)
            End Sub)
    End Sub

    ''' <summary>Jobs 56 and 55: "Load AutoImport To Database…" (ImportItemToDatabaseForm), then the Core calls of "Run
    ''' AutoImport from Database…" on the item stored.</summary>
    <Fact>
    Public Sub StoresAnAutoImportAndRunsItFromTheDatabase()
        WithModel(
            Sub(M, Db)
                Using F As New ImportItemToDatabaseForm(ImportItemToDatabaseForm.ImportFileType.AutoImportFile)
                    F.Show()
                    F.DatabaseBrowseControl.Text = Db.Address
                    F.FileBrowseControl.Text = AutoImportFile(Db)
                    F.DBItemBrowseControl.Text = "Constraints"
                    Dismissing(Sub() F.OKButton.PerformClick())
                End Using
                Dim Loaded = AutoImport.CreateFromXMLString(Db.DatabaseAutoImportFromLongName("Constraints", True).XMLString)
                AppliesTheOilConstraint(Loaded, M)
            End Sub)
    End Sub

    ''' <summary>Job 57: an Eclipse VFPPROD table (2 rates by 2 tubing-head pressures, field units) into a new pipeline.</summary>
    <Fact>
    Public Sub LoadsAVfpTable()
        WithModel(
            Sub(M, Db)
                Dim Pipe = LoadedVfp(Db, "'GOR' 'THP' ''", "100 /")
                Assert.Equal({100.0, 200.0}, Pipe.FLO_values)
                Assert.Equal({150.0, 160.0, 170.0, 180.0}, Pipe.BHP_values)
            End Sub)
    End Sub

    ''' <summary>Job 57: a VFPPROD table whose gas fraction is OGR and whose lift quantity is IGLR keeps OGR as its gas fraction.</summary>
    <Fact>
    Public Sub LoadsTheOgrOfAVfpTableWithIglrLift()
        WithModel(
            Sub(M, Db)
                Assert.Equal("OGR", LoadedVfp(Db, "'OGR' 'THP' 'IGLR'", "0.01 /").GFR_defn)
            End Sub)
    End Sub

    ''' <summary>Job 57: the pipeline loaded again under its name, the overwrite confirmed, from a file that holds no VFP
    ''' table: the import fails, and the pipeline loaded first is still in the database.</summary>
    <Fact>
    Public Sub AFailedOverwriteKeepsTheStoredPipeline()
        WithModel(
            Sub(M, Db)
                LoadedVfp(Db, "'GOR' 'THP' ''", "100 /")
                Dim Vfp = Path.ChangeExtension(Db.Address, ".vfp")
                File.WriteAllText(Vfp, "100 200 /")
                LoadVfp(Db, Vfp, "Yes")
                Assert.Contains(Messages, Function(x) x.Contains("overwrite the existing pipeline"))
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Assert.Equal(1, Count(Db, "SELECT COUNT(*) FROM PipelineTables WHERE Name = 'Tubing'"))
            End Sub)
    End Sub

    ''' <summary>Loads a VFPPROD table of 2 rates by 2 tubing-head pressures, field units, with the gas fraction, THP and
    ''' lift names and the gas fraction values given, into the new pipeline "Tubing" (LoadVFPTables).</summary>
    Private Function LoadedVfp(Db As FUTUREDatabase, GfrThpAlq As String, GfrValues As String) As DatabasePipeline
        Dim Vfp = Path.ChangeExtension(Db.Address, ".vfp")
        File.WriteAllLines(Vfp, {"VFPPROD", "-- table datum FLO WFR GFR THP ALQ UNITS", "1 2000.0 'OIL' 'WCT' " & GfrThpAlq & " 'FIELD' 'BHP' /",
                                 "100 200 /", "10 20 /", "0 /", GfrValues, "0 /", "1 1 1 1 150 160 /", "2 1 1 1 170 180 /"})
        LoadVfp(Db, Vfp)
        Dim Pipe = Db.DatabasePipelineFromLongName("Tubing", False)
        Assert.True(Pipe IsNot Nothing, String.Join("|", Messages))
        Return Pipe
    End Function

    ''' <summary>Loads the file Vfp into the pipeline "Tubing" (LoadVFPTables), the message boxes answered with Answer.</summary>
    Private Sub LoadVfp(Db As FUTUREDatabase, Vfp As String, Optional Answer As String = "")
        Using F As New LoadVFPTables
            F.Show()
            F.DatabaseBrowseControl.Text = Db.Address
            F.VFPFileNameTextBox.Text = Vfp
            F.PipelineBrowseControl.Text = "Tubing"
            Dismissing(Sub() F.OKButton.PerformClick(), Answer)
        End Using
    End Sub

    ''' <summary>Runs one of the "Create from Excel" forms on a one-row range; the form closes itself with OK on success.</summary>
    Private Sub CreateFromExcel(F As CreateEntitiesFromExcel, ParamArray Row As Object())
        Using F
            F.Show()
            F.TextWorkbook.Text = Xlsx(Row)
            F.DataBox.Text = "A1:" & ChrW(64 + Row.Length) & "1"
            Dismissing(Sub() F.CommandButtonOK.PerformClick())
            Assert.True(F.DialogResult = DialogResult.OK, String.Join("|", Messages))
        End Using
    End Sub

    ''' <summary>Job 54: a well (with a new reservoir and node), a field, a planned change and a curb on the well, an activity
    ''' group holding it, and (CategoryMembershipFromExcel) its category, created from Excel in the active model.</summary>
    <Fact>
    Public Sub CreatesEntitiesFromExcel()
        WithModel(
            Sub(M, Db)
                CreateFromExcel(New CreateWellsFromExcel, "W2", "Res2", "Node2", #2021-01-01#, 1.0)
                Dim Fields As New CreateOtherEntitiesFromExcel
                Fields.EntityTypeComboBox.SelectedItem = "Field"
                CreateFromExcel(Fields, "Field2")
                CreateFromExcel(New CreatePlannedChangesFromExcel, "Change2", "W2", #2022-01-01#, "choke back")
                CreateFromExcel(New CreateCurbsFromExcel, "Curb2", "W2", #2022-01-01#, #2023-01-01#, "curb")
                CreateFromExcel(New CreateActivityGroupsFromExcel, "Drill2", "W2", 30.0)
                Using F As New CategoryMembershipFromExcel
                    F.Show()
                    F.TextWorkbook.Text = Xlsx({"Well", "Area"}, {"W2", "North"})
                    F.DataBox.Text = "A1:B2"
                    Dismissing(Sub() F.CommandButtonOK.PerformClick())
                End Using
                Dim W2 = Assert.IsType(Of Well)(M.EntityFoundFromName("W2"))
                Assert.Equal({"Res2", "Node2"}, {W2.ParentReservoir.Name, W2.ParentNode.Name})
                Assert.IsType(Of HCField)(M.EntityFoundFromName("Field2"))
                Assert.Same(W2, DirectCast(M.EntityFoundFromName("Change2"), PlannedChange).EntityForModification)
                Assert.Same(W2, DirectCast(M.EntityFoundFromName("Curb2"), Curb).EntityForModification)
                Assert.Same(M.EntityFoundFromName("Drill2"), W2.ActivityGroup)
                Assert.Equal("North", W2.GetCategory(M.CategorisationFoundFromName("Area", False))?.Name)
            End Sub)
    End Sub

    ''' <summary>Job 54: activity groups from Excel over a range that runs past the last filled row, as the form's
    ''' default does: the blank rows are passed over, and a row without a lag gives its activity none.</summary>
    <Fact>
    Public Sub CreatesActivityGroupsFromARangeWithBlankRows()
        WithModel(
            Sub(M, Db)
                Dim Well1 = DirectCast(M.EntityFoundFromName(W1), Well)
                Dim Well2 As New Well(Well1.ParentNode, Well1.ParentReservoir, "W2")
                Using F As New CreateActivityGroupsFromExcel
                    F.Show()
                    F.TextWorkbook.Text = Xlsx({"Drill", W1, 30.0}, {"Drill", "W2"})
                    F.DataBox.Text = "A1:C5"
                    Dismissing(Sub() F.CommandButtonOK.PerformClick())
                End Using
                Assert.True(Messages.Count = 0, String.Join("|", Messages))
                Dim Drill = Assert.Single(M.ActivityGroups) ' none named after a blank cell
                Assert.Equal("Drill", Drill.Name)
                Assert.Same(Drill, Well1.ActivityGroup) : Assert.Same(Drill, Well2.ActivityGroup)
                Assert.Equal({30.0, 0.0}, {Well1, Well2}.Select(Function(w) DirectCast(w(M.Scenarios.First), ActivityProperties).CompletionLag))
            End Sub)
    End Sub

    ''' <summary>Job 54: category membership from Excel where a well belongs to no category of one categorisation: its
    ''' cell is empty, and every other cell is still applied.</summary>
    <Fact>
    Public Sub AssignsCategoriesFromExcelPassingOverAnEmptyCell()
        WithModel(
            Sub(M, Db)
                Dim Well1 = DirectCast(M.EntityFoundFromName(W1), Well)
                Dim Well2 As New Well(Well1.ParentNode, Well1.ParentReservoir, "W2")
                Using F As New CategoryMembershipFromExcel
                    F.Show()
                    F.TextWorkbook.Text = Xlsx({"Well", "Area", "Zone"}, {W1, Nothing, "Upper"}, {"W2", "South", "Lower"})
                    F.DataBox.Text = "A1:C3"
                    Dismissing(Sub() F.CommandButtonOK.PerformClick())
                    Assert.True(F.DialogResult = DialogResult.OK, String.Join("|", Messages))
                End Using
                Dim Area = M.CategorisationFoundFromName("Area", False), Zone = M.CategorisationFoundFromName("Zone", False)
                Assert.Null(Well1.GetCategory(Area))
                Assert.Equal({"Upper", "South", "Lower"}, {Well1.GetCategory(Zone)?.Name, Well2.GetCategory(Area)?.Name, Well2.GetCategory(Zone)?.Name})
            End Sub)
    End Sub

    ''' <summary>Job 53: "Load properties from Excel" on the active model: wells chosen, a headed range whose columns the
    ''' form maps by their display names (well name, oil constraint), applied to the first scenario.</summary>
    <Fact>
    Public Sub LoadsEntityPropertiesFromExcel()
        WithModel(
            Sub(M, Db)
                Using F As New LoadEntityPropsFromExcel
                    F.Show()
                    F.ApplyToEntityComboBox.SelectedIndex = F.ApplyToEntityComboBox.Items.IndexOf(GetType(Well))
                    F.HasDataHeadersCheckBox.Checked = True
                    F.FileNameTextBox.Text = Xlsx({"Well Name", "Max Oil Rate"}, {W1, 1234.0})
                    F.RangeTextBox.Text = "A1:B2"
                    F.ValidateChildren()
                    Dismissing(Sub() F.OK_Button.PerformClick(), "OK") ' and accepted in the table of wells that comes up
                    Assert.True(F.DialogResult = DialogResult.OK, String.Join("|", Messages))
                End Using
                Assert.Equal(1234.0, OilConstraint(M))
            End Sub)
    End Sub

End Class
