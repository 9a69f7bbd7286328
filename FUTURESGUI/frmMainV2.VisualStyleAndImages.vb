' Sets up the main ribbon form's look and a few runtime hooks. It registers an interactive Active
' Directory sign-in provider for SqlClient that is tied to this window, and it shows core
' application messages and status changes in dialogs and the progress reporter.
' InitializeFormAndControls runs the visual setup in a fixed order: theme, tab control styling,
' image loading, ribbon and tab images, then the tab-to-dock map. FuturesImageListAdv is filled
' once by LoadFuturesImages and afterwards only has its oil-coloured entries swapped, so every
' image lookup by key depends on those keys having been added first. m_TabsAndDocksMap is created
' in CreateTabsAndDocksMap and is read by GetDock, GetTabPage and the dock styling loop.
Imports System.IO
Imports FUTURES.Core
Imports Syncfusion.Windows.Forms
Imports Syncfusion.Windows.Forms.Tools
Imports SpreadsheetGear
Imports Microsoft.VisualBasic.Logging
Imports OpenAI.Chat
Imports OpenAI
Imports System.ClientModel

Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

    ''' <summary>
    ''' Does its work only once per form. The flag is set only after SetProvider succeeds, so a
    ''' failed attempt is tried again on the next call.
    ''' </summary>
    Private Sub ConfigureSqlClientInteractiveAuthenticationProvider()
        If m_SqlClientInteractiveAuthenticationProviderConfigured Then
            Return
        End If

        Try
            ' Reading Handle here creates the window handle if needed and stores its value. The
            ' lambda then wraps only that stored value and does not query the form when the
            ' provider asks for a parent window.
            Dim parentWindowHandle = Me.Handle
            Dim activeDirectoryAuthProvider =
            New Microsoft.Data.SqlClient.ActiveDirectoryAuthenticationProvider()
            activeDirectoryAuthProvider.SetIWin32WindowFunc(
                Function() NativeWindow.FromHandle(parentWindowHandle))
            ' SetProvider is process-wide. Every SqlClient connection in the process that uses
            ' ActiveDirectoryInteractive gets this provider and its parent window.
            Microsoft.Data.SqlClient.SqlAuthenticationProvider.SetProvider(
                Microsoft.Data.SqlClient.SqlAuthenticationMethod.ActiveDirectoryInteractive,
                activeDirectoryAuthProvider)
            m_SqlClientInteractiveAuthenticationProviderConfigured = True
        Catch ex As Exception
            ' Logging is wrapped in its own Try so that a failure while logging cannot escape this
            ' setup method. Any exception raised there is discarded.
            Try
                LogEntry.WriteToLog("Unable to configure SqlClient Active Directory Interactive provider. " &
                                    ex.Message, False, Nothing, Nothing)
            Catch
            End Try
        End Try
    End Sub

#Region "Handle events from Core App"

    ''' <summary>
    ''' Critical shows an error dialog and Exclamation shows a warning dialog. Every other icon
    ''' value falls through to the information dialog.
    ''' </summary>
    Private Sub CoreApp_MessageRaised(sender As Object, e As FUTURESEventArgs) Handles FuturesCoreApp.MessageRaised
        Try
            Select Case e.Icon
                Case FTR_MessageIcon.Critical
                    EvvezoTaskDialog.ShowErrorMessage(Me, e.Message, "", "", "")
                Case FTR_MessageIcon.Exclamation
                    EvvezoTaskDialog.ShowWarningMessage(Me, e.Message, "", "", "")
                Case Else
                    EvvezoTaskDialog.ShowInformationMessage(Me, e.Message, "", "", "")
            End Select

        Catch ex As Exception
            ' An exception from showing the dialog goes to ErrorsFromGUI instead of propagating
            ' back into the core app's event raise.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub CoreApp_StatusChanged(sender As Object, e As FUTURESEventArgs) Handles FuturesCoreApp.StatusChanged
        Try
            ' Each status change is forwarded as a tuple whose first item is always -1, so only
            ' the message text varies between reports.
            ProgressReporter.Report((-1, e.Message))
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

