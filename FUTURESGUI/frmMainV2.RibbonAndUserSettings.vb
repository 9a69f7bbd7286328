' Code in this part of the main ribbon form sets the ribbon button images, handles the backstage
' Exit tab and maps stored startup settings to enum values. It also persists the Quick Access
' Toolbar and opens modal dialogs for permissions, export and model comparison. The settings
' properties read and write MyFutureUserSettings as plain strings. The toolbar methods share
' RibbonControlAdv1 and an XML file in the user's application data folder: loading may read a
' current-or-previous file, while saving and deleting always target the current path. Every event
' handler catches its own exceptions and passes them to ErrorsFromGUI instead of letting them
' reach the caller.
Imports FUTURES.Core
Imports MindFusion.Diagramming
Imports FUTURES.Core.UIUtils
Imports System.ComponentModel
Imports FUTURES.Core.Utilities
Imports FUTURES.Core.IDataManagerModel
Imports FUTURES.Core.FUTUREEnums
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Runtime.Serialization

Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

#Region "Ribbon Images"

    ''' <summary>
    ''' Pairs each ribbon item with an image key passed to SetToolStripItemImage. Some keys are
    ''' shared by more than one item: "copy" and "paste" go to both the split button and its menu
    ''' item, "permissions" to two buttons, "savewithcalculation" to the File-tab and Home-tab
    ''' buttons, and "image" to the background-image and import-image buttons. A new ribbon item
    ''' gets no image from here until a call is added.
    ''' </summary>
    Private Sub ApplyRibbonImages()
        SetToolStripItemImage(NewModelToolStripButton, "newmodel")
        SetToolStripItemImage(NewFTRLToolStripButton, "newftrl")
        SetToolStripItemImage(NewFTRSToolStripButton, "newftrs")
        SetToolStripItemImage(OpenModelToolStripDropDownButton, "openmodel")
        SetToolStripItemImage(OpenDatabaseToolStripDropDownButton, "opendatabase")
        SetToolStripItemImage(OpenPreviousVersionOfModelToolStripButton, "openprevious")
        SetToolStripItemImage(SaveWithCalcOnFileTabToolStripButton, "savewithcalculation")
        SetToolStripItemImage(QuickSaveToolStripButton, "quicksave")
        SetToolStripItemImage(SaveAsToolStripDropDownButton, "saveas")
        SetToolStripItemImage(CloseToolStripButton, "close")
        SetToolStripItemImage(SearchForModelToolStripButton, "search")
        SetToolStripItemImage(RefreshAllDBConnectionsToolStripButton, "refreshdatabases")
        SetToolStripItemImage(ModelApprovalsToolStripButton, "modelapproval")
        SetToolStripItemImage(UsersAndAdminsToolStripButton, "databaserole")
        SetToolStripItemImage(RemoveUserLockToolStripButton, "removelock")
        SetToolStripItemImage(ChangeModelPermissionsToolStripButton, "permissions")
        SetToolStripItemImage(ChangeDBItemNameToolStripButton, "rename")
        SetToolStripItemImage(ChangeSpectreGUIDToolStripButton, "renameguid")
        SetToolStripItemImage(RunMaintenanceNowToolStripButton, "maintenance")
        SetToolStripItemImage(ExitToolStripButton, "exit")

        ' The remaining calls cover the editing, model, diagram, report, import, tools and help
        ' items, in the same item-then-key form.
        SetToolStripItemImage(UndoToolStripButton, "undo")
        SetToolStripItemImage(RedoToolStripButton, "redo")
        SetToolStripItemImage(UndoListToolStripButton, "undolist")
        SetToolStripItemImage(CutToolStripButton, "cut")
        SetToolStripItemImage(CopyToolStripSplitButton, "copy")
        SetToolStripItemImage(CopyToolStripMenuItem, "copy")
        SetToolStripItemImage(PasteToolStripSplitButton, "paste")
        SetToolStripItemImage(PasteToolStripMenuItem, "paste")
        SetToolStripItemImage(FormatPainterToolStripButton, "formatpainter")
        SetToolStripItemImage(ModelSettingsToolStripButton, "settings")
        SetToolStripItemImage(PermissionsToolStripButton, "permissions")
        SetToolStripItemImage(ResetApprovalsToolStripButton, "reset")
        SetToolStripItemImage(DeleteEmptyEntitiesToolStripButton, "deleteempty")
        SetToolStripItemImage(SaveWithCalcOnHomeTabToolStripButton, "savewithcalculation")
        SetToolStripItemImage(DialogEditToolStripDropDownButton, "dialogedit")
        SetToolStripItemImage(TableEditToolStripDropDownButton, "tableedit")
        SetToolStripItemImage(AddNewToolStripDropDownButton, "add")
        SetToolStripItemImage(ForecastsToolStripButton, "forecasts")
        SetToolStripItemImage(StochasticToolStripButton, "stochastic")
        SetToolStripItemImage(DifferenceForecastToolStripButton, "difference")
        SetToolStripItemImage(SpreadsheetExportsToolStripButton, "spreadsheetexports")
        SetToolStripItemImage(ScenariosToolStripButton, "scenarios")
        SetToolStripItemImage(ReadScenarioSettingsToolStripButton, "copyscenarios")
        SetToolStripItemImage(ProjectsToolStripButton, "projects")
        SetToolStripItemImage(AssignToProjectToolStripButton, "assigntoproject")
        SetToolStripItemImage(BackgroundColorToolStripButton, "backgroundcolor")
        SetToolStripItemImage(BackgroundImageToolStripDropDownButton, "image")
        SetToolStripItemImage(DiagramItemFillColorToolStripButton, "fill")
        SetToolStripItemImage(DiagramItemShapeToolStripButton, "shape")
        SetToolStripItemImage(RotateLeftToolStripButton, "rotateleft")
        SetToolStripItemImage(RotateRightToolStripButton, "rotateright")
        SetToolStripItemImage(RemoveOverlapToolStripButton, "removeoverlap")
        SetToolStripItemImage(ReadNetworkLayoutToolStripButton, "networklayout")
        SetToolStripItemImage(ExportMapToolStripButton, "imageexport")
        SetToolStripItemImage(ExportViewToolStripButton, "imageexportcropped")
        SetToolStripItemImage(OilReservesReportToolStripDropDownButton, "oilreport")
        SetToolStripItemImage(GasReservesReportToolStripDropDownButton, "gasreport")
        SetToolStripItemImage(ImpactOfActivityReportToolStripButton, "impactreport")
        SetToolStripItemImage(PaymentsReportToolStripButton, "paymentreport")
        SetToolStripItemImage(ViewProfilesChartToolStripButton, "chart")
        SetToolStripItemImage(ViewFPRChartToolStripButton, "fprchart")
        SetToolStripItemImage(ExportChartAsPictureToolStripButton, "exportpicture")
        SetToolStripItemImage(ExportProfilesToExcelToolStripButton, "exporttoexcel")
        SetToolStripItemImage(ExportPaymentProfilesToolStripButton, "paymentstoexcel")
        SetToolStripItemImage(ExportToReservesToolStripDropDownButton, "export")
        SetToolStripItemImage(WelltestFromExcelToolStripButton, "welltestfromexcel")
        SetToolStripItemImage(WellTestFromDatabaseToolStripButton, "welltestfromdb")
        SetToolStripItemImage(ProdDataFromExcelToolStripButton, "proddatafromexcel")
        SetToolStripItemImage(ProdDataFromDatabaseToolStripButton, "proddatafromdb")
        SetToolStripItemImage(ProdDataFromRSMToolStripButton, "proddatafromsimulation")
        SetToolStripItemImage(ImportPropertiesFromExcelToolStripButton, "importfromexcel")
        SetToolStripItemImage(CreateFromExcelToolStripDropDownButton, "createfromexcel")
        SetToolStripItemImage(ImportVFPTableToolStripButton, "vfptable")
        SetToolStripItemImage(ImportImageToolStripButton, "image")
        SetToolStripItemImage(ImportSpreadsheetToolStripButton, "spreadsheet")
        SetToolStripItemImage(AggregateProfilesToolStripButton, "aggregate")
        SetToolStripItemImage(UncompressProfileToolStripButton, "uncompress")
        SetToolStripItemImage(CompareModelsToolStripButton, "comparefiles")
        SetToolStripItemImage(CompareNamesToHistoricalToolStripButton, "comparenamehistorical")
        SetToolStripItemImage(CompareNamesInOpenModelsToolStripButton, "comparename")
        SetToolStripItemImage(OptionsToolStripButton, "options")
        SetToolStripItemImage(ViewSessionLogToolStripSplitButton, "log")
        SetToolStripItemImage(AnonymizeModelToolStripButton, "anonymize")
        SetToolStripItemImage(UpdateLicenseKeyToolStripButton, "key")
        SetToolStripItemImage(EvvezoHomePageToolStripButton, "evvezo")
        SetToolStripItemImage(CustomerSupportToolStripButton, "userfeedback")
        SetToolStripItemImage(ChatBotToolStripButton, "chatbot")
        SetToolStripItemImage(VideoTutorialsToolStripButton, "videohelp")
        SetToolStripItemImage(TechnicalReferenceToolStripButton, "technicalreference")
        SetToolStripItemImage(HelpContentsToolStripButton, "helpcontents")
        SetToolStripItemImage(HelpSearchToolStripButton, "helpsearch")
        SetToolStripItemImage(ReleaseNotesToolStripButton, "changelog")
        SetToolStripItemImage(HelpAboutToolStripButton, "future")
        SetToolStripItemImage(HelpCreditsToolStripButton, "helpcredit")
    End Sub

#End Region

#Region "Ribbon Tab interactions"

    ''' <summary>
    ''' The Exit backstage tab acts as a command rather than a page: selecting it closes the main
    ''' form.
    ''' </summary>
    Private Sub BackStage1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BackStage1.SelectedIndexChanged
        Try
            ' The tabs are matched by their Text, so any tab whose caption equals the Exit tab's
            ' caption would also close the form.
            If BackStage1.SelectedTab.Text = ExitBackStageTab.Text Then
                ' The backstage is hidden and moved back to Home before Close, so that if closing
                ' does not go ahead, the user is not left looking at the backstage with Exit
                ' selected.
                HideAndResetBackstage()
                Me.Close()
            End If
        Catch ex As Exception
            ' Failures are reported through ErrorsFromGUI and not rethrown, so a failed close
            ' leaves the form open.
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting SelectedTab to Home can raise SelectedIndexChanged again, but that handler only acts
    ''' when the selected tab's text equals the Exit tab's text.
    ''' </summary>
    Private Sub HideAndResetBackstage()
        BackStageView1.HideBackStage()
        BackStage1.SelectedTab = HomeBackStageTab
    End Sub

    ''' <summary>
    ''' Hides the backstage only when it is showing, so callers can use this before any ribbon
    ''' action without checking visibility first.
    ''' </summary>
    Private Sub CloseBackStageIfOpen()
        If BackStageView1.IsVisible Then
            BackStageView1.HideBackStage()
        End If
    End Sub

#End Region

#Region "Most Recently Used (MRU) files"

    ' MRU Files that You have Opened
    Private WithEvents m_MRUDatabases As MenuItemsMRUList

    ' MRUFutureModels - Won't update when you use Function Open
    Private WithEvents m_MRUFutureModels As MenuItemMRUListDoubleEntry

#End Region

#Region "Settings Properties"
    ''' <summary>
    ''' Converts the stored setting text to the enum by returning fixed numbers, e.g. "Networks"
    ''' gives 2. The setter stores the enum member's name via ToString, so a value only reads back
    ''' as 1 or 2 when that name is exactly "Reservoirs" or "Networks".
    ''' </summary>
    Public Property RunStartUpItem As FUTURES.Core.RunStartUpItems
        Get
            Dim stupPref As String = MyFutureUserSettings.RunStartUpItem
            Select Case stupPref
                Case "Reservoirs"
                    Return 1
                Case "Networks"
                    Return 2
                Case Else
                    ' Returning Nothing from an enum-typed property yields the enum's zero value;
                    ' this happens for empty or unrecognised text.
                    Return Nothing
            End Select
        End Get
        Set(value As FUTURES.Core.RunStartUpItems)
            MyFutureUserSettings.RunStartUpItem = value.ToString
        End Set
    End Property

    ''' <summary>
    ''' Same string-to-number mapping as RunStartUpItem, but an unknown or empty setting falls back
    ''' to 1 rather than zero. For example, stored "MostRecentRun" returns 3, and "Anything" returns
    ''' 1.
    ''' </summary>
    Public Property StartUpPreference As FUTURES.Core.StartUpPreferences
        Get
            Dim stupPref As String = MyFutureUserSettings.MainFormStartUpPreference
            Select Case stupPref
                Case "MostRecentDatabase"
                    Return 2
                Case "MostRecentRun"
                    Return 3
                Case "EmptyMainForm"
                    Return 4
                Case Else
                    Return 1
            End Select
        End Get
        Set(value As FUTURES.Core.StartUpPreferences)
            ' Writes the enum member's name, which the getter matches against the literal strings
            ' above.
            MyFutureUserSettings.MainFormStartUpPreference = value.ToString
        End Set
    End Property
#End Region 'V7.4

#Region "User Quick Access Toolbar Preferences"
    ''' <summary>
    ''' Fixed path used for both saving and deleting the toolbar file; it never points at an older
    ''' location.
    ''' </summary>
    Private ReadOnly Property QATFileName As String
        Get
            Return My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, "UserQAT.xml")
        End Get
    End Property

    ''' <summary>
    ''' Resolved through FileUtilities, so it can return a file other than QATFileName. Only loading
    ''' uses it.
    ''' </summary>
    Private ReadOnly Property QATFileNameOrPrevious As String
        Get
            Return FileUtilities.GetCurrentOrPreviousFileInUserApplicationDataDirectory("UserQAT.xml")
        End Get
    End Property

    ''' <summary>
    ''' Restores only the Quick Access Toolbar items from the XML file, leaving the ribbon tabs as
    ''' built by the designer. If no file exists, nothing changes and the default toolbar stays.
    ''' </summary>
    Private Sub LoadQuickAccessToolbar()
        Try
            Dim fileName As String = QATFileNameOrPrevious

            If My.Computer.FileSystem.FileExists(fileName) Then
                Dim serializer As AppStateSerializer = New AppStateSerializer(SerializeMode.XMLFile, fileName)
                Dim deserializeOptions = New Syncfusion.Windows.Forms.Tools.RibbonControlAdv.DeserializationOptions()
                ' Tab items are skipped so the saved file cannot rearrange or replace the designed
                ' tabs; only the QAT entries are applied.
                deserializeOptions.DeserializeTabItems = False
                deserializeOptions.DeserializeQATItems = True
                RibbonControlAdv1.LoadState(serializer, deserializeOptions)
            End If
        Catch ex As Exception
            ' Any failure in reading or applying the file deletes the file at QATFileName without
            ' showing an error. If the file that was read came from the other location returned by
            ' QATFileNameOrPrevious, that file is left in place.
            DeleteQuickAccessToolbarUserSettings()
        End Try
    End Sub

    Private Sub DeleteQuickAccessToolbarUserSettings()
        If My.Computer.FileSystem.FileExists(QATFileName) Then
            My.Computer.FileSystem.DeleteFile(QATFileName)
        End If
    End Sub

    ''' <summary>
    ''' Writes the current Quick Access Toolbar to QATFileName, overwriting any earlier save.
    ''' LoadQuickAccessToolbar reads this file back through QATFileNameOrPrevious.
    ''' </summary>
    Private Sub SaveQuickAccessToolbar()
        Try
            Dim serializer As AppStateSerializer = New AppStateSerializer(SerializeMode.XMLFile, QATFileName)
            Dim serializeOptions = New Syncfusion.Windows.Forms.Tools.RibbonControlAdv.SerializationOptions()
            ' Tab items are excluded so the file holds only QAT entries, matching the options used
            ' when loading.
            serializeOptions.SerializeTabItems = False '' false ensures we dont save
            serializeOptions.SerializeQATItems = True
            RibbonControlAdv1.SaveState(serializer, serializeOptions)
            ' PersistNow writes the collected state to the XML file; SaveState alone only fills
            ' the serializer.
            serializer.PersistNow()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Chooses what the permissions dialog edits from the active dock page. On the models page it
    ''' uses the database run the active model was opened from. On the databases page it uses the
    ''' explorer's selected item, or the explorer's whole database when nothing is selected.
    ''' Otherwise it falls back to the active database.
    ''' </summary>
    Private Sub ChangeModelPermissionsToolStripButton_Click(sender As Object, e As EventArgs) Handles ChangeModelPermissionsToolStripButton.Click
        Try
            ' Using disposes the dialog once ShowDialog returns, whichever branch initialised it.
            Using permissionForm As New frmPermissionsForDbRunOrFolder
                Dim dbItemSet As Boolean = False
                If ActiveDock Is ModelsDockPage Then
                    ' The null-conditional call yields Nothing when there is no active model,
                    ' which leaves dbItemSet False.
                    Dim futureModel As DatabaseRun = GetActiveModel(False)?.DatabaseRunOpenedFrom(False)
                    If futureModel IsNot Nothing Then
                        permissionForm.Initialize(futureModel)
                        dbItemSet = True
                    End If
                ElseIf ActiveDock Is DatabasesDockPage Then
                    Dim activeExplorer As Explorer = GetActiveDBExplorer()
                    If activeExplorer IsNot Nothing Then
                        If activeExplorer.SelectedDBItem IsNot Nothing Then
                            permissionForm.Initialize(activeExplorer.SelectedDBItem)
                        Else
                            permissionForm.Initialize(activeExplorer.Database)
                        End If
                        dbItemSet = True
                    End If
                End If
                ' This fallback also runs when the models page is active but the model has no
                ' database run behind it.
                If Not dbItemSet Then
                    Dim db As FUTUREDatabase = GetActiveDatabase()
                    If db IsNot Nothing Then
                        permissionForm.Initialize(db)
                    End If
                End If
                ' The dialog is shown even if no Initialize call was made, i.e. when no database
                ' is active.
                permissionForm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the VOLTS export dialog modally over the main form and disposes it on return.
    ''' </summary>
    Private Sub VOLTSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VOLTSToolStripMenuItem.Click
        Try
            Using VOLTS As New ExportForVOLTS
                VOLTS.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the model comparison dialog modally; the dialog is disposed when it closes.
    ''' </summary>
    Private Sub CompareModelsToolStripButton_Click(sender As Object, e As EventArgs) Handles CompareModelsToolStripButton.Click
        Try
            Using cmf As New CompareModelsForm
                cmf.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
