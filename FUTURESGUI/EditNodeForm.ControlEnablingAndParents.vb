Imports FUTURES.Core
Imports System.ComponentModel

Partial Friend Class EditNodeForm
    Inherits EditRunEntityForm

    Private Sub UpdateFormEnabledControls()
        ' This is True for every calculation type except NoCalc. It controls the shared pressure
        ' groups, not the per-type input groups.
        Dim pressureCalcSuccess As Boolean    'Temporary variable to hold result of pressure calculation test for triggering enabling/disabling of controls


        ' Only unapproved entities can be edited. Any other approval state disables every control
        ' on every tab and returns early, so none of the status-based enabling below can unlock
        ' the form.
        If MyModelEntity.ApprovalStatus = EntityInModel.ApprovalStates.Working Then
            pf1_name.BackColor = commonPropertiesColor
            For Each tp As TabPage In TabControl1.TabPages
                For Each c As Control In tp.Controls
                    c.Enabled = True
                Next
            Next
        Else
            pf1_name.BackColor = MyModelEntity.ApprovalColor
            For Each tp As TabPage In TabControl1.TabPages
                For Each c As Control In tp.Controls
                    c.Enabled = False
                Next
            Next
            'Exit out of method
            gridConversionFactors.ClearSelection()
            ' Returning here skips the per-status settings, which leaves the tab pages' own
            ' Enabled state as it was before.
            Exit Sub

        End If

        ' The status cases set tab pages and basic data controls one way or the other, so each
        ' call gives a full result without depending on earlier calls.
        Select Case DataNode.Status
            Case NodeStates.Disabled
                'Disable all tab pages except the Settings and Remarks pages
                For Each tp As TabPage In TabControl1.TabPages
                    tp.Enabled = False
                Next

                gridConversionFactors.ClearSelection()
                SettingsTab.Enabled = True
                RemarksTab.Enabled = True

                'Disable all controls
                ConstraintsGroupBox.Enabled = False
                ' A node that is off keeps only the active checkbox and the name editable, so it
                ' can still be switched back on or renamed.
                For Each c As Control In BasicDataGroupBox.Controls
                    If c Is pf1_activecheck Or c Is pf1_name Then
                        c.Enabled = True
                    Else
                        c.Enabled = False
                    End If
                Next
            ' Every status except NodeOff lands here, including NodeCalcsOff.
            Case Else
                For Each tp As TabPage In TabControl1.TabPages
                    tp.Enabled = True
                Next
                'Enable all basic data controls
                ConstraintsGroupBox.Enabled = True
                For Each c As Control In BasicDataGroupBox.Controls
                    c.Enabled = True
                Next
                'Enable checkbox to say this is a sales point
                IsSalesPointCheckBox.Enabled = True
                ' The Sales tab is usable only for nodes marked as a sales point.
                If GUINode.IsSalesPoint = True Then
                    SalesTabPage.Enabled = True
                Else
                    SalesTabPage.Enabled = False
                End If

                'Enable choice of lift gas method
                If DataNode.IsLiftGasSupply = True Then
                    LiftGasMethodGroupBox.Enabled = True
                Else
                    LiftGasMethodGroupBox.Enabled = False
                End If

                'Enable fuel composition data if this node is a power generator
                If DataNode.IsPowerGenerator = True Then
                    fuelOilTextBox.Enabled = True
                    fuelGasTextBox.Enabled = True
                    fuelOilLabel.Enabled = True
                    fuelGasLabel.Enabled = True
                    powerInfoLabel.Enabled = True
                    fuelGasUnitsLabel.Enabled = True
                    fuelOilUnitsLabel.Enabled = True
                Else
                    fuelOilTextBox.Enabled = False
                    fuelGasTextBox.Enabled = False
                    fuelOilLabel.Enabled = False
                    fuelGasLabel.Enabled = False
                    powerInfoLabel.Enabled = False
                    fuelGasUnitsLabel.Enabled = False
                    fuelOilUnitsLabel.Enabled = False
                End If

                'Enable GHG emissions data if this node is a GHG source
                If DataNode.IsGhgSource = True Then
                    CalculateGHGFromCompositionRadioButton.Enabled = True
                    SpecifyGHGValuesRadioButton.Enabled = True
                Else
                    'Change on 2024-10-30 to allow control of emissions for all network nodes, not just those flagged as being GHG emissions sources
                    CalculateGHGFromCompositionRadioButton.Enabled = True
                    SpecifyGHGValuesRadioButton.Enabled = True
                End If
                'Enable GHG Emission data if not calculated from input composition
                GHGEmissionValuesPanel.Enabled = Not DataNode.CalculateGhgFromCompositionFlag

                'Set pressure calculation tab enabled state according to tests performed earlier
                If DataNode.PressureCalcType = NodeProperties.PressureCalcTypes.None Then
                    pressureCalcSuccess = False
                Else
                    pressureCalcSuccess = True
                End If
                FprDataCheckBox.Enabled = pressureCalcSuccess
                PCalcGroupBox.Enabled = pressureCalcSuccess
                PressureLimitGroupBox.Enabled = pressureCalcSuccess
                ConstraintScalingGroupBox.Enabled = pressureCalcSuccess

                ' Each calculation type shows only its own input group. NoCalc passes Nothing so
                ' that every group is hidden. A type not listed here leaves the groups as they
                ' were.
                Select Case DataNode.PressureCalcType
                    Case NodeProperties.PressureCalcTypes.None
                        'Nothing to do here as all controls already hidden, but best form to  include case to detect any other pressure calc types implemented in future
                        HideAllPressureCalcInputGroupsExcept(Nothing)
                    Case NodeProperties.PressureCalcTypes.VfpTable
                        HideAllPressureCalcInputGroupsExcept(VFPInputGroupBox)
                        'Allow VLP chart to be viewed if valid pipeline link has been made
                        If String.IsNullOrWhiteSpace(DataNode.TopPipelineId) = False Then
                            viewVLPChartButton.Enabled = True
                        Else
                            viewVLPChartButton.Enabled = False
                        End If
                    Case NodeProperties.PressureCalcTypes.Linear
                        HideAllPressureCalcInputGroupsExcept(PipelineLinearCoefficentsGroupBox)
                    Case NodeProperties.PressureCalcTypes.HeadVsLiquidRateTable
                        HideAllPressureCalcInputGroupsExcept(LiquidHeadDGV)
                    Case NodeProperties.PressureCalcTypes.CompressionRatioVsGasRateTable
                        HideAllPressureCalcInputGroupsExcept(GasCompressionDGV)
                End Select


                'Conversion factor data grid enabled if appropriate
                If DataNode.UseTransformationFactors = True Then
                    gridConversionFactors.Enabled = True
                Else
                    gridConversionFactors.ClearSelection()
                    gridConversionFactors.Enabled = False
                End If

                'Set carry through group disabled for head nodes
                If GUINode.IsHeadNode = False Then

                    ' Carry-through and two-parent uptime only make sense once a step-parent
                    ' exists. The group title shows which node the diverted fraction goes to.
                    If GUINode.StepParentNode IsNot Nothing Then
                        CarryThroughGroupBox.Text = "Fraction Diverted to Step-Parent Node (" & GUINode.StepParentNode.Name & ")"
                        CarryThroughGroupBox.Enabled = True
                        TwoParentUptimeGroupBox.Enabled = True
                    Else
                        CarryThroughGroupBox.Text = "Fraction Diverted to Step-Parent Node (not specified)"
                        CarryThroughGroupBox.Enabled = False
                        TwoParentUptimeGroupBox.Enabled = False
                    End If

                    StepParentComboBox.Enabled = True
                    StepParentLabel.Enabled = True

                    'Manage enabled state of carry through UDF settings
                    If DataNode.TopChoke.FractionToStepParent = Choke.FractionToStepParentOptions.Fixed Then
                        UdfCarryThroughTextBox.Enabled = True
                        UdfFractionLabel.Enabled = True
                    Else
                        UdfCarryThroughTextBox.Enabled = False
                        UdfFractionLabel.Enabled = False
                    End If

                    'Manage visibility of single variable/fixed carry through radio buttons that only apply to networks
                    If GUINode.ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                        SingleVariableFractionRadioButton.Enabled = True
                        FixedFractionsRadioButton.Enabled = True
                    Else
                        SingleVariableFractionRadioButton.Enabled = False
                        FixedFractionsRadioButton.Enabled = False
                    End If
                Else
                    ' Head nodes have no step-parent, so carry-through and step-parent choice are
                    ' locked for them.
                    CarryThroughGroupBox.Enabled = False
                    CarryThroughGroupBox.Text = "Fraction to Step-Parent (not applicable to Head Nodes)"

                    StepParentComboBox.Enabled = False
                    StepParentLabel.Enabled = False
                End If


                pf1_name.Enabled = True
                pf1_name.ReadOnly = False
                ' Uptime is enabled here first. The DependentOnTopChoke check below must stay
                ' after this line so it can disable it again.
                pf1_uptime.Enabled = True
                pf1_uptime.ReadOnly = False
                pf1_uptime.BackColor = SystemColors.Window
                ParentNodeComboBox.BackColor = commonPropertiesColor
                If GUINode.IsHeadNode = True Then
                    ' A head node has no parent, so parent choice, cross-network choice, delete
                    ' and dependent uptime are all locked.
                    ParentNodeComboBox.Enabled = False
                    otherNetworkCheck.Enabled = False
                    DeleteButton.Enabled = False
                    DependentUptimeRadioButton.Enabled = False
                Else
                    ParentNodeComboBox.Enabled = True
                    otherNetworkCheck.Enabled = True
                    ' A new entity that has not been saved yet cannot be deleted, even when it is
                    ' not a head node.
                    DeleteButton.Enabled = Not NewEntityFlag
                    DependentUptimeRadioButton.Enabled = True
                End If


                'Disable Two Parent Uptime settings if not relevant
                If DataNode.UptimeOption <> NodeProperties.UptimeOptions.ProductOfUptimeFactorAndParentalUptime Then TwoParentUptimeGroupBox.Enabled = False

                If DataNode.UptimeOption = NodeProperties.UptimeOptions.DependentOnTopChoke Then
                    'Uptime percentage is defined implicitly by the entered network choke forecast, and should not be user-editable
                    pf1_uptime.Enabled = False
                End If

                'Set GHG controls if GHGSourceCheckBox is checked for this node
                CalculateGHGFromCompositionRadioButton.Enabled = GHGSourceCheckBox.Checked
                SpecifyGHGValuesRadioButton.Enabled = GHGSourceCheckBox.Checked
                'Also reset GHG values data panel enabled state to make sure it is appropriate
                GHGEmissionValuesPanel.Enabled = SpecifyGHGValuesRadioButton.Checked

                'Disable Coordinates groupbox
                CoordinatesGroupBox.Enabled = False

        End Select


    End Sub

    Private Sub ShowPlannedChangesButton_Click(sender As Object, e As EventArgs) Handles ShowPlannedChangesButton.Click
        'Launch form that shows modifications that are scheduled on this entity

        Try
            ' New rows added in the planned-changes table are pointed at this node through
            ' SetNodeToModifyToThisNode.
            Using plnChForm As New TableEditPlannedChangeForm(MyModelEntity.ParentModel) With {
                .SetInitialParametersForAddedEntity = AddressOf SetNodeToModifyToThisNode
            }
            ' The table is cleared first so that it lists only this node's planned changes.
            plnChForm.EntitiesCollection.Clear()
            'Set linked node as item to be modified
            plnChForm.EntitiesCollection.AddRange(MyModelEntity.AsNode.PlannedChanges)
            ' The target column is read-only, so a change cannot be moved to another entity from
            ' this dialog.
            plnChForm.DGVEditTable.Columns("EntityForModificationName").ReadOnly = True
            plnChForm.ShowDialog(frmMainV2.Instance)
            plnChForm.Close()
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub SetNodeToModifyToThisNode(newEntity As EntityInModel)
        ' The cast throws InvalidCastException if the added entity is not a Modification. The
        ' calling handler catches it and reports it.
        CType(newEntity, Modification).EntityForModification = GUINode
    End Sub


    ''' <summary>
    ''' Changes made while the form is loading or being filled from the entity are ignored, so only
    ''' user clicks change the node status.
    ''' </summary>
    Private Sub pf1_activecheck_CheckedChanged(eventSender As System.Object, eventArgs As System.EventArgs) Handles pf1_activecheck.CheckedChanged
        Try
            If m_Initialising = True Or m_ReadingFormDataFromEntity = True Then Exit Sub


            With DataNode
                If pf1_activecheck.Checked = True Then
                    If Not .Node.IsHeadNode Then
                        'If its a non-head node, only turn back on if parent node is not turned off
                        If .ParentNodeProperties.Status > NodeStates.AncestorDisabled Then
                            'If it's a dependent uptime node, it must be constrained
                            'Just turn on parent node without dependent calculation
                            .Status = NodeStates.Enabled
                        Else
                            'If parent node is not on or only on unconstrained, leave the child off as well
                            .Status = NodeStates.AncestorDisabled
                        End If
                    Else
                        'For head nodes, can just set status to node-on-constrained
                        .Status = NodeStates.Enabled
                    End If
                Else
                    'Overall node is completely turned off
                    .Status = NodeStates.Disabled
                End If
            End With
            ' Listeners are told the action finished on success. On failure the exception-handling
            ' variant is used, so they are still told after an error.
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub


    Private Sub otherNetworkCheck_CheckedChanged(sender As Object, e As EventArgs) Handles otherNetworkCheck.CheckedChanged
        Try
            ' Unlike the other handlers, this one also runs while entity data is being read, so
            ' the combo lists get rebuilt then too.
            If m_Initialising = True Then Exit Sub

            UpdateParentAndStepParentComboBoxes()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ParentNodeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ParentNodeComboBox.SelectedIndexChanged
        Try
            If m_Initialising = True Then Exit Sub
            If m_ReadingFormDataFromEntity = True Then Exit Sub

            ' If no node matches the typed text, the parent stays unchanged, but completion events
            ' are still raised.
            Dim pNode As Node = GUINode.ParentModel.NodeFoundFromName(ParentNodeComboBox.Text, False, False)
            If pNode IsNot Nothing Then
                ' Picking the current step-parent as parent swaps the two, so a node never has the
                ' same node as both parent and step-parent.
                If pNode Is GUINode.StepParentNode Then
                    'Switch parent and step parent nodes
                    GUINode.SwopParentAndStepParent()
                Else
                    GUINode.ParentNode = pNode
                End If
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub


    Private Sub StepParentComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StepParentComboBox.SelectedIndexChanged

        Try
            If m_Initialising = True Then Exit Sub
            If m_ReadingFormDataFromEntity = True Then Exit Sub

            Dim sNode As Node

            'Can't assume step parent has different name from Parent - for merging points
            If StepParentComboBox.Text <> "" Then
                sNode = GUINode.ParentModel.NodeFoundFromName(StepParentComboBox.Text, False, True)
            Else
                sNode = Nothing
            End If
            ' Picking the current parent as step-parent swaps the two rather than assigning it
            ' twice.
            If sNode Is GUINode.ParentNode Then
                'Swop step parent and parent nodes
                GUINode.SwopParentAndStepParent()
            Else
                GUINode.StepParentNode = sNode
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' UptimeFactor changes only when the text parses and lies in the inclusive range 0 to 1. For
    ''' example, 0.95 and 1 are accepted, but 95 or -0.1 raise the error and leave the stored value
    ''' as it was.
    ''' </summary>
    Private Sub pf1_uptime_Validating(sender As Object, e As CancelEventArgs) Handles pf1_uptime.Validating
        Try
            'Only update entity if a valid single value is entered in text box
            'This makes form field validation easier, as the form can stay open with cursor in field until valid data is entered
            If IsNumeric(pf1_uptime.Text) Then
                Dim uptime As Double
                ' IsNumeric and Double.TryParse both use the current culture's decimal separator,
                ' so "0,9" is accepted only where the comma is the decimal mark.
                If Double.TryParse(pf1_uptime.Text, uptime) AndAlso
                                uptime >= 0 AndAlso
                                uptime <= 1 Then
                    DataNode.UptimeFactor = uptime
                Else
                    e.Cancel = True
                    Throw New ApplicationException("Uptime must be between 0 and 1.")
                End If
            Else
                e.Cancel = True
                Throw New ApplicationException("Uptime must be between 0 and 1.")
            End If

            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


End Class
