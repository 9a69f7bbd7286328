' Edits one well in a network through a tabbed form, and writes the user's input back to the
' well's scenario data. The constructor first sets up the designer controls, date formats,
' embedded charts, help topics and colors. It then calls CreateControlArrays, which sorts controls
' into named lists so whole groups can be handled together by network type or decline model.
' GUIWellSegment gives the model-side Well and DataWellSegment gives the scenario-side
' WellProperties. Validating handlers such as a_cutTextBox_Validating do nothing until the
' constructor clears m_Initialising, and do nothing while m_ReadingFormDataFromEntity is set;
' otherwise they store the value and then raise the well's user-action completion events.
Imports FUTURES.Core

Partial Class EditWellForm
    Inherits EditRunEntityForm

    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clause that names one of them is attached
    ''' again whenever the field is assigned.
    ''' </summary>
    Friend WithEvents TGLRalwaysRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MinTglrGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MinTglrFromWellTestRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MinTglrFromHistoricalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents MinTglrUserSpecifiedRadioButton As System.Windows.Forms.RadioButton

    Friend WithEvents DatumShiftsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DatumShiftLastWellTestRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DatumShiftLastHistoricalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DatumShiftUserSpecifiedRadioButton As System.Windows.Forms.RadioButton
    Public WithEvents WellToTubingShiftTextBox As System.Windows.Forms.TextBox
    Public WithEvents WellToTubingShiftLabel As System.Windows.Forms.Label
    Public WithEvents ReservoirToWellShiftLabel As System.Windows.Forms.Label
    Friend WithEvents viewVLPChartButton As System.Windows.Forms.Button
    Friend WithEvents AllowVfpExtrapolationCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CgrChangingInPlateauCheckBox As System.Windows.Forms.CheckBox
    Public WithEvents UnstableFlowUptimeLossTextBox As System.Windows.Forms.TextBox
    Public WithEvents UnstableFlowUptimeLossLabel As System.Windows.Forms.Label
    Friend WithEvents ThpLastWellTestRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ThpLastHistoricalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ThpUserSpecifiedRadioButton As System.Windows.Forms.RadioButton

#Region "Class level variables"


    ''' <summary> Wells for use in simultaneous editing</summary>
    Private WellsForOtherDeclines As New List(Of Well)


    ''' <summary>
    ''' True only when the parent network's type is ftProduction; the answer is read from
    ''' GUIWellSegment each time, so it follows the well's current network.
    ''' </summary>
    Private ReadOnly Property IsEditingProduction As Boolean
        Get
            Return (GUIWellSegment.ParentNetwork.NetworkType = NetworkTypeList.ftProduction)
        End Get
    End Property
    ''' <summary>
    ''' Every network type other than ftProduction counts as injection here.
    ''' </summary>
    Private ReadOnly Property IsEditingInjection As Boolean
        Get
            Return Not IsEditingProduction
        End Get
    End Property


#End Region

