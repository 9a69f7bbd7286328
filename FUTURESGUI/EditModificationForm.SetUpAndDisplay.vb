' Lets one form edit either a planned change or a curb, choosing the mode from the runtime type of
' MyModelEntity. SetModelEntity_EntitySpecificPortion records that mode in
' m_IsEditingPlannedChange, registers help topics and fills every combo box.
' ReadFormDataFromEntity_EntitySpecificPortion then copies shared fields into the controls,
' branches to a planned-change or curb reader, and reshapes labels, visibility and tabs to suit
' the mode. Each later step branches on the flag, so setup must run for the current entity before
' data is read. The entity combo's change handler writes the user's choice back, guarded by
' m_initialising and m_ReadingFormDataFromEntity.
Imports FUTURES.Core
Imports System.ComponentModel
''' <summary>
''' The form for changing the data for a planned change or well curtailment
''' </summary>
Partial Friend Class EditModificationForm
    Inherits EditRunEntityForm

#Region "Constructors and Initialisation"
    ''' <summary>
    ''' Creates a new instance of the EditModificationForm
    ''' </summary>
    Public Sub New()


        ' Raised around InitializeComponent so that handlers checking it, such as
        ' change_well_SelectedIndexChanged, ignore events fired while designer properties are
        ' being applied.
        m_initialising = True

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The two entity navigation buttons are passed as exclusions, so they keep their designer
        ' font while the rest of the form takes the OS font.
        FormTools.ApplyOSFontFiltered(Me, {Me.NextEntityButton, Me.PreviousEntityButton})
        m_initialising = False
        ' Gives the base form a reference to this form's remarks box, so base-class code can reach
        ' it without knowing the derived control.
        m_RemarksTextBox_EditRunEntityFormPointerToDerivedFormObject = RemarksTextBox

        ' Under any font other than Segoe UI, both gas labels are reset to plain "CO2 Fraction"
        ' and "H2S Fraction" text; under Segoe UI the designer text is kept.
        If Not FormTools.OSFont.Name.Equals("Segoe UI") Then
            CO2Label.Text = "CO2 Fraction"
            H2SLabel.Text = "H2S Fraction"
        End If

        ' All three date pickers share the application's stored date and time format, so start,
        ' end and repeat-end dates display the same way.
        StartDatePicker.CustomFormat = FUTUREApplication.Instance.StoredDateAndTimeFormat
        EndDatePicker.CustomFormat = FUTUREApplication.Instance.StoredDateAndTimeFormat
        RepeatEndDatePicker.CustomFormat = FUTUREApplication.Instance.StoredDateAndTimeFormat

        ' Attached in code rather than with Handles, so name validation runs through the shared
        ' EntityName_Validating handler.
        AddHandler Me.NameOfChangeBox.Validating, AddressOf EntityName_Validating
    End Sub
