' Collects the settings for a reserves report and opens a ReportViewer on the main form's reports
' page. On load it fills the database, run, units and date fields from the active model, but only
' if the first database box is still empty. It then selects any entity names the caller preset.
' Picking a database points its paired run browser at it, and picking the first run refills the
' entity list and the dates. With RunBelowButton checked, the report becomes a difference against
' a second, base run, and the second database and run controls are enabled. OK builds the report
' and always closes the form, whether or not it succeeds.
Partial Friend Class ReservesReportSelectionForm
    Inherits FutureBaseModalForm

	Public Sub New()
		MyBase.New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()
        FormTools.ApplyOSFont(Me)
		'Add any initialization after the InitializeComponent() call

        DB1BrowseControl.Initialize("Databases", FUTURES.Core.ftrBrowserMode.Open, "")
        DB2BrowseControl.Initialize("Databases", FUTURES.Core.ftrBrowserMode.Open, "")
        ' The run browsers are usable only once DBBrowseControl_EntryChanged gives them a
        ' database; a failed database lookup disables them.
        Model1BrowseControl.Initialize(Core.ftrBrowserMode.Open, "", Core.FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.All, False)
        Model2BrowseControl.Initialize(Core.ftrBrowserMode.Open, "", Core.FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.All, False)

    End Sub

    Private Sub okButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OKbutton.Click
        Try
            Dim OldCursor As Cursor = Cursors.WaitCursor
            SetMicePointers(OldCursor) 
            ' The dialog is hidden before the report is built, and the Finally block closes it on
            ' both success and error, so the user never returns to this dialog after pressing OK.
            Me.Hide()
            Dim modelToReport As Core.DatabaseRun = TryCast(Model1BrowseControl.DBItem.GetCurrentDbItemWithMyLongName, Core.DatabaseRun)
            If modelToReport Is Nothing Then Throw New Core.FUTUREException("Model not found")
            Dim ReportType As ReportViewer.ReportTypes
            Dim BaseModel As Core.DatabaseRun
            ' In difference mode both runs must resolve, and a missing base run throws into the
            ' Catch below. Otherwise BaseRun is cleared so that no stale base is used.
            If RunBelowButton.Checked Then
                ReportType = ReportViewer.ReportTypes.ReservesDifference
                BaseModel = TryCast(Model2BrowseControl.DBItem.GetCurrentDbItemWithMyLongName, Core.DatabaseRun)
                If BaseModel Is Nothing Then Throw New Core.FUTUREException("Base Model not found")
            Else
                ReportType = ReportViewer.ReportTypes.ReservesForSelection
                BaseModel = Nothing
            End If
            ' The Oil fluid passed here is replaced below by whichever fluid radio button is
            ' checked.
            Dim TheReport As New ReportViewer(modelToReport, ReportViewer.DisplayFluids.Oil, ReportType)
            TheReport.EntityAndTypeNames = EntityListTable1.GetChosenEntityAndTypeNames
            TheReport.BaseRun = BaseModel
            If OilRadioButton.Checked Then
                TheReport.DisplayFluid = ReportViewer.DisplayFluids.Oil
            ElseIf GasRadioButton.Checked Then
                TheReport.DisplayFluid = ReportViewer.DisplayFluids.Gas
            ElseIf BothRadioButton.Checked Then
                TheReport.DisplayFluid = ReportViewer.DisplayFluids.Both
            Else
                Throw New NotImplementedException("Unexpected selection for display fluid. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If
            ' Only the field-units option gives imperial output; any other state, including the
            ' metric option, sets IsMetric to True.
            If OptionFieldUnits.Checked Then
                TheReport.IsMetric = False
            Else
                TheReport.IsMetric = True
            End If
            TheReport.StartDateTimePicker.Value = StartDateTimePicker.Value
            TheReport.EndDateTimePicker.Value = EndDateTimePicker.Value
            ' When the report finds no data, nothing is shown and the form still closes in
            ' Finally.
            If TheReport.IsDataPresent Then
                TheReport.UpdateDisplayedReport()
                TheReport.ShowOnMainForm(frmMainV2.Instance.ReportsDockPage)
            End If

        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing) 
        Finally
            Dim OldCursor As Cursor = Cursors.Default
            SetMicePointers(OldCursor)
            Me.Close()
        End Try
    End Sub

	''' <summary>
	''' One handler serves both database boxes, and the sender picks the pair. DB1 feeds the report
	''' run browser and DB2 feeds the base run browser.
	''' </summary>
	Private Sub DBBrowseControl_EntryChanged(sender As Object, e As EventArgs) Handles DB2BrowseControl.EntryChanged, DB1BrowseControl.EntryChanged
        Dim DB As FUTURES.Core.FUTUREDatabase
        Dim ModelName As EvvezoDropdownBrowseMRU
        Try 
            If sender Is Me.DB1BrowseControl Then
                ModelName = Model1BrowseControl
                DB = Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(DB1BrowseControl.Text)
            Else
                ModelName = Model2BrowseControl
                DB = Core.FUTUREApplication.Instance.FutureDatabaseFromAddress(DB2BrowseControl.Text)
            End If
            ' An address that resolves to no database disables the paired run browser, so no run
            ' can be chosen from it.
            If Not DB Is Nothing Then  
                ModelName.Enabled = True
                ModelName.SetDatabase(DB)
            Else
                ModelName.Enabled = False
            End If

        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing) 
            ModelName.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Both database boxes get the model's own database. The base run defaults to the first
    ''' non-backup run of the run the model was opened from, and is left unchanged if there is none.
    ''' </summary>
    Friend Sub GetInitialSettingsFromModel(ModelToUse As Core.Model)
        If ModelToUse.DatabaseRunOpenedFrom IsNot Nothing And ModelToUse.Database IsNot Nothing Then
            DB1BrowseControl.Text = ModelToUse.Database.Address
            Model1BrowseControl.Text = ModelToUse.DatabaseRunOpenedFrom.LongName
            DB2BrowseControl.Text = ModelToUse.Database.Address
            Dim MainRun As Core.DatabaseRun = ModelToUse.DatabaseRunOpenedFrom.GetFirstNonBackupDBRun
            If MainRun IsNot Nothing Then
                Model2BrowseControl.Text = MainRun.LongName
            End If
        End If
        ' Only the exact text "Metric" selects metric; any other Units value falls back to field
        ' units.
        If ModelToUse.Units = "Metric" Then
			OptionMetricUnits.Checked = True
		Else
			OptionFieldUnits.Checked = True
        End If
        StartDateTimePicker.Value = ModelToUse.StartDate
        EndDateTimePicker.Value = ModelToUse.EndDate
    End Sub

    Private Sub frmProfileOnScreen_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Try 
            FormTools.ConstrainSizeToVisibleScreenArea(Me)
            Dim theModel As Core.Model = frmMainV2.Instance.GetActiveModel(True)
            ' Seeding is skipped when DB1 already has text, so settings a caller applied before
            ' showing the form survive loading.
            If theModel IsNot Nothing AndAlso String.IsNullOrWhiteSpace(DB1BrowseControl.Text) Then
                GetInitialSettingsFromModel(theModel)
            End If                       
            EntityListTable1.ChooseListedItems(NamesToBeSelectedAtFormLoad)
            ' The preset names are applied once and then cleared, so a later load does not
            ' reselect them.
            NamesToBeSelectedAtFormLoad = Nothing
            SetEnablingForSecondRunControls()
        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing) 
        End Try
    End Sub


    ''' <summary>
    ''' Set by the caller before the form loads, and consumed and reset to Nothing in the Load
    ''' handler.
    ''' </summary>
    Friend NamesToBeSelectedAtFormLoad As SortedSet(Of String)

    Private Sub Model1BrowseControl_EntryChanged(ByVal Sender As Object, ByVal e As System.EventArgs) Handles Model1BrowseControl.EntryChanged
        Try
            ' Uses the browser's current DBItem directly, unlike OK, which looks the run up by its
            ' long name.
            Dim ModelToProfile As Core.DatabaseRun = TryCast(Model1BrowseControl.DBItem, Core.DatabaseRun)
            If ModelToProfile IsNot Nothing Then
                ' Lists only entities that have profiles. The dates are then reset to the run's
                ' full span, which overwrites any dates the user entered.
                EntityListTable1.FillTable(ModelToProfile, Nothing, EvvezoFilteredSelectionEntities.ListTypes.EntitiesWithProfiles)
                StartDateTimePicker.Value = ModelToProfile.StartDate
                EndDateTimePicker.Value = ModelToProfile.EndDate

            End If
        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing) 
        End Try
    End Sub

    Private Sub RunBelowButton_CheckedChanged(sender As Object, e As EventArgs) Handles RunBelowButton.CheckedChanged
        Try
            SetEnablingForSecondRunControls()
        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing) 
        End Try

    End Sub

    ''' <summary>
    ''' When difference mode is turned on and DB2 is blank, DB2 copies DB1. Run 2 then defaults to
    ''' run 1's first non-backup run, which matches the defaults from GetInitialSettingsFromModel.
    ''' </summary>
    Private Sub SetEnablingForSecondRunControls()
        Dim ShouldEnable As Boolean
        If RunBelowButton.Checked Then ShouldEnable = True
        If ShouldEnable AndAlso DB2BrowseControl.Text = "" Then
            DB2BrowseControl.Text = DB1BrowseControl.Text
            Dim ModelToProfile As Core.DatabaseRun = TryCast(Model1BrowseControl.DBItem, Core.DatabaseRun)
            If ModelToProfile IsNot Nothing Then
                Dim CorrespDBRun As Core.DatabaseRun = ModelToProfile.GetFirstNonBackupDBRun
                If CorrespDBRun IsNot Nothing Then
                    Model2BrowseControl.Text = CorrespDBRun.LongName
                End If
            End If
        End If
        ' Turning difference mode off only disables these controls and keeps their text, so
        ' re-enabling restores the earlier choice.
        SecondDatabaseLabel.Enabled = ShouldEnable
        DB2BrowseControl.Enabled = ShouldEnable
        SecondRunLabel.Enabled = ShouldEnable
        Model2BrowseControl.Enabled = ShouldEnable
    End Sub
    ''' <summary>
    ''' Recomputes the second-run enabling in the same way as RunBelowButton_CheckedChanged.
    ''' </summary>
    Private Sub EntitiesBelowButton_CheckedChanged(sender As Object, e As EventArgs)
        Try
            SetEnablingForSecondRunControls()
        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing) 
        End Try

    End Sub

    ''' <summary>
    ''' Cancel closes the form without building a report.
    ''' </summary>
    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Try
            Me.Close()
        Catch exc As Exception
            ErrorsFromGUI(True, exc, "", Nothing) 
        End Try
    End Sub

End Class