#Region "Constuctor"

    Private m_WellPropertiesForOtherDeclines As New List(Of WellProperties)

    Private m_GlobalControlDisableApplied As Boolean = False


    Public Sub New()

        MyBase.New 'MUST BE DONE BEFORE ANY CODE

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Until m_Initialising is cleared below, validating handlers exit at once, so events
        ' raised while InitializeComponent fills the controls write nothing to the well.
        ApplyOSFontFiltered(Me, {NextEntityButton, PreviousEntityButton, EnlargeButton1, EnlargeButton2, EnlargeButton3, EnlargeButton4, UndockButton1, UndockButton2, UndockButton3, UndockButton4})

        ' **** initialising now ends *****


        m_Initialising = False

        dgvAdjTable.NeverIncludeHeaderText_Evvezo = True

        ' The base form's name handler writes the well's name, as on the other entity forms.
        AddHandler wf1_name.Validating, AddressOf EntityName_Validating

        ' Gives the base class a reference to this form's RemarksTextBox through a base field,
        ' since the control is declared on the derived form.
        m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject = RemarksTextBox


        frmMainV2.Instance.SetHelpTopicID(Me, 1057) 'generic help topic


        CreateControlArrays()

        OnstreamDatePicker.Format = DateTimePickerFormat.Custom
        ' The two date pickers below and the grid's DateColumn all use the application's stored
        ' date format, so every date on the form is shown the same way.
        OnstreamDatePicker.CustomFormat = FUTUREApplication.Instance.StoredDateFormat

        JoinTableDateTimePicker.Format = DateTimePickerFormat.Custom
        JoinTableDateTimePicker.CustomFormat = FUTUREApplication.Instance.StoredDateFormat

        JoinHistoryDateTimePicker.Format = DateTimePickerFormat.Custom
        JoinHistoryDateTimePicker.CustomFormat = FUTUREApplication.Instance.StoredDateFormat

        DateColumn.DefaultCellStyle.Format = FUTUREApplication.Instance.StoredDateFormat

        'embedded charts
        m_RateChartForm.HostControlWhenEmbedded = RateChartContainer
        ' The chart forms already exist at this point, because VB runs field initializers after
        ' MyBase.New and before the rest of the constructor; each chart is placed in its own
        ' container on the form.
        m_WcCumChartForm.HostControlWhenEmbedded = WcCumChartContainer
        m_OilRateCumChartForm.HostControlWhenEmbedded = RateCumChartContainer
        m_PZChartForm.HostControlWhenEmbedded = PZChartContainer
        m_FGLRChartForm.HostControlWhenEmbedded = FGLRChartContainer

        ' Holds the five chart forms in the order they are added, so the loop below can mark them
        ' all as embedded after their host controls are set.
        chartsCollection = New List(Of InteractiveChartForm)
        chartsCollection.Add(m_RateChartForm)
        chartsCollection.Add(m_WcCumChartForm)
        chartsCollection.Add(m_OilRateCumChartForm)
        chartsCollection.Add(m_PZChartForm)
        chartsCollection.Add(m_FGLRChartForm)

        For Each chart As InteractiveChartForm In chartsCollection
            chart.Embedded = True
        Next

        ' The rate-time chart starts as the main chart.
        mainChart = m_RateChartForm

        ' Each tab page gets its own help topic ID, while the form itself keeps 1057.
        frmMainV2.Instance.SetHelpTopicID(Me, 1057)
        frmMainV2.Instance.SetHelpTopicID(BasicSettingsTab, 1052)
        frmMainV2.Instance.SetHelpTopicID(ConstraintsTab, 1156)    'constraints
        frmMainV2.Instance.SetHelpTopicID(TableTabPage, 1056)
        frmMainV2.Instance.SetHelpTopicID(_SSTab1_OilDeclineTabPage, 1040)    'decline
        frmMainV2.Instance.SetHelpTopicID(_SSTab1_GasTabPage, 1027) 'gas
        frmMainV2.Instance.SetHelpTopicID(ChartsTabPage, 1042)    'charts
        frmMainV2.Instance.SetHelpTopicID(_SSTab1_TabPage5, 1055) ' VLP tab


        'Undocking and enlarge context menu
        dgvAdjTable.ContextMenuStrip = UndockableControlContextMenuStrip
        ' The adjustments grid and the remarks box share one context menu for undocking and
        ' enlarging.
        RemarksTextBox.ContextMenuStrip = UndockableControlContextMenuStrip


        'new coloring scheme
        wf1_name.BackColor = commonPropertiesColor
        ' These controls get commonPropertiesColor, which sets them apart by color from the other
        ' inputs.
        wf1_res.BackColor = commonPropertiesColor
        wf1_par.BackColor = commonPropertiesColor
        CashFlowComboBox.BackColor = commonPropertiesColor
        currencyComboBox.BackColor = commonPropertiesColor
        ProjectsComboBox.BackColor = commonPropertiesColor
        ProjectGroupOverridingComboBox.BackColor = commonPropertiesColor


        Return

    End Sub

#End Region