#End Region
#Region "Class properties"

    ''' <summary>
    ''' Holds the mode chosen in SetModelEntity_EntitySpecificPortion; it stays False until that
    ''' method has run.
    ''' </summary>
    Public ReadOnly Property IsEditingPlannedChange() As Boolean
        Get
            Return m_IsEditingPlannedChange
        End Get
    End Property

    ''' <summary>
    ''' Defined as the negation of the planned-change flag, so any entity that is not a
    ''' PlannedChange is treated as a curb.
    ''' </summary>
    Public ReadOnly Property IsEditingCurb() As Boolean
        Get
            Return Not m_IsEditingPlannedChange
        End Get
    End Property

    ''' <summary>
    ''' These typed getters all return the same MyScenarioEntity or MyModelEntity object converted
    ''' to a narrower type. The conversion happens when the getter runs, and this file calls the
    ''' curb and planned-change getters only inside the matching branch.
    ''' </summary>
    Public ReadOnly Property MyModificationProperties() As ModificationProperties
        Get
            Return MyScenarioEntity
        End Get
    End Property

    Public ReadOnly Property MyModification() As Modification
        Get
            Return MyModelEntity
        End Get
    End Property
    Public ReadOnly Property MyCurbProperties() As CurbProperties
        Get
            Return MyScenarioEntity
        End Get
    End Property
    Public ReadOnly Property MyCurb() As Curb
        Get
            Return MyModelEntity
        End Get
    End Property

    Public ReadOnly Property MyPlannedChangeProperties() As PlannedChangeProperties
        Get
            Return MyScenarioEntity
        End Get
    End Property

    Public ReadOnly Property MyPlannedChange() As PlannedChange
        Get
            Return MyModelEntity
        End Get
    End Property

#End Region
#Region "Form Set Up Functions"

    ''' <summary>
    ''' Sets up the MyModelEntity object
    ''' </summary>
    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        ' The three project-group override controls are shown or hidden together, following the
        ' parent model's flag.
        If MyModelEntity.ParentModel.ShowProjectGroupOverridingControlsToUser Then
            Me.ProjectGroupLabel.Visible = True
            Me.ProjectGroupOverridingComboBox.Visible = True
            Me.ProjectGroupInfoLabel.Visible = True
        Else
            Me.ProjectGroupLabel.Visible = False
            Me.ProjectGroupOverridingComboBox.Visible = False
            Me.ProjectGroupInfoLabel.Visible = False
        End If

        ' This type test decides the mode for the whole form. SetUpComboBoxes, UpdateFormLabels
        ' and both data readers branch on the flag set here.
        If TypeOf MyModelEntity Is PlannedChange Then
            m_IsEditingPlannedChange = True ' MyModification is PlannedChange
            ' The form and each tab page get their own help topic in planned-change mode, while in
            ' curb mode every page is given the same single topic.
            frmMainV2.Instance.SetHelpTopicID(Me, 1041)
            frmMainV2.Instance.SetHelpTopicID(BasicDataTabPage, 1068)
            frmMainV2.Instance.SetHelpTopicID(ParentEtcTabPage, 1088)
            frmMainV2.Instance.SetHelpTopicID(MultipliersTabPage, 1093)
            frmMainV2.Instance.SetHelpTopicID(Me.RemarksTabPage, 1091)

        Else 'MyModification is Curb
            m_IsEditingPlannedChange = False
            frmMainV2.Instance.SetHelpTopicID(Me, 2000)
            frmMainV2.Instance.SetHelpTopicID(BasicDataTabPage, 2000)
            frmMainV2.Instance.SetHelpTopicID(ParentEtcTabPage, 2000)
            frmMainV2.Instance.SetHelpTopicID(MultipliersTabPage, 2000)
            frmMainV2.Instance.SetHelpTopicID(Me.RemarksTabPage, 2000)
        End If

        ' The lists are filled before any data is read, because the readers select existing items
        ' by object or by text.
        SetUpComboBoxes()

        ' These fields are tinted with the shared-properties colour, separating them visually from
        ' the other inputs.
        Me.NameOfChangeBox.BackColor = commonPropertiesColor
        Me.entityModifiedComboBox.BackColor = commonPropertiesColor
        Me.CashFlowComboBox.BackColor = commonPropertiesColor
        Me.currencyComboBox.BackColor = commonPropertiesColor
        Me.ProjectsComboBox.BackColor = commonPropertiesColor
        Me.ProjectGroupOverridingComboBox.BackColor = commonPropertiesColor
    End Sub

    Private Sub UpdateFormLabels()
        ' Unit strings come from UnitsLabel, so every units caption follows the current unit
        ' system. The gas-rate captions use GasRate_k.
        With Me.UnitsLabel
            Me.change_units1.Text = .LiqRate
            Me.change_units2.Text = .LiqRate
            Me.change_units3.Text = .LiqRate

            Me.change_units4.Text = .GasRate_k
            Me.change_units5.Text = .GasRate_k
            Me.LiftGasUsedUnitsLabel.Text = .GasRate_k
            Me.change_units6.Text = .GasRate_k

            ' The user-defined rate's caption and units are taken from the parent model rather
            ' than from UnitsLabel, because the model names that quantity.
            Me.udfLabel.Text = MyModification.ParentModel.UdfName & " Rate"
            Me.udfUnitsLabel.Text = MyModification.ParentModel.UdfRateUnitsString

            Me.minTGLRunitsLabel.Text = .GasToLiqRatio

            Me.BhpUnitsLabel.Text = .PressureAbs
            Me.ThpUnitsLabel.Text = .PressureAbs

            Me.PgorConstraintUnitsLabel.Text = .GasToLiqRatio
            Me.TgorConstraintUnitsLabel.Text = .GasToLiqRatio

            Me.injGasUnitLabel.Text = .GasRate_k
            Me.injWaterUnitLabel.Text = .LiqRate

            Me.PowerConstraintUnitsLabel.Text = .PowerRate
            Me.GHGConstraintUnitsLabel.Text = .GhgRate

            Me.AbandonmentOilRateUnitsLabel.Text = .LiqRate
            Me.AbandonmentGasRateUnitsLabel.Text = .GasRate_k
            Me.AbandonmentPgorUnitsLabel.Text = .GasToLiqRatio



        End With

        ' Update labels
        Me.WaterCutConstraintLabel.Visible = IsEditingPlannedChange
        Me.WaterCutConstraintTextBox.Visible = IsEditingPlannedChange
        Me.WaterCutConstraintUnitsLabel.Visible = IsEditingPlannedChange

        Me.TgorConstraintLabel.Visible = IsEditingPlannedChange
        Me.TgorConstraintTextBox.Visible = IsEditingPlannedChange
        Me.TgorConstraintUnitsLabel.Visible = IsEditingPlannedChange

        Me.PgorConstraintLabel.Visible = IsEditingPlannedChange
        Me.PgorConstraintTextBox.Visible = IsEditingPlannedChange
        Me.PgorConstraintUnitsLabel.Visible = IsEditingPlannedChange

        Me.CompositionPanel.Visible = IsEditingPlannedChange

        Me.minTGLRGroupBox.Visible = IsEditingPlannedChange
        Me.AbandonmentGroupBox.Visible = IsEditingPlannedChange
        Me.reservesMultiplierTextBox.Visible = IsEditingPlannedChange
        Me.ReservesMultiplierLabel.Visible = IsEditingPlannedChange
        Me.ValueMultiplierTextBox.Visible = IsEditingPlannedChange
        Me.ValueMultiplierLabel.Visible = IsEditingPlannedChange

        Me.PowerUsedMultiplierTextBox.Visible = IsEditingPlannedChange
        Me.PowerUsedMultiplierLabel.Visible = IsEditingPlannedChange

        Me.GHGMultiplierTextBox.Visible = IsEditingPlannedChange
        Me.GHGMultiplierLabel.Visible = IsEditingPlannedChange
        Me.FuelConsumptionMultiplierTextBox.Visible = IsEditingPlannedChange
        Me.FuelConsumptionMultiplierLabel.Visible = IsEditingPlannedChange
        Me.StartDateLabel.Visible = IsEditingCurb
        Me.StartDatePicker.Visible = IsEditingCurb
        ' Row 1 of the activity-group layout holds the start-date row. It is 25 high for curbs and
        ' collapsed to 0 for planned changes, so no blank gap is left where the hidden start date
        ' would be.
        Me.ActivityGroupTableLayoutPanel.RowStyles(1).Height = If(IsEditingCurb, 25, 0)

        Me.UseRampingCheckBox.Visible = IsEditingCurb
        ' Tab pages are added or removed rather than hidden. InsertTabPage and RemoveTabPage only
        ' act when needed, so repeated calls neither duplicate nor fail on a missing page.
        If m_IsEditingPlannedChange Then ' MyModification is PlannedChange
            Me.Label5.Text = "Name of Change"
            Me.Label2.Text = "Well or node to change"
            Me.UptimeLabel.Text = "New Uptime"

            Me.CapacityNoteLabel.Text = "Leave blank for no constraint; 'Unchanged' to keep existing constraint"
            ' Pressure is inserted first at index 2 and Parent at index 4, so the Parent index
            ' counts the Pressure page already inserted.
            Me.InsertTabPage(PressureTabPage, 2)
            Me.InsertTabPage(ParentEtcTabPage, 4)
        Else 'MyModification is Curb
            Me.Label5.Text = "Name of Curb"
            Me.Label2.Text = "Node, Group etc to curb"

            Me.UptimeLabel.Text = "Loss of Uptime"
            ' The wording defaults to "calendar". It becomes "operating" only when the curbed node
            ' exists and its properties in the active scenario have IsCalendarDayConstraint equal
            ' to 0. For example, with that value 0 the note reads "Maximum operating day rate
            ' constraints ...".
            Dim Calendar As String = "calendar"
            If MyCurb.NodeForModification IsNot Nothing Then
                If CType(MyCurb.NodeForModification.ScenarioEntity(Me.ActiveScenario), NodeProperties).IsCalendarDayConstraint = 0 Then
                    Calendar = "operating"
                End If
            End If
            Me.CapacityNoteLabel.Text = "Maximum " & Calendar & " day rate constraints (to be applied along with existing constraints); leave blank for no constraint"
            ' Removing a page detaches it from the tab control while the form's field still refers
            ' to it, so InsertTabPage can restore the same page later.
            RemoveTabPage(PressureTabPage)
            RemoveTabPage(ParentEtcTabPage)
        End If
    End Sub

    Private Sub RemoveTabPage(ByVal TabPageToRemove As TabPage)
        ' Checked first so that calling this for a page that is already absent does nothing.
        If Me.TabControl1.TabPages.Contains(TabPageToRemove) Then
            Me.TabControl1.TabPages.Remove(TabPageToRemove)
        End If
    End Sub

    Private Sub InsertTabPage(ByVal TabPageToInsert As TabPage, ByVal Index As Integer)
        ' Checked first so that a page already present is not added a second time.
        If Not Me.TabControl1.TabPages.Contains(TabPageToInsert) Then
            Me.TabControl1.TabPages.Insert(Index, TabPageToInsert)
        End If
    End Sub

    Private Sub SetUpComboBoxes()
        Dim AModel As Model = MyModelEntity.ParentModel

        ' BeginUpdate and EndUpdate bracket the bulk fill to suppress redrawing. Clear runs first
        ' so that repeated setup does not duplicate items.
        Me.entityModifiedComboBox.BeginUpdate()
        Me.changeParentComboBox.BeginUpdate()
        Me.changeStepparentComboBox.BeginUpdate()

        Me.entityModifiedComboBox.Items.Clear()
        Me.changeParentComboBox.Items.Clear()
        Me.changeStepparentComboBox.Items.Clear()

        If m_IsEditingPlannedChange Then ' MyModification is PlannedChange
            ' A leading blank item at index 0 in the parent and stepparent lists stands for "no
            ' node". ReadFormData_PlannedChangeSpecific selects index 0 when the properties hold
            ' Nothing.
            Me.changeParentComboBox.Items.Add("")
            Me.changeStepparentComboBox.Items.Add("")

            ' Items are gathered from every network in the model. The modifiable list takes all
            ' nodes, while the parent lists take only non-base nodes.
            For Each net As Network In AModel.Networks
                Me.entityModifiedComboBox.Items.AddRange(net.Nodes.ToArray)
                Me.changeParentComboBox.Items.AddRange(net.NonBaseNodes.ToArray)
                Me.changeStepparentComboBox.Items.AddRange(net.NonBaseNodes.ToArray)
            Next

        Else 'MyModification is Curb
            ' Curbs may target any entity with a controllable forecast profile, not just nodes.
            ' This list has no blank item, so selecting index 0 picks the first entity.
            Me.entityModifiedComboBox.Items.AddRange(AModel.GetAllEntityInModelWithControllableForecastProfile.ToArray)
        End If

        Me.entityModifiedComboBox.EndUpdate()
        Me.changeParentComboBox.EndUpdate()
        Me.changeStepparentComboBox.EndUpdate()


        With Me.currencyComboBox
            .BeginUpdate()
            .Items.Clear()

            .Items.AddRange(MyModelEntity.ParentModel.Currencies.ToArray)

            .EndUpdate()
        End With

        With Me.CashFlowComboBox
            .BeginUpdate()
            .Items.Clear()

            .Items.AddRange(MyModelEntity.ParentModel.CashFlows.ToArray)

            .EndUpdate()
        End With

        Utilities.FillProjectComboBox(Me.ProjectsComboBox, Me.ProjectLabel, AModel)
        Utilities.FillProjectGroupComboBox(Me.ProjectGroupOverridingComboBox, Me.ProjectGroupLabel, AModel)


        With Me.ActivityGroupComboBox
            .BeginUpdate()
            .Items.Clear()
            .Items.Add("")
            ' Only group names are listed, behind a blank first item, so an entity with no
            ' activity group shows as empty text.
            .Items.AddRange(MyModelEntity.ParentModel.ActivityGroups.Select(Function(xActGp) xActGp.Name).ToArray)
            .EndUpdate()
        End With

        With Me.ActivityGroupStartLinkComboBox
            .BeginUpdate()
            .Items.Clear()
            ' These two strings are the exact texts the readers assign for start and completion
            ' linkage, so they must stay identical in both places.
            .Items.AddRange({"Link to Group Start", "Link to Group End"})
            .EndUpdate()
        End With

        With Me.ActivityGroupEndLinkComboBox
            .BeginUpdate()
            .Items.Clear()
            .Items.AddRange({"Link to Group Start", "Link to Group End"})
            .EndUpdate()
        End With

        With Me.IntervalUnitComboBox
            .BeginUpdate()
            .Items.Clear()
            ' The repeat unit is later shown by setting Text to RepeatTimeUnit.ToString, so these
            ' entries line up with the enum's names.
            .Items.AddRange({"Year", "Month", "Day"})
            .EndUpdate()
        End With
    End Sub
