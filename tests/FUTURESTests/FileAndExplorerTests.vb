' Jobs 1-8, 11, 13, 15, 17 (File tab: new, open, save, exit; Database Access) and 88-96 (the Database Explorer), driven
' through the main window (MainWindow.vb) as a user would: ribbon buttons and context-menu items by PerformClick, modal
' dialogs answered on their own controls while they show. Jobs 101-102 (start-up) start the program itself.
Imports System.Windows.Forms
Imports FUTURES.GUI

Public Class FileAndExplorerTests

    ''' <summary>
    ''' A new .ftrs holding a saved model "Saved", handed to Test with the Community licence chosen; afterwards the models,
    ''' explorers and viewers are closed and the file deleted.
    ''' </summary>
    Private Shared Sub WithDatabase(Test As Action(Of FUTUREDatabase))
        ChooseCommunityLicence()
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Explorer_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Try
            Dim Db = CreateFtrsDatabase(FUTUREApplication.Instance, FileName)
            Dim M = API.CreateNewModel("Saved", Db)
            M.SaveRunToFile() : M.Delete()
            Db.PauseUntilBackgroundTransactionsExecuted("")
            Test(Db)
        Finally
            CloseAll()
        End Try
    End Sub

    Private Shared Sub CloseAll()
        UI(Sub()
               For Each F In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal).ToList
                   F.Close()
               Next
               For Each M In FUTUREApplication.Instance.Models.ToList
                   M.ChangesMadeButNotSaved = False
                   Main.CloseModel(M, False)
               Next
               Main.DatabasesDockPage.CloseAllDockedControls()
               Main.ReportsDockPage.CloseAllDockedControls()
           End Sub)
        DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
    End Sub

    ''' <summary>The database opened in the Explorer, as File > Open Database does once a file is chosen (OpenDBExplorer).</summary>
    Private Shared Function Explore(Db As FUTUREDatabase) As EvvezoBrowser
        Return UI(Function()
                      Main.OpenDBExplorer(Db.Address)
                      Return DirectCast(Main.ActiveDockedControl, Explorer).ExplorerEvvezoBrowser
                  End Function)
    End Function

    ''' <summary>
    ''' A right-click on the list items named (none: on the list's empty area) and a click on Item of the context menu
    ''' that opens; with Modal, only started, for the caller to answer the dialog that Item shows.
    ''' </summary>
    Private Shared Sub Choose(B As EvvezoBrowser, Item As ToolStripMenuItem, Modal As Boolean, ParamArray Names As String())
        Dim Act = Sub()
                      For Each I As ListViewItem In B.ListView.Items
                          I.Selected = Names.Contains(I.Text)
                          If I.Selected Then I.Focused = True
                      Next
                      Dim Menu = If(Names.Length = 0, B.ListViewContextMenuStrip, B.RunSpectreContextMenuStrip)
                      Menu.Show(B.ListView, New Drawing.Point(5, 5))
                      TryCast(Item.OwnerItem, ToolStripMenuItem)?.ShowDropDown()
                      Item.PerformClick()
                      Menu.Close()
                  End Sub
        If Modal Then Main.BeginInvoke(Act) Else UI(Act)
    End Sub

    Private Shared Function Names(B As EvvezoBrowser) As List(Of String)
        Return UI(Function() B.ListView.Items.Cast(Of ListViewItem).Select(Function(I) I.Text).ToList)
    End Function

    ''' <summary>Waits until the list shows an item named Name.</summary>
    Private Shared Sub Listed(B As EvvezoBrowser, Name As String)
        WaitFor(Function() B.ListView.Items.Cast(Of ListViewItem).Any(Function(I) I.Text = Name))
    End Sub

    Private Shared Sub DoubleClick(B As EvvezoBrowser, Name As String)
        Main.BeginInvoke(Sub()
                             Dim Item = B.ListView.Items.Cast(Of ListViewItem).First(Function(I) I.Text = Name)
                             Item.Selected = True : Item.Focused = True
                             GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(B.ListView, {EventArgs.Empty})
                         End Sub)
    End Sub

    ''' <summary>Types Name into the name prompt that a New item of the Explorer's menu shows, and clicks OK.</summary>
    Private Shared Sub NameNewItem(Name As String)
        Dim Prompt = Opens(Of frmExplorerNewItemName)(Nothing)
        UI(Sub()
               Prompt.NewItemNameTextBox.Text = Name
               Prompt.OK_Button.PerformClick()
           End Sub)
    End Sub

    Private Shared Function OpenModel(Name As String) As Model
        Return WaitFor(Function() FUTUREApplication.Instance.Models.FirstOrDefault(Function(M) M.Name = Name))
    End Function

    ''' <summary>Job 1: File > New Model opens a new model, held in the scratch database, on the Models tab; Close Model closes it.</summary>
    <Fact>
    Public Sub NewModelOpensOnTheModelsTab()
        Dim M = UI(Function()
                       Main.NewModelToolStripButton.PerformClick()
                       Return Main.GetActiveModel(False)
                   End Function)
        Assert.Same(FUTUREApplication.Instance.DBForNewRuns, M.Database)
        Assert.True(Main.ModelAndGUIMap.ContainsKey(M))
        UI(Sub() Main.CloseToolStripButton.PerformClick())
        Assert.True(M.IsDeleted)
    End Sub

    ''' <summary>
    ''' Jobs 11 and 4: Exit asks about a model with unsaved changes; Cancel there keeps the program running, so the model,
    ''' closed, opens again from the recent-models list.
    ''' </summary>
    <Fact>
    Public Sub ExitIsCancelledFromTheSavePrompt()
        WithDatabase(
            Sub(Db)
                Dim M = UI(Function() Main.CreateNewModel("Exit", Db))
                UI(Sub() Main.QuickSaveToolStripButton.PerformClick())
                Dim LongName = M(False).LongName
                M.ChangesMadeButNotSaved = True
                Main.BeginInvoke(Sub() Main.ExitToolStripButton.PerformClick())
                Answer("Exiting Evvezo FUTURES", "Cancel")
                WaitFor(Function() Main.Visible AndAlso Not Main.IsClosing)
                Assert.Contains(M, FUTUREApplication.Instance.Models)
                M.ChangesMadeButNotSaved = False
                UI(Sub() Main.CloseModel(M, False))
                UI(Sub() Main.OpenModelToolStripDropDownButton.DropDownItems.Cast(Of ToolStripItem).First(Function(I) I.Text.EndsWith(LongName & "  [in " & Db.Address & "]")).PerformClick())
                Assert.NotSame(M, OpenModel("Exit"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Jobs 101, 102: the program started with a database on its command line, or with "most recent database" as its
    ''' start-up preference (settings as the Options form and the last session left them), offers that database's models.
    ''' </summary>
    <Fact>
    Public Sub StartsWithTheDatabaseNamedOrUsedLast()
        Dim Cfg = Path.Combine(Path.GetTempPath, "FUTURES_Start_" & Guid.NewGuid.ToString("N"))
        Dim Db = Path.Combine(Cfg, "Start.ftrs")
        Directory.CreateDirectory(Cfg)
        Dim Start = Sub(Args As String)
                        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FUTURES.exe") & """ " & Args) With {.UseShellExecute = False}
                        Info.EnvironmentVariables("XDG_CONFIG_HOME") = Cfg
                        Using P = Process.Start(Info)
                            Dim Waited = Stopwatch.StartNew
                            Dim Shown = False
                            Do Until Shown OrElse Waited.Elapsed.TotalSeconds > 120
                                Threading.Thread.Sleep(1000)
                                Using X = Process.Start(New ProcessStartInfo("xdotool", "search --name ""Select Model in " & Db & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                                    Shown = X.StandardOutput.ReadToEnd.Trim <> ""
                                End Using
                            Loop
                            P.Kill()
                            Assert.True(Shown)
                        End Using
                    End Sub
        Try
            CreateFtrsDatabase(API.GetFUTURESApp(""), Db)
            DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
            Start("""" & Db & """")
            Dim Settings As New FuturesUserSettings With {.MainFormStartUpPreference = "MostRecentDatabase", .MostRecentDatabase = Db}
            Using W As New StreamWriter(Path.Combine(Directory.GetDirectories(Cfg, "*", SearchOption.AllDirectories).OrderBy(Function(D) D.Length).Last, "FuturesUserSettings.xml"), False, Text.Encoding.Unicode)
                Call New Xml.Serialization.XmlSerializer(GetType(FuturesUserSettings)).Serialize(W, Settings)
            End Using
            Start("")
        Finally
            Directory.Delete(Cfg, True)
        End Try
    End Sub

    ''' <summary>Jobs 2 and 6: File > New .ftrs File asks for a file name, creates the database and shows it in the Explorer.</summary>
    <Fact>
    Public Sub NewFtrsFileOpensInTheExplorer()
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_New_" & Guid.NewGuid.ToString("N"))
        Try
            Main.BeginInvoke(Sub() Main.NewFTRSToolStripButton.PerformClick())
            Answer("Create empty .ftrs (SQLite) database", "Save", FileName)
            Dim B = WaitFor(Function() Main.GetActiveDBExplorer).ExplorerEvvezoBrowser
            Assert.Equal(FileName & ".ftrs", B.Database.Address)
            Assert.Equal(B.Database.HeadFolder.ID, UI(Function() B.TreeView.Nodes(0).Name))
        Finally
            CloseAll()
            File.Delete(FileName & ".ftrs")
        End Try
    End Sub

    ''' <summary>Job 7: Save of a new model asks for a database; one named with its extension in capitals (.FTRS) is created under that name.</summary>
    <Fact>
    Public Sub SavesANewModelIntoADatabaseNamedInCapitals()
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Caps_" & Guid.NewGuid.ToString("N") & ".FTRS")
        Try
            Dim M = UI(Function()
                           Main.NewModelToolStripButton.PerformClick()
                           Return Main.GetActiveModel(False)
                       End Function)
            Main.BeginInvoke(Sub() Main.QuickSaveToolStripButton.PerformClick())
            Answer("Select Database (each can hold multiple Models)", "Save", FileName)
            WaitFor(Function() M.Database IsNot FUTUREApplication.Instance.DBForNewRuns)
            Assert.Equal(FileName, M.Database.Address)
            Assert.True(File.Exists(FileName))
        Finally
            CloseAll()
            File.Delete(FileName)
            File.Delete(FileName & ".ftrs")
        End Try
    End Sub

    ''' <summary>
    ''' Job 3: a .ftrl login to a server that can't be reached (no Oracle or SQL Server runs here) is refused with the
    ''' program's message and no file is written; Cancel ends it.
    ''' </summary>
    <Theory, InlineData("Oracle"), InlineData("Microsoft SQL Server")>
    Public Sub FtrlLoginToAnUnreachableServerIsRefused(DatabaseType As String)
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Login_" & Guid.NewGuid.ToString("N") & ".ftrl")
        Main.BeginInvoke(Sub() Main.NewFTRLToolStripButton.PerformClick())
        Answer("Create empty .ftrl database login", "Save", FileName)
        Dim Login = Opens(Of DbLoginSpecificationForm)(Nothing)
        Main.BeginInvoke(Sub()
                             Login.DatabaseTypeComboBox.Text = DatabaseType
                             Login.ServerNameTextBox.Text = "nohost"
                             Login.UserNameTextBox.Text = "futures" : Login.DbPasswordTextBox.Text = "pw"
                             Login.ftrlPasswordTextBox.Text = "secret" : Login.reenterFtrlPassTextBox.Text = "secret"
                             Login.cmdOK.PerformClick()
                         End Sub)
        Answer("Evvezo FUTURES", "OK")
        Assert.True(UI(Function() Login.Visible))
        UI(Sub() Login.cmdCancel.PerformClick())
        Assert.False(File.Exists(FileName))
        Assert.Null(UI(Function() Main.GetActiveDBExplorer))
    End Sub

    ''' <summary>
    ''' Jobs 4, 7 and 8: "Open Model > From current database" lists the database's models (OpenRunExplorer) and opens the
    ''' one chosen; Save writes its edit; "Save As > In current database" saves it under the name given.
    ''' </summary>
    <Fact>
    Public Sub OpensSavesAndSavesAsAModel()
        WithDatabase(
            Sub(Db)
                UI(Sub() Main.CreateNewModel("Other", Db).SaveRunToFile())
                Main.BeginInvoke(Sub() Main.OpenModelToolStripDropDownButton.ShowDropDown())
                Dim Picker = Opens(Of OpenRunExplorer)(Sub() Main.OpenFromCurrentDatabaseToolStripMenuItem.PerformClick())
                UI(Sub()
                       Picker.OpenRunEvvezoBrowser.ListView.Items.Cast(Of ListViewItem).First(Function(I) I.Text = "Saved").Selected = True
                       Picker.OK_Button.PerformClick()
                   End Sub)
                Dim M = OpenModel("Saved")
                Assert.Same(M, UI(Function() Main.GetActiveModel(False)))
                M.AddNewEntity(GetType(Reservoir))
                M.ChangesMadeButNotSaved = True
                UI(Sub() Main.QuickSaveToolStripButton.PerformClick())
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Assert.False(M.ChangesMadeButNotSaved)
                Assert.Equal(M.Reservoirs.Count, CInt(Db.OpenDataTable("SELECT COUNT(*) FROM GUIReservoirs WHERE Run = '" & M(False).ID & "'").Rows(0)(0)))
                Main.BeginInvoke(Sub() Main.SaveAsToolStripDropDownButton.ShowDropDown())
                Dim SaveAs = Opens(Of frmSaveAsExplorer)(Sub() Main.SaveAsToCurrentDatabaseToolStripMenuItem.PerformClick())
                UI(Sub()
                       SaveAs.NameTextBox.Text = "Saved copy"
                       SaveAs.OK_Button.PerformClick()
                   End Sub)
                WaitFor(Function() M.Name = "Saved copy")
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Db.RequireFoldersAndRunsRefresh()
                Assert.NotNull(Db.HeadFolder.DatabaseRunFromName("Saved copy"))
                Assert.NotNull(Db.HeadFolder.DatabaseRunFromName("Saved"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 5: "Open Previous Version of Model" lists the active model's back-up copies; the one chosen is restored under
    ''' the name given in the restore dialog and opened.
    ''' </summary>
    <Fact>
    Public Sub OpensAPreviousVersion()
        WithDatabase(
            Sub(Db)
                DoubleClick(Explore(Db), "Saved")
                Dim M = OpenModel("Saved")
                For i = 1 To 2
                    M.ChangesMadeButNotSaved = True
                    UI(Sub() Main.QuickSaveToolStripButton.PerformClick())
                    Db.PauseUntilBackgroundTransactionsExecuted("")
                Next
                Dim Versions = Opens(Of OpenPreviousVersionForm)(Sub() Main.OpenPreviousVersionOfModelToolStripButton.PerformClick())
                Main.BeginInvoke(Sub()
                                     Assert.True(Versions.dgvBackupList.RowCount > 0)
                                     Versions.dgvBackupList.Rows(0).Selected = True
                                     Versions.OK_Button.PerformClick()
                                 End Sub)
                Dim Restore = Opens(Of frmSaveAsExplorer)(Nothing, "Specify Location to Restore File")
                UI(Sub()
                       Restore.NameTextBox.Text = "Saved_Restored"
                       Restore.OK_Button.PerformClick()
                   End Sub)
                Assert.NotNull(OpenModel("Saved_Restored"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Jobs 88-90: the Explorer lists the database's root; "New > Folder" adds a folder under the name typed, a double-click opens it and Back
    ''' returns; "New > Model" saves a named model there; the View menu switches the list's view.
    ''' </summary>
    <Fact>
    Public Sub BrowsesAndCreatesFoldersAndModels()
        WithDatabase(
            Sub(Db)
                Dim B = Explore(Db)
                Dim Exp = UI(Function() Main.GetActiveDBExplorer)
                Assert.Equal({"Saved", "Saved_Base"}, Names(B))
                Choose(B, B.FolderLVToolStripMenuItem, False)
                Dim Folder = "Wells"
                UI(Sub() ' the name typed over "New Folder" in the label edit that New > Folder starts (the focused box), and Enter
                       Dim Box As Control = B
                       Do While TypeOf Box Is ContainerControl : Box = DirectCast(Box, ContainerControl).ActiveControl : Loop
                       Box.Text = Folder
                       GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {New KeyEventArgs(Keys.Enter)})
                   End Sub)
                Listed(B, Folder)
                Assert.Equal({"Saved", "Saved_Base", Folder}, Names(B).OrderBy(Function(N) N))
                Db.RequireFoldersAndRunsRefresh()
                Assert.NotNull(Db.HeadFolder.SubFolderFromName(Folder))
                DoubleClick(B, Folder)
                Assert.Equal(Folder, UI(Function() B.TreeView.SelectedNode.Text))
                UI(Sub() Exp.BackToolStripButton.PerformClick())
                Assert.Equal(Db.HeadFolder.ID, UI(Function() B.TreeView.SelectedNode.Name))
                DoubleClick(B, Folder)
                Choose(B, B.RunLVToolStripMenuItem, True)
                NameNewItem("In folder")
                Listed(B, "In folder")
                Assert.Equal(Folder, OpenModel("In folder")(False).ParentFolder.Name)
                UI(Sub() Exp.SmallIconsToolStripMenuItem.PerformClick())
                Assert.Equal(View.SmallIcon, UI(Function() B.ListView.View))
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 89: a double-click on a model opens it (with its lock), on a spectre shows it in a SpectreViewer on the Reports
    ''' tab.
    ''' </summary>
    <Fact>
    Public Sub OpensStoredItemsByDoubleClick()
        WithDatabase(
            Sub(Db)
                Dim Spectre As New DatabaseRun(Db, "Imported history")
                Spectre.SetRunTypetoSpectre()
                Spectre.WriteSpectrePropertiesToDB("imported", "test")
                Dim B = Explore(Db)
                UI(Sub() B.ReloadData())
                DoubleClick(B, "Saved")
                Assert.True(OpenModel("Saved")(False).Locked)
                Explore(Db)
                DoubleClick(B, "Imported history")
                Assert.Equal("Imported history", WaitFor(Function() TryCast(Main.ReportsDockPage.GetDockedControls.SingleOrDefault, SpectreViewer)).SpectreToView.Name)
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 89: a double-click on a pipeline table shows it in a DBPipelineViewer; with a cell edited, a change of units
    ''' cancelled at the unsaved-changes prompt leaves the units shown with the table's.
    ''' </summary>
    <Fact>
    Public Sub PipelineViewerKeepsItsUnitsWhenTheirChangeIsCancelled()
        WithDatabase(
            Sub(Db)
                Dim Pipe As New DatabasePipeline(Db, "Tubing") With {.LoadedFromAddress = "tubing.vfp", .FLO_values = {100, 200}, .THP_values = {10, 20},
                    .WFR_values = {0}, .GFR_values = {100}, .ALQ_values = {0}, .BHP_values = {150, 160, 170, 180}}
                Pipe.ReadVFPVariableTypes("1 2000.0 'OIL' 'WCT' 'GOR' 'THP' '' 'FIELD' 'BHP' /", DatabasePipeline.VFPTableTypes.Prod)
                Pipe.WritePropertiesToDatabase()
                Dim B = Explore(Db)
                UI(Sub() B.ReloadData())
                DoubleClick(B, "Tubing")
                Dim V = WaitFor(Function() Main.ReportsDockPage.GetDockedControls.OfType(Of DBPipelineViewer).SingleOrDefault)
                Dim Units = UI(Function() CStr(V.UnitsDropDownComboBox.SelectedItem))
                UI(Sub() V.DBItemDataGridView.Rows(0).Cells(4).Value = "155")
                Main.BeginInvoke(Sub() V.UnitsDropDownComboBox.SelectedItem = If(Units = "Field", "Metric", "Field"))
                Answer("Changes Not Saved", "Cancel")
                Assert.Equal({Units, "155"}, UI(Function() {CStr(V.UnitsDropDownComboBox.SelectedItem), CStr(V.DBItemDataGridView.Rows(0).Cells(4).Value)}))
            End Sub)
    End Sub

    ''' <summary>
    ''' Jobs 91, 92, 96: Copy and Paste of a model into a folder puts a copy there, "Copy as path" puts its long name on
    ''' the clipboard, and Delete (confirmed) removes it.
    ''' </summary>
    <Fact>
    Public Sub CopiesMovesAndDeletesItems()
        WithDatabase(
            Sub(Db)
                Dim Folder As New DatabaseFolder(Db.HeadFolder, "Wells")
                Dim B = Explore(Db)
                UI(Sub() B.ReloadData())
                Choose(B, B.CopyRunSpectreToolStripMenuItem, False, "Saved")
                Choose(B, B.PasteRunSpectreToolStripMenuItem, False, "Wells")
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Folder.RequireRefreshOfContents()
                Assert.NotNull(Folder.DatabaseRunFromName("Saved"))
                Choose(B, B.CopyAsPathToolStripMenuItem, False, "Saved")
                Assert.Equal(Db.HeadFolder.DatabaseRunFromName("Saved").LongName, UI(Function() Clipboard.GetText))
                Choose(B, B.DeleteRunSpectreToolStripMenuItem, True, "Saved")
                Answer("Confirm Delete From FUTURES Database", "Yes")
                WaitFor(Function() Not B.ListView.Items.Cast(Of ListViewItem).Any(Function(I) I.Text = "Saved"))
                Db.HeadFolder.RequireRefreshOfContents()
                Assert.Null(Db.HeadFolder.DatabaseRunFromName("Saved"))
            End Sub)
    End Sub

    ''' <summary>Jobs 91, 92: a folder copied and pasted into itself is refused, and nothing is added to it.</summary>
    <Fact>
    Public Sub RefusesToPasteAFolderIntoItself()
        WithDatabase(
            Sub(Db)
                Dim Folder As New DatabaseFolder(Db.HeadFolder, "Wells")
                Dim B = Explore(Db)
                UI(Sub() B.ReloadData())
                Choose(B, B.CopyRunSpectreToolStripMenuItem, False, "Wells")
                Choose(B, B.PasteRunSpectreToolStripMenuItem, True, "Wells")
                Answer("Invalid input", "OK")
                Assert.Equal(0, CInt(Db.OpenDataTable("SELECT COUNT(*) FROM FutureFolders WHERE FolderParent = " & Folder.ID).Rows(0)(0)))
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 50 from the Explorer: with a model open from one database, "New > Spectre > From RSM File" in another and a
    ''' name typed; the file chosen and imported, the spectre is stored under that name in the database right-clicked.
    ''' </summary>
    <Fact>
    Public Sub ImportsAnRsmFileUnderTheNameTypedIntoTheDatabaseRightClicked()
        WithDatabase(
            Sub(Db)
                DoubleClick(Explore(Db), "Saved")
                OpenModel("Saved")
                Dim Other = CreateFtrsDatabase(FUTUREApplication.Instance, Path.ChangeExtension(Db.Address, ".other.ftrs"))
                Dim Rsm = Path.ChangeExtension(Db.Address, ".RSM")
                File.WriteAllText(Rsm, String.Join(vbCrLf, "", "TIME" & vbTab & "DATE" & vbTab & "WOPT", "DAYS" & vbTab & vbTab & "STB", vbTab & vbTab, vbTab & vbTab & "W1",
                                                   "0" & vbTab & "2020-01-01" & vbTab & "0", "31" & vbTab & "2020-02-01" & vbTab & "100") & vbCrLf)
                Dim B = Explore(Other)
                Choose(B, B.FromRSMFileToolStripMenuItem1, True)
                NameNewItem("Typed")
                Dim F = Opens(Of LoadRSMData)(Nothing)
                UI(Sub()
                       F.RSMTextBox.Select() ' a click into the file's box, which leaves the database's
                       F.RSMTextBox.Text = Rsm
                       F.SelectNextControl(F.RSMTextBox, True, True, True, True) ' Tab
                       F.SelectAllButton.PerformClick()
                   End Sub)
                Main.BeginInvoke(Sub() F.ImportButton.PerformClick())
                ' "Data successfully imported. Would you like to load more data?", titled as the form.
                Dim Prompt = WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x IsNot F AndAlso x.Text = F.Text))
                UI(Sub() Prompt.Controls.OfType(Of Button).First(Function(x) x.Text.Replace("&", "") = "No").PerformClick())
                Other.PauseUntilBackgroundTransactionsExecuted("")
                Other.RequireFoldersAndRunsRefresh()
                Assert.NotNull(Other.HeadFolder.DatabaseRunFromName("Typed"))
            End Sub)
    End Sub

    ''' <summary>Job 93: Properties shows the item's name, type and path; a new name typed there renames it in the list.</summary>
    <Fact>
    Public Sub PropertiesWindowShowsAndRenamesAnItem()
        WithDatabase(
            Sub(Db)
                Dim B = Explore(Db)
                Choose(B, B.PropertiesToolStripMenuItem, True, "Saved")
                Dim P = Opens(Of DBItemPropertiesWindow)(Nothing)
                UI(Sub()
                       Assert.Equal("Model", P.TypeOfFileTextBox.Text)
                       Assert.Equal(Db.HeadFolder.DatabaseRunFromName("Saved").LongName, P.FullPathTextBox.Text)
                       P.NameTextBox.Text = "Renamed"
                       P.CloseButton.PerformClick()
                   End Sub)
                Listed(B, "Renamed")
                Db.RequireFoldersAndRunsRefresh()
                Assert.NotNull(Db.HeadFolder.DatabaseRunFromName("Renamed"))
            End Sub)
    End Sub

    ''' <summary>Jobs 94, 95: "Merge Spectre TimeSteps" saves a merged copy of a spectre; "Save to File" writes a stored spreadsheet's bytes to the file chosen.</summary>
    <Fact>
    Public Sub MergesASpectreAndSavesASpreadsheetToFile()
        WithDatabase(
            Sub(Db)
                Dim Spectre As New DatabaseRun(Db, "Imported history")
                Spectre.SetRunTypetoSpectre()
                Spectre.WriteSpectrePropertiesToDB("imported", "test")
                Dim Sheet As New DatabaseSpreadsheet(Db, Db.HeadFolder.LongName & "\Book")
                Sheet.SetExcelBytes({1, 2, 3}) : Sheet.FileExtension = ".xlsx"
                Sheet.WritePropertiesToDatabase()
                Dim B = Explore(Db)
                UI(Sub() B.ReloadData())
                Choose(B, B.MergeSpectreTimeStepsMenuItem, False, "Imported history")
                WaitFor(Function() B.ListView.Items.Cast(Of ListViewItem).Any(Function(I) I.Text.StartsWith("Imported history_TimeStepsMerged_")))
                Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Book_" & Guid.NewGuid.ToString("N") & ".xlsx")
                Try
                    Choose(B, B.SaveToFileToolStripMenuItem, True, "Book")
                    Answer("Save 'Book' As", "Save", FileName)
                    WaitFor(Function() File.Exists(FileName))
                    Assert.Equal({1, 2, 3}, File.ReadAllBytes(FileName).Select(Function(x) CInt(x)))
                Finally
                    File.Delete(FileName)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Job 19: File > Change Spectre GUID on a spectre imported from Excel (Import > Production Data > Excel, in the
    ''' default compressed format): the spectre opens under its new GUID with both wells' profiles, and still does after
    ''' Run Monthly Maintenance.
    ''' </summary>
    <Fact>
    Public Sub ChangesASpectresGuidKeepingItsProfiles()
        WithDatabase(
            Sub(Db)
                Dim Sheet = ImportTests.Xlsx({"W1", #2020-01-01#, 100.0, 50.0, 10.0, 0.0, 0.0, 0.0, 31.0}, {"W1", #2020-02-01#, 90.0, 45.0, 12.0, 0.0, 0.0, 0.0, 29.0},
                                             {"W1", #2020-03-01#, 80.0, 40.0, 14.0, 0.0, 0.0, 0.0, 31.0}, {"W2", #2020-01-01#, 200.0, 60.0, 20.0, 0.0, 0.0, 0.0, 31.0},
                                             {"W2", #2020-02-01#, 190.0, 55.0, 22.0, 0.0, 0.0, 0.0, 29.0}, {"W2", #2020-03-01#, 180.0, 50.0, 24.0, 0.0, 0.0, 0.0, 31.0})
                Dim B = Explore(Db)
                Try
                    Dim Import = Opens(Of LoadProductionTableFromExcel)(Sub() Main.ProdDataFromExcelToolStripButton.PerformClick())
                    Main.BeginInvoke(Sub()
                                         Import.DatabaseTextBox.Text = Db.Address
                                         Import.RunNameTextBox.Text = "History"
                                         Import.ExcelFileTextBox.Text = Sheet
                                         Import.ExcelRangeTextBox.Text = "A1:I6"
                                         Import.optionTimePeriod.Checked = True
                                         Import.ImportButton.PerformClick()
                                     End Sub)
                    Answer("Negative production rates encountered", "No") ' asked at each import
                    ' "Data successfully imported. Would you like to load more data?", titled as the import form: No closes both.
                    Dim Done = WaitFor(Function() Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(F) F.Visible AndAlso F IsNot Main AndAlso F IsNot Import AndAlso F.Text = Import.Text))
                    UI(Sub() Done.Controls.OfType(Of Button).First(Function(x) x.Text.Replace("&", "") = "No").PerformClick())
                    WaitFor(Function() Import.IsDisposed)
                    Db.PauseUntilBackgroundTransactionsExecuted("")
                Finally
                    File.Delete(Sheet)
                End Try
                Dim NewID = Guid.NewGuid.ToString
                Dim Change = Opens(Of ChangeDbItemGUID)(Sub() Main.ChangeSpectreGUIDToolStripButton.PerformClick())
                UI(Sub()
                       Change.newGuidBox.Text = NewID
                       Change.spectreNameBox.Text = "History"
                       Change.DBLocationBox.Text = Db.Address
                       Change.OKButton.PerformClick()
                   End Sub)
                Dim Wells = Function()
                                UI(Sub() Main.ReportsDockPage.CloseAllDockedControls())
                                DoubleClick(B, "History")
                                Dim Viewer = WaitFor(Function() Main.ReportsDockPage.GetDockedControls.OfType(Of SpectreViewer).SingleOrDefault)
                                Assert.Equal(NewID, Viewer.SpectreID)
                                Return UI(Function() Viewer.EntitiesListBox.Items.Cast(Of Object).Select(Function(x) CStr(x)).ToArray)
                            End Function
                Assert.Equal({"W1", "W2"}, Wells())
                Db.Execute("INSERT INTO GUIReservoirs (Run, Reservoir) VALUES ('no such run', 'Lost')") ' gone once maintenance has run
                Main.BeginInvoke(Sub() Main.RunMaintenanceNowToolStripButton.PerformClick())
                Answer("Select Database Requiring Maintenance", "Open", Db.Address)
                WaitFor(Function() CInt(Db.OpenDataTable("SELECT COUNT(*) FROM GUIReservoirs WHERE Run = 'no such run'").Rows(0)(0)) = 0)
                Db.PauseUntilBackgroundTransactionsExecuted("")
                Assert.Equal({"W1", "W2"}, Wells())
            End Sub)
    End Sub

    ''' <summary>Job 13: Users and Admins lists the active database's users; a user added in the grid is stored on OK.</summary>
    <Fact>
    Public Sub AddsADatabaseUser()
        WithDatabase(
            Sub(Db)
                Explore(Db)
                Dim F = Opens(Of frmUsersAndAdmins)(Sub() Main.UsersAndAdminsToolStripButton.PerformClick())
                UI(Sub()
                       Assert.Equal(Db.Address, F.dbBox.Text)
                       Dim Row = F.dgvUsers.Rows.Add()
                       F.dgvUsers("clmUserName", Row).Value = "colleague"
                       F.dgvUsers("clmApprover", Row).Value = True
                       F.okButton.PerformClick()
                   End Sub)
                Dim Users = Db.OpenDataTable("SELECT FutureUser, Approver FROM UserWindowsIDs").Rows.Cast(Of DataRow).ToList
                Assert.Contains(Users, Function(R) CStr(R(0)) = FUTUREApplication.Instance.UserName)
                Assert.True(CBool(Users.Single(Function(R) CStr(R(0)) = "colleague")(1)))
            End Sub)
    End Sub

    ''' <summary>Job 15: "Edit permissions" on a model in the Explorer makes it private (write, then read).</summary>
    <Fact>
    Public Sub SetsAModelsPermissions()
        WithDatabase(
            Sub(Db)
                Dim B = Explore(Db)
                Choose(B, B.RunPrivilegeToolStripMenuItem, True, "Saved")
                Dim F = Opens(Of frmPermissionsForDbRunOrFolder)(Nothing)
                UI(Sub()
                       Assert.Equal(Db.HeadFolder.DatabaseRunFromName("Saved").LongName, F.runNameBox.Text)
                       F.writePrivateOption.Checked = True
                       F.readPrivateOption.Checked = True
                       F.okButton.PerformClick()
                   End Sub)
                Db.PauseUntilBackgroundTransactionsExecuted("")
                DisposeOfDatabasesOnceWritten(FUTUREApplication.Instance)
                Dim Reopened = FUTUREApplication.Instance.FutureDatabaseFromAddress(Db.Address)
                Dim Run = Reopened.HeadFolder.DatabaseRunFromName("Saved")
                Assert.Equal({DatabaseItem.RunPermissionRules.ftPrivate, DatabaseItem.RunPermissionRules.ftPrivate}, {Run.WritePermissionRule, Run.ReadPermissionRule})
            End Sub)
    End Sub

    ''' <summary>Job 17: Refresh All closes the connections in use; the database is read afresh when next asked for.</summary>
    <Fact>
    Public Sub RefreshAllClosesTheDatabasesInUse()
        WithDatabase(
            Sub(Db)
                UI(Sub() Main.RefreshAllDBConnectionsToolStripButton.PerformClick())
                Assert.DoesNotContain(Db, FUTUREApplication.Instance.FutureDatabasesInUse)
                Dim Reopened = FUTUREApplication.Instance.FutureDatabaseFromAddress(Db.Address)
                Assert.NotSame(Db, Reopened)
                Assert.NotNull(Reopened.HeadFolder.DatabaseRunFromName("Saved"))
            End Sub)
    End Sub

End Class