#Region "Themes"
    Private Sub ApplySkinTheme()
        ' The saved theme name is overwritten with a fixed value each time, so any other name in
        ' the user settings never takes effect.
        MyFutureUserSettings.SkinThemeName = "FUTUREThemeWinForms"

        ' The application-wide theme is set first, and then the same style is applied to this form
        ' and its controls.
        SkinManager.ApplicationVisualTheme = MyFutureUserSettings.SkinThemeName
        SkinManager.SetVisualStyle(Me, MyFutureUserSettings.SkinThemeName)

        Me.EnableAeroTheme = True
        Me.ShowApplicationIcon = True

        With Me.RibbonControlAdv1
            ' With the menu button disabled and narrowed to width 1, the ribbon shows no usable
            ' application menu button.
            .MenuButtonEnabled = False
            .MenuButtonWidth = 1
        End With

        FormTools.ApplyOSFont(Me)
    End Sub
#End Region

#Region "Visual Style"

    ''' <summary>
    ''' LoadFuturesImages must run before ApplyRibbonImages and ApplyMainTabImages, because both
    ''' fetch images by key from the list it fills.
    ''' </summary>
    Private Sub InitializeFormAndControls()
        Me.ApplySkinTheme()

        With MainTabControlAdv
            .ShowSeparator = True
            .TextAlignment = StringAlignment.Center
            .TextLineAlignment = StringAlignment.Center
            .DisableInactivePageImage = True
        End With
        Me.Icon = My.Resources.Evvezo_Future
        Me.LoadFuturesImages()
        ApplyRibbonImages()
        ApplyMainTabImages()

        Me.RibbonControlAdv1.SelectedTab = Me.HomeToolStripTabItem

        ' The map has to exist before the loop below, which iterates over its docks.
        Me.CreateTabsAndDocksMap()

        ' Only docks registered in the map get the caption dotted lines turned off.
        For Each dock As FutureGUIDock In m_TabsAndDocksMap.Values
            dock.DockingManager1.ThemeStyle.ShowCaptionDottedLines = False
        Next

        ' These four menu items are disabled on every start-up, whatever else the form enables.
        DisableCommandsNotImplemented()
    End Sub

    Private Sub DisableCommandsNotImplemented()
        Me.TableEditCategorizationToolStripMenuItem.Enabled = False
        Me.TableEditReportingGroupToolStripMenuItem.Enabled = False
        Me.TableEditRecurrentPaymentToolStripMenuItem.Enabled = False
        Me.TableEditSpreadsheetCalculationToolStripMenuItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Builds a new dictionary on each call, replacing any earlier map. Dictionary.Add throws on a
    ''' duplicate key, so each tab page can be registered only once.
    ''' </summary>
    Private Sub CreateTabsAndDocksMap()
        ' Create tabpage to docking pane map
        Me.m_TabsAndDocksMap = New Dictionary(Of TabPageAdv, FutureGUIDock)
        Me.m_TabsAndDocksMap.Add(Me.DatabasesTabPageAdv, Me.DatabasesDockPage)
        Me.m_TabsAndDocksMap.Add(Me.ModelsTabPageAdv, Me.ModelsDockPage)
        Me.m_TabsAndDocksMap.Add(Me.ChartsTabPageAdv, Me.ChartsDockPage)
        Me.m_TabsAndDocksMap.Add(Me.ReportsTabPageAdv, Me.ReportsDockPage)
    End Sub

    ''' <summary>
    ''' Returns Nothing for a tab page that is not in the map. Passing Nothing as the key makes
    ''' TryGetValue throw ArgumentNullException.
    ''' </summary>
    Public Function GetDock(ByVal myTabPage As TabPageAdv) As FutureGUIDock

        Dim myDock As FutureGUIDock = Nothing

        If Me.m_TabsAndDocksMap.TryGetValue(myTabPage, myDock) Then
            Return myDock
        Else
            Return Nothing
        End If


    End Function

    ''' <summary>
    ''' Reverse lookup by reference identity. It scans the map linearly, returns the first tab page
    ''' whose dock is the same object, and returns Nothing when none matches.
    ''' </summary>
    Public Function GetTabPage(ByVal myDock As FutureGUIDock) As TabPageAdv
        For Each tabMap In Me.m_TabsAndDocksMap
            If tabMap.Value Is myDock Then
                Return tabMap.Key
            End If
        Next

        Return Nothing
    End Function