#Region "entity specific form handlers"

    ''' <summary>
    ''' Returns MyModelEntity converted to Well; IsEditingProduction reads the parent network
    ''' through it.
    ''' </summary>
    Public ReadOnly Property GUIWellSegment() As Well
        Get
            Return MyModelEntity
        End Get
    End Property

    ''' <summary>
    ''' Returns MyScenarioEntity converted to WellProperties; a_cutTextBox_Validating writes its
    ''' cut-model value into this object.
    ''' </summary>
    Public ReadOnly Property DataWellSegment() As WellProperties
        Get
            Return MyScenarioEntity
        End Get

    End Property

    ''' <summary>
    ''' Created by field initializers, so they exist before the constructor assigns their host
    ''' controls.
    ''' </summary>
    Private m_PZChartForm As New InteractivePZChartForm
    Private m_OilRateCumChartForm As New InteractiveOilRateCumChartForm
    Private m_RateChartForm As New InteractiveRateTimeChartForm
    Private m_WcCumChartForm As New InteractiveBSWCumChartForm
    Private m_FGLRChartForm As New InteractiveFGLRChartForm

    ''' <summary>
    ''' Fills the control lists and changes nothing on screen. It is called once, from the
    ''' constructor; List.Add does not check for duplicates, so a second call would add each control
    ''' again.
    ''' </summary>
    Private Sub CreateControlArrays()
        'adjustments table
        With tableControls
            'these are used because the leftmost controls on the table section of the form are a frame for one option and a frame with no caption for another option

            .Add(Label15) 'time labels over the joints frame
            .Add(Label17)

            .Add(tableRunNameBox) 'table controls
            .Add(tableBrowse)
            .Add(tableEntityNameCombo)

            .Add(tableJoinFrame)

            .Add(Label21)
            .Add(viewChartButton)

            .Add(TableTypeGroupBox)
            .Add(dgvAdjTable)
            .Add(TableLookupGroupBox1)

        End With


        ' Frames used by the oil/water decline model; the gas-only and shared gas lists follow.
        oilWaterDeclineControls.Add(LiquidCalculationTypeFrame)
        oilWaterDeclineControls.Add(cutDeclineFrame)
        oilWaterDeclineControls.Add(rateDeclineFrame)
        oilWaterDeclineControls.Add(LiquidRateAtStartGroupBox)
        oilWaterDeclineControls.Add(LiquidRateAtEndGroupBox)
        oilWaterDeclineControls.Add(declineFGLRframe)
        oilWaterDeclineControls.Add(gorTrendFrame)
        oilWaterDeclineControls.Add(FGLRparametersFrame)
        oilWaterDeclineControls.Add(InitialOptionsGroupBox)


        gasOnlyDeclineControls.Add(CgrWgrAtStartGroupBox)
        gasOnlyDeclineControls.Add(CgrWgrAtEndGroupBox)

        'Collections associated with both Gas rate and CGR or WGR
        'Oil
        oilWaterOrGasDeclineControls.Add(gasRateDeclineFrame)
        'Both
        oilWaterOrGasDeclineControls.Add(DeclineRateOrUrGroupBox)
        oilWaterOrGasDeclineControls.Add(InitialOptionsGroupBox_Gas)

        ' The start and end rates, ratios, cumulatives, plateau ends and UR-or-decline boxes,
        ' which the list name ties to automatic fitting.
        With declineControlsDisabledForAutoFit
            .Add(urOrDeclineCutTextBox)
            .Add(urOrDeclineRateTextBox)
            .Add(urOrDeclineGasRateTextBox)
            .Add(cumOilAtCutStartTextBox)
            .Add(cumOilAtRateStartTextBox)
            .Add(cumGasAtRateStartTextBox)
            .Add(plateauEnd_CutTextBox)
            .Add(plateauEnd_RateTextBox)
            .Add(plateauEnd_GasRateTextBox)
            .Add(WcAtStartTextBox)
            .Add(OilRateAtDeclineStartTextBox)
            .Add(GasRateAtDeclineStartTextBox)
            .Add(LiquidRateAtStartTextBox)
            .Add(LiquidRateAtEndTextBox)
            .Add(gorAtStartTextBox)
            .Add(gorAtEndTextBox)
            .Add(CgrAtStartTextBox)
            .Add(CgrAtEndTextBox)
            .Add(WgrAtStartTextBox)
            .Add(WgrAtEndTextBox)
        End With

        With reservoirModelControls

            'Gas and oil saturation tables
            .Add(wf1_weight)

            .Add(Label7)
            .Add(Label38)

        End With

        'N.B. slightly "hacky" ... PVT table = oil table ... but better to use that entitiy name because odi table has already been inbuilt into the software
        With tableOrReservoirControls

        End With

        ' The three cumulative-at-start boxes for oil, gas and water.
        With cumulativesAtStartControls
            .Add(oilCumAtStartTextBox)
            .Add(gasCumAtStartTextBox)
            .Add(waterCumAtStartTextBox)
        End With

        ' Model-type options, oil density, the rate, cut and GOR constraints with their labels and
        ' units, the TGLR options and the reserves multiplier, grouped under the
        ' production-network list.
        With prodNetworkControls
            .Add(wf2_opt_res)
            .Add(wf2_opt_gas)
            .Add(wf2_opt_decline)
            .Add(OilDensityGroupBox)

            .Add(_wf1_maxrates_1) 'constraints min and max
            .Add(_wf1_maxrates_3)
            .Add(_wf1_maxrates_5)
            .Add(_wf1_maxrates_6)

            .Add(MinTglrTextBox)
            .Add(wf1_watercut)
            .Add(wf1_gor)
            .Add(maxOilRateLabel)
            .Add(TGLRrequirementGroupBox)
            .Add(maxLiquidRateLabel)
            .Add(maxLiftGasLabel)
            .Add(MinTglrGroupBox)
            .Add(AbandonmentCutLabel)
            .Add(AbandonmentGORLabel)
            .Add(wf1_units1)
            .Add(wf1_units3)
            .Add(wf1_units5)
            .Add(wf1_units6)

            .Add(units6)
            .Add(units7)

            'reserves multiplier
            .Add(ReservesMultiplierLabel)
            .Add(reservesMultiplierTextBox)

        End With


        ' The water-rate constraint with its label and units, grouped apart from the
        ' production-only list.
        With notGasInjNetworkControls
            .Add(_wf1_maxrates_2) 'constraints min and max
            .Add(maxWaterRateLabel)
            .Add(wf1_units2)
        End With

        ' The total-gas constraint with its label and units, in its own list.
        With notWaterInjNetworkControls
            .Add(_wf1_maxrates_4)
            .Add(maxTotalGasLabel)
            .Add(wf1_units4)
        End With

        ' The user-specified choice for each start value: watercut, oil rate, gas rate, liquid
        ' rate, CGR/WGR and GOR.
        With radioButtonsForUserSpecifiedOrAuto
            .Add(WcStartUserSpecified)
            .Add(OilRateStartUserSpecified)
            .Add(GasRateStartUserSpecified)

            .Add(LiquidRateAtStartUserSpecifiedRadioButton)
            .Add(CgrWgrStartUserSpecifiedRadioButton)

            .Add(gorAtStartUserSpecifiedOption)
        End With

    End Sub

    ''' <summary>
    ''' The five embedded chart forms, in the order the constructor added them.
    ''' </summary>
    Private chartsCollection As List(Of InteractiveChartForm)

    Private m_mainChart As InteractiveChartForm

    Private tableControls As New List(Of Control)

    Private oilWaterDeclineControls As New List(Of Control)


    Private oilWaterOrGasDeclineControls As New List(Of Control)

    Private gasOnlyDeclineControls As New List(Of Control)

    Private declineControlsDisabledForAutoFit As New List(Of Control)

    Private cumulativesAtStartControls As New List(Of Control)

    Private tableOrReservoirControls As New List(Of Control)

    Private reservoirModelControls As New List(Of Control)

    Private prodNetworkControls As New List(Of Control)

    Private notGasInjNetworkControls As New List(Of Control)

    Private notWaterInjNetworkControls As New List(Of Control)

    Private radioButtonsForUserSpecifiedOrAuto As New List(Of RadioButton)