#End Region
#Region "Form Display Functions"
    Private Sub ReadFormData_PlannedChangeSpecific()
        With MyPlannedChangeProperties
            If .NewParentNode IsNot Nothing Then
                Me.changeParentComboBox.SelectedItem = .NewParentNode
            Else
                Me.changeParentComboBox.SelectedIndex = 0
            End If

            If .NewStepParent IsNot Nothing Then
                Me.changeStepparentComboBox.SelectedItem = .NewStepParent
            Else
                Me.changeStepparentComboBox.SelectedIndex = 0
            End If

            ' A NewUptimeFactor of exactly -999.25 is shown as the text "<Unchanged>" rather than
            ' as a number. Any other value is shown with plain ToString.
            If .NewUptimeFactor = -999.25 Then
                Me.change_uptime.Text = "<Unchanged>"
            Else
                Me.change_uptime.Text = .NewUptimeFactor.ToString
            End If

            ' Cleared first so no previous name remains when PipelineId is empty or the database
            ' lookup returns Nothing.
            Me.tubingNameTextBox.Text = ""
            If .PipelineId <> "" Then
                Dim Pipeline = MyModelEntity.ParentModel.Database.DatabasePipelineFromId(.PipelineId)
                If Pipeline IsNot Nothing Then
                    Me.tubingNameTextBox.Text = Pipeline.LongName
                End If
            End If

            ' Constraint values go through ConvertFromFieldToGuiUnitsString with their physical
            ' quantity, so the text follows the user's unit system. Fractions and other unitless
            ' values use ftOther.
            Me.minTGLRbox.Text = Me.ConvertFromFieldToGuiUnitsString(.TGLRConstraint, PhysicalQuantityList.ftGOR, 1.0, 1.0)
            Me.WaterCutConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.WaterCutConstraint, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.TgorConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.TGORConstraint, PhysicalQuantityList.ftGOR, 1.0, 1.0)
            Me.PgorConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.PGORConstraint, PhysicalQuantityList.ftGOR, 1.0, 1.0)


            'group box with Rates multiplier
            Me.ratesMultiplierTextbox.Text = .RateMultiplier.ToString
            Me.reservesMultiplierTextBox.Text = .ReservesMultiplier.ToString
            Me.ValueMultiplierTextBox.Text = .ValueMultiplier.ToString

            Me.FuelConsumptionMultiplierTextBox.Text = .FuelConsumptionMultiplier.ToString
            Me.PowerUsedMultiplierTextBox.Text = .PowerUsedMultiplier.ToString
            Me.GHGMultiplierTextBox.Text = .GhgMultiplier.ToString

            Me.AbandonmentOilRateTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.AbandonmentOilRate, PhysicalQuantityList.ftLiquidRate, 1.0, 1.0)
            ' The gas-rate field passes 0.001 as the third argument where the other fields pass
            ' 1.0, matching the GasRate_k caption its units label shows.
            Me.AbandonmentGasRateTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.AbandonmentGasRate, PhysicalQuantityList.ftGasRate, 0.001, 1.0)
            Me.AbandonmentWaterCutTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.AbandonmentWaterCut, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.AbandonmentPgorTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.AbandonmentPGOR, PhysicalQuantityList.ftGOR, 1.0, 1.0)

            Me.OilFractionToStepParentTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.OilFractionToStepParent, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.WaterFractionToStepParentTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.WaterFractionToStepParent, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.GasFractionToStepParentTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.GasFractionToStepParent, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.UdfFractionToStepParentTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.UdfFractionToStepParent, PhysicalQuantityList.ftOther, 1.0, 1.0)

            Me.CO2FractionTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.CO2FractionConstraint, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.H2SFractionTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.H2SFractionConstraint, PhysicalQuantityList.ftOther, 1.0, 1.0)

            Me.BhpTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.NewBhp, PhysicalQuantityList.ftPressure, 1.0, 1.0)
            Me.ThpTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.NewThp, PhysicalQuantityList.ftPressure, 1.0, 1.0)
        End With
    End Sub

    ''' <summary>
    ''' Unlike the planned-change path, uptime here is LossOfUptime routed through the unit
    ''' converter, and the rate multiplier is converted instead of shown with ToString.
    ''' </summary>
    Private Sub ReadFormData_CurbSpecific()
        With MyCurbProperties
            Me.change_uptime.Text = Me.ConvertFromFieldToGuiUnitsString(.LossOfUptime, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.ratesMultiplierTextbox.Text = Me.ConvertFromFieldToGuiUnitsString(.RateMultiplier, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.UseRampingCheckBox.Checked = .UseRamping
            ' Only ToGroupEnd shows "Link to Group End"; every other linkage value falls back to
            ' "Link to Group Start".
            If .StartLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd Then
                Me.ActivityGroupStartLinkComboBox.Text = "Link to Group End"
            Else
                Me.ActivityGroupStartLinkComboBox.Text = "Link to Group Start"
            End If
            Me.ActivityGroupStartLagTextBox.Text = .StartLag.ToString
        End With
    End Sub

    ''' <summary>
    ''' Sets this form's fields to be the data in MyModification
    ''' </summary>
    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        ' Fills the fields shared by planned changes and curbs first, then the mode-specific
        ' fields, and finally refreshes labels and enabled state, so those last steps see a fully
        ' populated form.
        With Me.MyModification
            Me.NameOfChangeBox.Text = .Name

            ' group box with boxes common to both CURB and planned change
            Me.MaxWellCountTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(Me.MyModificationProperties.MaxWellCount, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.OmitFromImpactReportCheckBox.Checked = Me.MyModification.OmitFromImpactReport

            ' With no entity set, index 0 is selected. Neither mode puts a blank item in this
            ' list, so index 0 is the first real node or entity.
            If .EntityForModification IsNot Nothing Then
                Me.entityModifiedComboBox.SelectedItem = .EntityForModification
            Else
                Me.entityModifiedComboBox.SelectedIndex = 0
            End If

            ' Project
            If .Project Is Nothing Then
                Me.ProjectsComboBox.SelectedItem = ""
            Else
                Me.ProjectsComboBox.SelectedItem = .Project.Name
            End If

            ' Project Group Overriding
            If .ProjectGroupOverriding Is Nothing Then
                Me.ProjectGroupOverridingComboBox.SelectedItem = ""
            Else
                Me.ProjectGroupOverridingComboBox.SelectedItem = .ProjectGroupOverriding.Name
            End If

            Me.CashFlowComboBox.Text = .CashFlowName
            Me.currencyComboBox.Text = .CurrencyUnit
            If .ActivityGroup IsNot Nothing Then
                ActivityGroupComboBox.Text = .ActivityGroup.Name
            Else
                ActivityGroupComboBox.Text = ""
            End If

        End With

        With Me.MyModificationProperties
            ' Both pickers are set straight from the scenario properties, even in planned-change
            ' mode where the start picker is hidden.
            Me.StartDatePicker.Value = .ImplementationDate
            Me.EndDatePicker.Value = .TerminationDate
            ' Cost is shown in millions. For example, a stored cost of 2,500,000 is shown as
            ' "2.5".
            Me.CostTextBox.Text = (.Cost * 0.000001#).ToString

            ' A linked work sequence takes precedence. When there is one, both the dates and cost
            ' captions name it; with only an activity group, just the dates caption names the
            ' group and cost stays "Cost".
            If .ImplementationWork Is Nothing Then
                If MyModification.ActivityGroup Is Nothing Then
                    Me.DatesGroupBox.Text = "Dates"
                    Me.CostGroupBox.Text = "Cost"
                Else
                    Me.DatesGroupBox.Text = "Dates set in " & MyModification.ActivityGroup.Name
                    Me.CostGroupBox.Text = "Cost"
                End If
            Else
                Me.DatesGroupBox.Text = "Dates set in " & .ImplementationWork.ParentSequenceProperties.WorkSequence.Name
                Me.CostGroupBox.Text = "Cost set in " & .ImplementationWork.ParentSequenceProperties.WorkSequence.Name
            End If

            Me.RepeatIntervalBox.Text = Me.ConvertFromFieldToGuiUnitsString(.RepeatInterval, PhysicalQuantityList.ftOther, 1.0, 1.0)
            Me.IntervalUnitComboBox.Text = .RepeatTimeUnit.ToString
            Me.HasRepeatEndDateCheckBox.Checked = .HasRepeatEndDate
            Me.RepeatEndDatePicker.Value = .RepeatEndDate

            ' Rates
            Me._change_maxrates_1.Text = Me.ConvertFromFieldToGuiUnitsString(.OilConstraint, PhysicalQuantityList.ftLiquidRate, 1.0, 1.0)
            Me._change_maxrates_2.Text = Me.ConvertFromFieldToGuiUnitsString(.WaterConstraint, PhysicalQuantityList.ftLiquidRate, 1.0, 1.0)
            Me._change_maxrates_3.Text = Me.ConvertFromFieldToGuiUnitsString(.LiquidConstraint, PhysicalQuantityList.ftLiquidRate, 1.0, 1.0)
            Me._change_maxrates_4.Text = Me.ConvertFromFieldToGuiUnitsString(.TotalGasConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1.0)
            Me._change_maxrates_5.Text = Me.ConvertFromFieldToGuiUnitsString(.LiftGasConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1.0)
            Me.LiftGasUsedTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.LiftGasUsedConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1.0)
            Me._change_maxrates_6.Text = Me.ConvertFromFieldToGuiUnitsString(.ProdGasConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1.0)
            ' The user-defined rate takes its physical quantity and conversion multiplier from the
            ' parent model instead of a fixed quantity.
            Me.UdfConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.UdfConstraint, Me.MyModification.ParentModel.UdfRatePhysicalQuantity, Me.MyModification.ParentModel.UdfRateFieldToMetricConversionMultiplier, 1.0)

            Me.injGasConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.InjectionGasConstraint, PhysicalQuantityList.ftGasRate, 0.001, 1.0)
            Me.injWaterConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.InjectionWaterConstraint, PhysicalQuantityList.ftLiquidRate, 1.0, 1.0)
            Me.powerConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.PowerSuppliedConstraint, PhysicalQuantityList.ftOther, 1.0, 1.0)

            Me.GHGConstraintTextBox.Text = Me.ConvertFromFieldToGuiUnitsString(.GhgConstraint, PhysicalQuantityList.ftOther, 1.0, 1.0)

            ' Same fallback as the start linkage: any value other than ToGroupEnd shows "Link to
            ' Group Start".
            If .CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd Then
                Me.ActivityGroupEndLinkComboBox.Text = "Link to Group End"
            Else
                Me.ActivityGroupEndLinkComboBox.Text = "Link to Group Start"
            End If
            Me.ActivityGroupEndLagTextBox.Text = .CompletionLag.ToString
        End With

        ' The mode-specific reader runs after the shared fields, so it overwrites change_uptime
        ' and ratesMultiplierTextbox, which both modes fill differently.
        If Me.IsEditingPlannedChange Then
            ReadFormData_PlannedChangeSpecific()
        Else
            ReadFormData_CurbSpecific()
        End If

        UpdateFormLabels()

        ' Called last, after every field has been filled and the labels updated.
        UpdateFormEnabledControls()
    End Sub

#End Region


    Private Sub change_well_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles entityModifiedComboBox.SelectedIndexChanged
        'This procedure is triggered only when the user (not the program code) causes the selected index to change 
        Try
            ' Setting SelectedItem while reading data raises this event too. The guard stops that
            ' from writing back to the entity or raising completion events.
            If m_initialising OrElse m_ReadingFormDataFromEntity Then Exit Sub

            ' The selected item is stored directly as the entity to modify, because the list holds
            ' the node or entity objects themselves.
            MyModification.EntityForModification = entityModifiedComboBox.SelectedItem

            'user changed the well name, so mark the data as modified
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ' After reporting the error, the completion events are still raised, but through the
            ' _WithExceptionHandling variant rather than the plain call used in the Try block.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'user changed the well name, so mark the data as modified
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

End Class