#End Region

#Region "Images"

    ''' <summary>
    ''' Registers every image under a string key used by the rest of the form. The models tab,
    ''' reservoirs and gas-injection keys start with their green variants, and "charts_tab" and
    ''' "chart" share the same resource.
    ''' </summary>
    Private Sub LoadFuturesImages()

        With Me.FuturesImageListAdv.Images
            .Add("databases_tab", My.Resources.DatabaseAuditSpecification)
            .Add("models_tab", My.Resources.futuresModel_OilGreen)
            .Add("charts_tab", My.Resources.SplineChart)
            .Add("reports_tab", My.Resources.Report)
            .Add("approvals", My.Resources.ApprovalManager)
            .Add("worksequence", My.Resources.GanttChart)
            .Add("reservoirs", My.Resources.Reservoir_oilGreen)
            .Add("networkproduction", My.Resources.NetworkProduction)
            .Add("networkwaterinjection", My.Resources.NetworkWaterInjection)
            .Add("networkgasinjection", My.Resources.NetworkGasInjection_OilGreen)
            .Add("newmodel", My.Resources.NewDocument)
            .Add("newftrl", My.Resources.new_ftrl_database)
            .Add("newftrs", My.Resources.new_ftrs_database)
            .Add("openmodel", My.Resources.OpenFile)
            .Add("opendatabase", My.Resources.OpenDatabase)
            .Add("openprevious", My.Resources.BrowsePrevious)
            .Add("quicksave", My.Resources.QuickSave2)
            .Add("saveas", My.Resources.SaveAs)
            .Add("info", My.Resources.StatusInformationOutline)
            .Add("close", My.Resources.Close)
            .Add("search", My.Resources.Search)
            .Add("refreshdatabases", My.Resources.UpdateDatabase)
            .Add("modelapproval", My.Resources.model_approval)
            .Add("databaserole", My.Resources.DatabaseRole)
            .Add("removelock", My.Resources.Unlock)
            .Add("rename", My.Resources.Rename)
            .Add("renameguid", My.Resources.RenameProperty)
            .Add("maintenance", My.Resources.DatabaseProperty)
            .Add("exit", My.Resources._Exit)
            .Add("undo", My.Resources.Undo)
            .Add("redo", My.Resources.Redo)
            .Add("undolist", My.Resources.UndoCheckBoxList)
            .Add("cut", My.Resources.Cut)
            .Add("copy", My.Resources.Copy)
            .Add("paste", My.Resources.Paste)
            .Add("formatpainter", My.Resources.Brush)
            .Add("settings", My.Resources.Settings)
            .Add("permissions", My.Resources.Permission)
            .Add("reset", My.Resources.Refresh)
            .Add("deleteempty", My.Resources.DeleteGroup)
            .Add("savewithcalculation", My.Resources.SaveWithForecast)
            .Add("dialogedit", My.Resources.EditWindow)
            .Add("tableedit", My.Resources.EditTable)
            .Add("add", My.Resources.Add)
            .Add("forecasts", My.Resources.forecast)
            .Add("stochastic", My.Resources.histogram)
            .Add("difference", My.Resources.difference)
            .Add("spreadsheetexports", My.Resources.TableToExcel)
            .Add("scenarios", My.Resources.scenarios)
            .Add("copyscenarios", My.Resources.CopyItem)
            .Add("projects", My.Resources.projects)
            .Add("assigntoproject", My.Resources.AssignToProject)
            .Add("backgroundcolor", My.Resources.BackgroundColor)
            .Add("image", My.Resources.Image)
            .Add("shape", My.Resources.Shape)
            .Add("fill", My.Resources.Fill)
            .Add("rotateleft", My.Resources.RotateLeft)
            .Add("rotateright", My.Resources.RotateRight)
            .Add("removeoverlap", My.Resources.RemoveOverlap)
            .Add("networklayout", My.Resources.ImageMap)
            .Add("imageexport", My.Resources.ImageExport)
            .Add("imageexportcropped", My.Resources.ImageExportCropped)
            .Add("oilreport", My.Resources.ReportOil)
            .Add("gasreport", My.Resources.ReportGas)
            .Add("impactreport", My.Resources.ReportImpact)
            .Add("paymentreport", My.Resources.ReportPayments)
            .Add("chart", My.Resources.SplineChart)
            .Add("fprchart", My.Resources.fpr_chart)
            .Add("exportpicture", My.Resources.ImageGroup)
            .Add("exporttoexcel", My.Resources.OfficeExcel2013Destination)
            .Add("paymentstoexcel", My.Resources.paymentToExcel)
            .Add("export", My.Resources.Data_Export)
            .Add("welltestfromexcel", My.Resources.welltestfromExcel)
            .Add("welltestfromdb", My.Resources.welltestfromDB)
            .Add("proddatafromexcel", My.Resources.proddatafromExcel)
            .Add("proddatafromdb", My.Resources.proddatafromDB)
            .Add("proddatafromsimulation", My.Resources.proddatafromsimulation)
            .Add("importfromexcel", My.Resources.OfficeExcel2013Source)
            .Add("createfromexcel", My.Resources.createFromExcel)
            .Add("vfptable", My.Resources.vfp_table)
            .Add("spreadsheet", My.Resources.OfficeExcel2013)
            .Add("aggregate", My.Resources.Aggregate)
            .Add("uncompress", My.Resources.Expansion___01)
            .Add("comparefiles", My.Resources.CompareFiles)
            .Add("comparenamehistorical", My.Resources.comparehistorical)
            .Add("comparename", My.Resources.comparename)
            .Add("log", My.Resources.Log)
            .Add("options", My.Resources.Settings___06)
            .Add("anonymize", My.Resources.anonymizemodel)
            .Add("key", My.Resources.Key)
            .Add("evvezo", My.Resources.Evvezo_Logo)
            .Add("userfeedback", My.Resources.UserFeedback)
            .Add("videohelp", My.Resources.Movie_Help_WF)
            .Add("technicalreference", My.Resources.Book_Close_WF)
            .Add("chatbot", My.Resources.chatbot)
            .Add("helpcontents", My.Resources.HelpTableOfContents)
            .Add("helpsearch", My.Resources.Search_help)
            .Add("changelog", My.Resources.ChangeLog)
            .Add("future", My.Resources.Future_Logo)
            .Add("helpcredit", My.Resources.Team_01_WF)
            .Add("delete", My.Resources.Delete)
            .Add("new", My.Resources._New)
            .Add("folderopen", My.Resources.FolderOpened)
            .Add("folderclosed", My.Resources.FolderClosed)
            .Add("database", My.Resources.Database)
            .Add("backwards", My.Resources.Backwards)
            .Add("forwards", My.Resources.Forwards)
            .Add("iconview", My.Resources.IconView)
            .Add("showorhide", My.Resources.HideMember)
        End With

        ' Runs right after loading, so the oil-colour setting is applied even on the first
        ' display.
        UpdateFuturesImagesWithOilColor()

    End Sub


    ''' <summary>
    ''' The comparison with "Red" is exact. Any other setting value keeps or restores the green
    ''' variants, which lets this method switch the colour in either direction.
    ''' </summary>
    Friend Sub UpdateFuturesImagesWithOilColor()

        ' Make changes to composed images model to red or green based on user settings
        If Me.MyFutureUserSettings.OilPlotColour = "Red" Then
            With Me.FuturesImageListAdv
                .ReplaceImage("models_tab", My.Resources.futuresModel_OilRed)
                .ReplaceImage("reservoirs", My.Resources.Reservoir_oilRed)
                .ReplaceImage("networkgasinjection", My.Resources.NetworkGasInjection_OilRed)
            End With
        Else
            With Me.FuturesImageListAdv
                .ReplaceImage("models_tab", My.Resources.futuresModel_OilGreen)
                .ReplaceImage("reservoirs", My.Resources.Reservoir_oilGreen)
                .ReplaceImage("networkgasinjection", My.Resources.NetworkGasInjection_OilGreen)
            End With
        End If

        ' The tab still holds the image object it was given earlier, so it must be reassigned
        ' after the replacement to show the new colour.
        ModelsTabPageAdv.Image = GetFuturesImage("models_tab")

        ' Each open model GUI refreshes its own tab images, so documents already open also switch
        ' colour.
        For Each mdlGUI In Me.ModelAndGUIMap.Values
            mdlGUI.RefreshTabImagesWithOilColor()
        Next

    End Sub

    ''' <summary>
    ''' Plain keyed lookup with no background applied. The result is whatever FuturesImageListAdv
    ''' returns for the key.
    ''' </summary>
    Friend Function GetFuturesImage(ByVal keyString As String) As Image
        Return Me.FuturesImageListAdv.GetImage(keyString)
    End Function

    ''' <summary>
    ''' Returns the requested image with the Backcolor applied. The presumption is that the underlying image is transparent
    ''' </summary>
    ''' <param name="keyString"></param>
    ''' <param name="backColorToApply"></param>
    ''' <returns></returns>
    Friend Function GetFuturesImage(ByVal keyString As String, ByVal backColorToApply As Color) As Image
        ' img may be Nothing for an unknown key. AddBackgroundToImage passes that case through
        ' unchanged.
        Dim img As Image = Me.FuturesImageListAdv.GetImage(keyString)
        Return AddBackgroundToImage(img, backColorToApply)
    End Function

    ''' <summary>
    ''' Draws the image over a solid fill on a new bitmap of the same size. For example, a 16x16
    ''' icon with transparent corners and a white backColorToApply gives a new 16x16 bitmap with
    ''' white corners. The source image is left unchanged.
    ''' </summary>
    Private Function AddBackgroundToImage(ByVal img As Image, ByVal backColorToApply As Color) As Image
        If img Is Nothing Then
            Return Nothing
        End If

        Dim bmp As New Bitmap(img.Width, img.Height)
        ' Copying the source resolution keeps DrawImage at Point.Empty drawing one source pixel
        ' per target pixel. If the resolutions differed, DrawImage would scale the image to its
        ' physical size and it could be cropped or shrunk.
        bmp.SetResolution(img.HorizontalResolution, img.VerticalResolution)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.Clear(backColorToApply)
            g.DrawImage(img, Point.Empty)
        End Using

        ' A new bitmap is created on every call, and the caller becomes its owner.
        Return bmp
    End Function


    ''' <summary>
    ''' The models tab image set here is set again in UpdateFuturesImagesWithOilColor whenever the
    ''' oil colour changes.
    ''' </summary>
    Private Sub ApplyMainTabImages()
        Me.DatabasesTabPageAdv.Image = GetFuturesImage("databases_tab")
        Me.ModelsTabPageAdv.Image = GetFuturesImage("models_tab")
        Me.ChartsTabPageAdv.Image = GetFuturesImage("charts_tab")
        Me.ReportsTabPageAdv.Image = GetFuturesImage("reports_tab")

        Me.NewFTRSButton.Image = GetFuturesImage("newftrs")
        Me.OpenDatabaseButton.Image = GetFuturesImage("opendatabase")
        Me.NewModelButton.Image = GetFuturesImage("newmodel")
        Me.OpenModelButton.Image = GetFuturesImage("openmodel")
        Me.OilReservesByWellButton.Image = GetFuturesImage("oilreport")
        Me.GasReservesByWellButton.Image = GetFuturesImage("gasreport")
        Me.ViewForecastButton.Image = GetFuturesImage("chart")
        Me.ViewFPRChartButton.Image = GetFuturesImage("fprchart")
    End Sub

    ''' <summary>
    ''' The item gets a copy with QATBackColor filled behind the transparent areas, built fresh each
    ''' time this is called.
    ''' </summary>
    Private Sub SetToolStripItemImage(toolStripItemToAddImageTo As ToolStripItem, imageKeyString As String)
        toolStripItemToAddImageTo.Image = GetFuturesImage(imageKeyString, Me.QATBackColor)
    End Sub

#End Region

End Class