#End Region

#Region "Other"

    ''' <summary>
    ''' True from construction until the constructor clears it, which blocks writes from validating
    ''' handlers while the form is being built.
    ''' </summary>
    Private m_Initialising As Boolean = True


    ''' <summary>
    ''' The handler takes plain EventArgs, which VB accepts by relaxed delegate conversion, so it
    ''' cannot set Cancel and focus always leaves the box. For example, typing 2.5 stores ac = 2.5,
    ''' recomputes the dependent decline values and notifies listeners.
    ''' </summary>
    Private Sub a_cutTextBox_Validating(eventSender As Object, eventArgs As EventArgs) Handles a_cutTextBox.Validating
        Try
            ' The m_ReadingFormDataFromEntity flag stops the text set while loading the form from
            ' being written back to the well. VB's Or evaluates both flags.
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' Text that is not numeric, such as "abc" or an empty box, leaves the stored ac
            ' unchanged and shows no message.
            If Not IsNumeric(a_cutTextBox.Text) Then Exit Sub
            DataWellSegment.ProductionModel.OilWaterDeclineModel.CutModel.ac = ftCDbl(a_cutTextBox.Text)

            ' Runs after ac is stored, so the cut UR and prediction start are written from the new
            ' value.
            WriteCutURandPredictionStartToDeclineModel()

            ' Tells listeners that the user's edit is finished, so they can refresh from the
            ' changed well.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ' After the error is reported, the exception-handling variant still raises the
            ' completion events, so listeners are notified even when the write failed partway.
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


#End Region

End Class
