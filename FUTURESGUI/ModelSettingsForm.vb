''' <summary>
''' Edits the settings of one FUTURES.Core.Model in a dialog. The constructor only reads the model,
''' copying each property into its control, and the OK handler writes every control back to that
''' same model object, then marks it as changed and raises its edited and action-completed events.
''' Cancel just closes the form. The two browse buttons share one handler that fills the matching
''' spectre name box, and the OK handler then resolves that name to a database run ID.
''' </summary>
Friend Class ModelSettingsForm
    Inherits EditNonEntityInModelForm
    ''' <summary>
    ''' The model being edited, held so the OK and browse handlers work on the same object that was
    ''' passed to the constructor.
    ''' </summary>
    Private m_Run As FUTURES.Core.Model
    Public Sub New(ByVal xRun As FUTURES.Core.Model)

        ' This call is required by the designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        ' Add any initialization after the InitializeComponent() call.
        m_Run = xRun
        start_name.Text = xRun.Name
        start_description.Text = xRun.Description
        ' A spectre box stays empty when the model has no linked run, and an empty box on OK
        ' clears the link.
        If xRun.HistoricalSpectre IsNot Nothing Then
            HistSpectreNameTextBox.Text = xRun.HistoricalSpectre.LongName
        End If
        If xRun.WellTestSpectre IsNot Nothing Then
            WellTestSpectreNameTextBox.Text = xRun.WellTestSpectre.LongName
        End If
        UcDateIntervalStep1.PopulateFromExistingSetOfTimeSpecifications(m_Run.TimeSteps)
        start_units.Text = xRun.Units
        If xRun.TrackOilAndGasComposition Then
            TrackCompositionCheck.CheckState = CheckState.Checked
        Else
            TrackCompositionCheck.CheckState = CheckState.Unchecked
        End If
        If xRun.UseProdPerCalDayInDeclineChart Then
            CalenderDayOption.Checked = True
        Else
            OperatingDayOption.Checked = True
        End If
        ' Three radio buttons encode two flags. nextStepOption is checked when exact dates are
        ' off; otherwise UseReportStepsForNewWellsEtc picks between the other two, so exact=True
        ' with report=False checks extraCalcStepsOption.
        If xRun.UseExactDatesForNewWellsEtc Then
            If xRun.UseReportStepsForNewWellsEtc Then
                extraReportStepsOption.Checked = True
            Else
                extraCalcStepsOption.Checked = True
            End If
        Else
            nextStepOption.Checked = True
        End If
        If xRun.UseCompressedProfiles Then
            CompressedOption.Checked = True
        Else
            UncompressedOption.Checked = True
        End If
        If xRun.AdjTableLinearInterpolationInLiquid Then
            LinearLiquidRateRadioButton.Checked = True
        Else
            LinearOilRateRadioButton.Checked = True
        End If
        ' The checkbox shows the inverse of DisableInteractiveDecline_b, so checked means
        ' interactive decline is enabled.
        If xRun.DisableInteractiveDecline_b Then
            InteractiveB_checkbox.CheckState = CheckState.Unchecked
        Else
            InteractiveB_checkbox.CheckState = CheckState.Checked
        End If
        wellTestsCheckBox.Checked = xRun.ShowWellTestsInDeclineCharts
        tableRatesCheckBox.Checked = xRun.PrimaryWellControlIsAlwaysProdModelRates

        For Each currency As String In xRun.Currencies
            CurrencyUnitsComboBox.Items.Add(currency)
        Next
        CurrencyUnitsComboBox.SelectedItem = xRun.CurrencyString
        udfNameTextBox.Text = xRun.UdfName
        ' UdfType is shown by its enum name so the OK handler can turn it back into a value with
        ' Enum.Parse.
        udfTypeComboBox.Text = xRun.UdfType.ToString

        ' A solver value with no matching radio button throws here, so the form is never shown for
        ' it.
        Select Case xRun.LinearSolver
            Case Core.LinearSolvers.EvvezoSimplex
                EvvezoSimplexRadioButton.Checked = True
            Case Core.LinearSolvers.HiGHSSimplex
                HighsSimplexRadioButton.Checked = True
            Case Core.LinearSolvers.HiGHSInteriorPoint
                HighsInteriorPointRadioButton.Checked = True
            Case Core.LinearSolvers.ProrityListEmulator
                PriorityListEmulatorRadioButton.Checked = True

            Case Else
                Throw New NotImplementedException("Unknown linear solver type " + xRun.LinearSolver.ToString())
        End Select

        GasToOilEquivalentTextBox.Text = xRun.ConvertFromFieldToGuiUnitsString(xRun.KscfGasPerBoe, Core.PhysicalQuantityList.ftGOR, 1, 1, "G12", 0)
        GasToOilEquivalentLabel.Text = xRun.Units_Label.GasToLiqRatio

        ModelClientVariantComboBox.DisplayMember = "Description"
        ModelClientVariantComboBox.ValueMember = "Value"
        ' Binding to a descriptor collection shows each Description and uses each Value, so
        ' SelectedValue can be set here and read back on OK as a ClientVariants value.
        ModelClientVariantComboBox.DataSource = New Core.EnumDescriptorCollection(Of Core.ClientVariants)
        ModelClientVariantComboBox.SelectedValue = xRun.ClientVariant

        frmMainV2.Instance.SetHelpTopicID(Me, 1046)
    End Sub

    Private Sub start_cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles start_cancel.Click
        Try
            IsClosingFromOkOrCancelButton = True
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub start_ok_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles start_ok.Click
        Try
            IsClosingFromOkOrCancelButton = True
            Dim newCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.WaitCursor
            SetMicePointers(newCursor)

            'Set frmStart values
            m_Run.Name = start_name.Text
            m_Run.Description = start_description.Text

            Dim he As Core.DatabaseRun
            Dim wt As Core.DatabaseRun
            ' A spectre is looked up only when there is no link yet or the box differs from the
            ' current LongName, so an unchanged name skips the database lookup. An empty box sets
            ' the ID to an empty string instead.
            If m_Run.HistoricalSpectre Is Nothing OrElse m_Run.HistoricalSpectre.LongName <> HistSpectreNameTextBox.Text Then
                If HistSpectreNameTextBox.Text <> "" Then
                    he = m_Run.Database.DatabaseRunFromLongName(HistSpectreNameTextBox.Text, True)
                    m_Run.HistoricalSpectreID = he.ID
                Else
                    m_Run.HistoricalSpectreID = ""
                End If
            End If
            If m_Run.WellTestSpectre Is Nothing OrElse m_Run.WellTestSpectre.LongName <> WellTestSpectreNameTextBox.Text Then
                If WellTestSpectreNameTextBox.Text <> "" Then
                    wt = m_Run.Database.DatabaseRunFromLongName(WellTestSpectreNameTextBox.Text, True)
                    m_Run.WellTestSpectreID = wt.ID
                Else
                    m_Run.WellTestSpectreID = ""
                End If
            End If

            ' The edited time steps are copied onto the model first, and then the model's end date
            ' is pulled back to the last specification's end date if that date is earlier.
            UcDateIntervalStep1.ActualSetOfTimespecification.CopySettingTo(m_Run.TimeSteps)
            Dim lastSpecificationEndDate As Date
            ' Last throws when there are no specifications; the Catch reports the error before
            ' Close is reached, so the form stays open.
            lastSpecificationEndDate = UcDateIntervalStep1.ActualSetOfTimespecification.Specifications.Last.EndDate
            If lastSpecificationEndDate < m_Run.TimeSteps.EndDate Then
                m_Run.TimeSteps.EndDate = lastSpecificationEndDate
            End If

            If TrackCompositionCheck.CheckState = CheckState.Checked Then
                m_Run.SetTrackOilAndGasComposition(True)
            Else
                m_Run.SetTrackOilAndGasComposition(False)
            End If

            If CalenderDayOption.Checked Then
                m_Run.SetUseProdPerCalDayInDeclineChart(True)
            Else
                m_Run.SetUseProdPerCalDayInDeclineChart(False)
            End If

            If LinearLiquidRateRadioButton.Checked Then
                m_Run.AdjTableLinearInterpolationInLiquid = True
            Else
                m_Run.AdjTableLinearInterpolationInLiquid = False
            End If

            If InteractiveB_checkbox.CheckState = CheckState.Checked Then
                m_Run.SetDisableInteractiveDecline_b(False)
            Else
                m_Run.SetDisableInteractiveDecline_b(True)
            End If
            ' UseReportStepsForNewWellsEtc is written only when exact dates are used, so choosing
            ' nextStepOption leaves it at its previous value.
            If nextStepOption.Checked Then
                m_Run.SetUseExactDatesForNewWellsEtc(False)
            Else
                m_Run.SetUseExactDatesForNewWellsEtc(True)
                If extraReportStepsOption.Checked Then
                    m_Run.UseReportStepsForNewWellsEtc = True
                Else
                    m_Run.UseReportStepsForNewWellsEtc = False
                End If
            End If
            If CompressedOption.Checked Then
                m_Run.UseCompressedProfiles = True
            Else
                m_Run.UseCompressedProfiles = False
            End If
            m_Run.SetShowWellTestsInDeclineCharts(wellTestsCheckBox.Checked)
            m_Run.PrimaryWellControlIsAlwaysProdModelRates = tableRatesCheckBox.Checked
            ' SetCurrencyString is called only when the chosen text differs from the current
            ' currency.
            If CurrencyUnitsComboBox.Text <> m_Run.CurrencyString Then
                m_Run.SetCurrencyString(CurrencyUnitsComboBox.Text)
            End If
            m_Run.UdfName = udfNameTextBox.Text
            ' Enum.Parse throws for text that is not a UdfTypes name. The settings below are then
            ' not applied, and the form stays open with the error reported.
            m_Run.UdfType = System.Enum.Parse(GetType(Core.UdfTypes), udfTypeComboBox.Text)

            ' One solver radio button is expected to be checked. If none is checked, this throws
            ' and the model keeps its current solver.
            If EvvezoSimplexRadioButton.Checked Then
                m_Run.LinearSolver = Core.LinearSolvers.EvvezoSimplex
            ElseIf HighsSimplexRadioButton.Checked Then
                m_Run.LinearSolver = Core.LinearSolvers.HiGHSSimplex
            ElseIf HighsInteriorPointRadioButton.Checked Then
                m_Run.LinearSolver = Core.LinearSolvers.HiGHSInteriorPoint
            ElseIf PriorityListEmulatorRadioButton.Checked Then
                m_Run.LinearSolver = Core.LinearSolvers.ProrityListEmulator
            Else
                Throw New NotImplementedException("Unexpected option for solver. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. ")
            End If

            ' The ratio is parsed before the unit system switch below, so it is read in the same
            ' units the constructor used to display it.
            m_Run.KscfGasPerBoe = m_Run.ConvertFromGuiStringToFieldUnits(GasToOilEquivalentTextBox.Text, Core.PhysicalQuantityList.ftGOR, 1, 1)
            ' Any units text other than "Field" selects metric units.
            If start_units.Text = "Field" Then
                m_Run.SetFieldUnits()
            Else
                m_Run.SetMetricUnits()
            End If

            m_Run.ClientVariant = DirectCast(ModelClientVariantComboBox.SelectedValue, Core.ClientVariants)
            ' The model is marked unsaved and the events are raised only after every property has
            ' been assigned, so listeners see the complete new settings.
            m_Run.ChangesMadeButNotSaved = True
            m_Run.RaiseModelPropertiesEdited(New Core.FUTURESEventArgs(m_Run))
            m_Run.RaiseUserActionCompletedEvent(Me)

            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' Finally restores the default cursor on both success and error, undoing the wait
            ' cursor set at the start.
            Dim normalCursor As System.Windows.Forms.Cursor = System.Windows.Forms.Cursors.Default
            SetMicePointers(normalCursor)
        End Try
    End Sub

    Private Sub HistSpectreBrowseButton_Click(sender As Object, e As EventArgs) Handles HistSpectreBrowseButton.Click, WellTestSpectreBrowseButton.Click
        Try
            Dim textBoxToUse As TextBox
            ' One handler serves both browse buttons, and the sender decides which name box the
            ' open-run dialog fills; any other sender falls back to the historical box.
            If sender Is WellTestSpectreBrowseButton Then textBoxToUse = WellTestSpectreNameTextBox Else textBoxToUse = HistSpectreNameTextBox
            FileUtilities.ShowOpenRunDialog(textBoxToUse, m_Run.Database.Address, Core.FUTUREDatabase.RecentFolderTypes.OpenSpectre, EvvezoBrowser.TypesToOpen.Spectres, False)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RunSettingsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Runs on Load so that the designer size is fitted to the visible screen area before
            ' the form appears.
            FormTools.ConstrainSizeToVisibleScreenArea(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

End Class
