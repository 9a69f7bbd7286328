''' <summary>
''' An edit form for one inter-tank flow between two reservoirs, which loads its controls from the
''' scenario presentation model and writes user edits back through event handlers. The base class
''' first calls SetModelEntity_EntitySpecificPortion to set unit labels and reservoir lists, then
''' ReadFormDataFromEntity_EntitySpecificPortion to load values. Every handler exits early while
''' m_initialising or m_ReadingFormDataFromEntity is set, so filling controls from code does not
''' write back. After a write, each handler raises the entity's user-action completion events; on
''' any exception it reports the error and raises the exception-handling variant instead. The
''' calculation-start choice is written to the scenario properties object, while the other fields go
''' through the presentation model.
''' </summary>
Class EditInterTankFlow
    Inherits EditRunEntityForm

    ''' <summary>
    ''' Guard checked by every handler; it is true only while the constructor runs.
    ''' </summary>
    Private m_initialising As Boolean = False

    Public Sub New()
        m_initialising = True   ' Want to prevent the SetFontForValueDifferences() routine being triggered during the InitializeComponent routine(this runs other stuff that recursively hits the other sub 'setting field values' stuff)

        InitializeComponent()
        ' Marks the name, source and end controls with the common-properties colour from the base
        ' form, to show they are entity-level settings. This runs while the guard is still set.
        SetBackColorForGUIEntityLevelProperties()
        m_initialising = False
    End Sub

    Private ReadOnly Property GuiInterTankFlow As Core.InterTankFlow
        Get
            Return MyModelEntity
        End Get
    End Property

    ''' <summary>
    ''' Typed view of the scenario entity, used only by the radio button handler, which writes to it
    ''' directly rather than through the presentation model.
    ''' </summary>
    Private ReadOnly Property DataInterTankFlow As Core.InterTankFlowProperties
        Get
            Return MyScenarioEntity
        End Get
    End Property

    Private ReadOnly Property InterTankFlowPM As Core.InterTankFlowPresentationModel
        Get
            Return CType(MyScenarioPM, Core.InterTankFlowPresentationModel)
        End Get
    End Property

    Private Sub SetBackColorForGUIEntityLevelProperties()
        NameTextBox.BackColor = commonPropertiesColor
        SourceComboBox.BackColor = commonPropertiesColor
        EndComboBox.BackColor = commonPropertiesColor
    End Sub

    Friend Overrides Sub SetModelEntity_EntitySpecificPortion()
        ' Unit labels and reservoir lists must be in place before the load step selects items and
        ' fills values.
        UpdateFormLabels()

        UpdateReservoirComboBoxes()
    End Sub

    Private Sub UpdateFormLabels()
        HydrostaticUnitsLabel.Text = UnitsLabel.PressureAbs
        OilIndexUnitsLabel.Text = UnitsLabel.LiquidProductivityIndex
        GasIndexUnitsLabel.Text = UnitsLabel.GasProductivityIndex
        WaterIndexUnitsLabel.Text = UnitsLabel.LiquidProductivityIndex
    End Sub

    Private Sub UpdateReservoirComboBoxes()
        ' Both combo boxes get the same names, in ParentModel.Reservoirs order, so this form
        ' allows source and end to name the same reservoir.
        Dim reservoirNames = (From r In ParentModel.Reservoirs
                              Select r.Name).ToArray()

        SourceComboBox.AddItems(reservoirNames, True, False, True)
        EndComboBox.AddItems(reservoirNames, True, False, True)
    End Sub

    Protected Overrides Sub ReadFormDataFromEntity_EntitySpecificPortion()
        With InterTankFlowPM
            NameTextBox.Text = .Name
            ' Setting SelectedItem fires SelectedIndexChanged, and that handler's guard stops the
            ' value being written straight back.
            SourceComboBox.SelectedItem = .SourceReservoirName
            EndComboBox.SelectedItem = .EndReservoirName

            ' Both buttons come from one flag, so exactly one is checked after loading.
            FromEquilibriumRadioButton.Checked = .IsPressureCalculatedFromInitialEquilibrium
            PredictionStartRadioButton.Checked = Not .IsPressureCalculatedFromInitialEquilibrium

            HydrostaticTextBox.Enabled = Not .IsPressureCalculatedFromInitialEquilibrium

            HydrostaticTextBox.Text = .HydrostaticPressureDrop
            OilIndexTextBox.Text = .OilFlowIndex
            GasIndexTextBox.Text = .GasFlowIndex
            WaterIndexTextBox.Text = .WaterFlowIndex
            RemarksTextBox.Text = .Remarks

            Dim controlEnableSetting As Boolean
            ' When either reservoir is not on material balance, the explanation text changes and
            ' all the flow inputs below are disabled, but their values are still shown.
            If .IsValidWithSourceAndEndMaterialBalances Then
                FlowRateCalculationExplanationLabel.Text = "Oil etc flow rate from Source Reservoir to  End Reservoir  = (Oil etc Flow Index) x (Source Pressure - End Pressure - Hyrdrostatic Pressure Drop)" &
                                                           vbCrLf & vbCrLf
                controlEnableSetting = True
            Else
                FlowRateCalculationExplanationLabel.Text = "InterTankFlow is DISABLED (in the current Scenario) until both Source and End Reservoirs are set to use material balance calculations. " &
                                                           vbCrLf & vbCrLf
                controlEnableSetting = False
            End If

            ' Disabling a container also disables the controls inside it.
            GroupBox1.Enabled = controlEnableSetting
            HydrostaticDropLabel.Enabled = controlEnableSetting
            ' The calculation-start choice set above and the material balance check together decide
            ' the final enabled state of the hydrostatic box.
            HydrostaticTextBox.Enabled = controlEnableSetting AndAlso Not .IsPressureCalculatedFromInitialEquilibrium
            HydrostaticUnitsLabel.Enabled = controlEnableSetting
            OilIndexLabel.Enabled = controlEnableSetting
            OilIndexTextBox.Enabled = controlEnableSetting
            OilIndexUnitsLabel.Enabled = controlEnableSetting
            GasIndexLabel.Enabled = controlEnableSetting
            GasIndexTextBox.Enabled = controlEnableSetting
            GasIndexUnitsLabel.Enabled = controlEnableSetting
            WaterIndexLabel.Enabled = controlEnableSetting
            WaterIndexTextBox.Enabled = controlEnableSetting
            WaterIndexUnitsLabel.Enabled = controlEnableSetting
        End With
    End Sub

    Private Sub ReservoirComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SourceComboBox.SelectedIndexChanged, EndComboBox.SelectedIndexChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If sender Is SourceComboBox Then
                ' If nothing is selected, CStr(Nothing) gives Nothing, and that is what the
                ' presentation model receives.
                InterTankFlowPM.SourceReservoirName = CStr(SourceComboBox.SelectedItem)
            ElseIf sender Is EndComboBox Then
                InterTankFlowPM.EndReservoirName = CStr(EndComboBox.SelectedItem)
            End If

            ' Raised after either combo box changes, so other views can refresh from the new
            ' reservoir link.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ' The error is reported and completion events are still raised, so the rest of the GUI
            ' is not left waiting on a failed edit.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub CalculationStartRadioButton_Click(sender As Object, e As EventArgs) Handles PredictionStartRadioButton.Click, FromEquilibriumRadioButton.Click
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim ctrl = CType(sender, RadioButton)
            ' Acts only when the clicked button ends up checked, so one click gives one write.
            If Not ctrl.Checked Then Exit Sub

            If ctrl Is FromEquilibriumRadioButton Then
                ' True means the calculation starts from initial equilibrium. On the next load
                ' this disables the hydrostatic pressure drop box.
                DataInterTankFlow.StartFromInitialEquilibrium = True
            Else
                DataInterTankFlow.StartFromInitialEquilibrium = False
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' e.Cancel is never set, so focus always leaves the control. If a setter throws, the catch
    ''' block reports the error and the text stays as typed until the next load.
    ''' </summary>
    Private Sub TextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles _
        NameTextBox.Validating,
        RemarksTextBox.Validating,
        SourceComboBox.Validating,
        EndComboBox.Validating,
        HydrostaticTextBox.Validating,
        OilIndexTextBox.Validating,
        GasIndexTextBox.Validating,
        WaterIndexTextBox.Validating

        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            ' The presentation model is read once and used by every branch.
            Dim pm = InterTankFlowPM

            If sender Is NameTextBox Then
                pm.Name = NameTextBox.Text
            ElseIf sender Is RemarksTextBox Then
                pm.Remarks = RemarksTextBox.Text
            ElseIf sender Is HydrostaticTextBox Then
                pm.HydrostaticPressureDrop = HydrostaticTextBox.Text
            ElseIf sender Is OilIndexTextBox Then
                pm.OilFlowIndex = OilIndexTextBox.Text
            ElseIf sender Is GasIndexTextBox Then
                pm.GasFlowIndex = GasIndexTextBox.Text
            ElseIf sender Is WaterIndexTextBox Then
                pm.WaterFlowIndex = WaterIndexTextBox.Text
            ElseIf sender Is SourceComboBox Then
                ' only modified by SelectedIndexChanged eventhandler
            ElseIf sender Is EndComboBox Then
                ' only modified by SelectedIndexChanged eventhandler
            End If

            ' Raised for every sender, including the combo boxes, whose branches write nothing
            ' here.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

End Class
