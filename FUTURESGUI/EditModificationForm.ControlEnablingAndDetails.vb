Imports FUTURES.Core
Imports FUTURES.Core.Catalog
Imports FUTURES.Core.ExtensionMethods
Imports FUTURES.Core.CostLib
Imports FUTURES.Core.UnitsNet
Imports System.ComponentModel

Partial Friend Class EditModificationForm
    Inherits EditRunEntityForm

#Region " Update Form's Enabled Controls "

    ''' <summary>
    ''' Sets which controls can be edited, in order: approval status, then implementation work, then
    ''' activity group, then the type-specific groups. Each later step assumes the earlier ones did
    ''' not lock the form.
    ''' </summary>
    Private Sub UpdateFormEnabledControls()
        ' Purpose: update the enabled status of controls depending on the data on the form

        If Me.MyModelEntity.ApprovalStatus = EntityInModel.ApprovalStates.Working Then
            NameOfChangeBox.BackColor = commonPropertiesColor
            For Each it As TabPage In Me.TabControl1.TabPages
                it.Enabled = True
            Next it
        Else
            NameOfChangeBox.BackColor = Me.MyModelEntity.ApprovalColor
            For Each it As TabPage In Me.TabControl1.TabPages
                it.Enabled = False
            Next it
            ' Returning here means none of the rules below can re-enable a control on a change
            ' that is not awaiting approval.
            Return 'if not in approval status, no need to do the rest of this subroutine.
        End If

        ' Once implementation work exists, its dates, cost and activity group can no longer be
        ' edited here.
        If MyModificationProperties.ImplementationWork IsNot Nothing Then       'If we just edited a work item
            StartDatePicker.Enabled = False
            EndDatePicker.Enabled = False
            CostGroupBox.Enabled = False
            ActivityGroupBox.Enabled = False
        Else
            CostGroupBox.Enabled = True ' aren't all modifications possible to have costs?
            'The  checks below should ensure that we don't have both dates and activity groups
            If MyModification.ActivityGroup IsNot Nothing Then 'If has an activity group, can't change dates
                StartDatePicker.Enabled = False
                EndDatePicker.Enabled = False
            Else
                StartDatePicker.Enabled = True
                EndDatePicker.Enabled = True
            End If

            ' A change that already has an activity group keeps the box enabled even when it is no
            ' longer assignable, so the link can still be edited or cleared.
            If MyModification.ActivityGroup IsNot Nothing OrElse MyModification.IsAssignableToAnActivityGroup Then
                ActivityGroupBox.Enabled = True
            Else
                ActivityGroupBox.Enabled = False
            End If
        End If

        ' This reads the combo text rather than the model, so the lag and link controls follow the
        ' user's current selection. While a group is shown, the project comes from that group and
        ' its own combo is locked.
        If String.IsNullOrWhiteSpace(ActivityGroupComboBox.Text) Then
            'If have no activity group yet, don't enable the details
            ActivityGroupStartLinkComboBox.Enabled = False
            ActivityGroupStartLagTextBox.Enabled = False
            ActivityGroupEndLinkComboBox.Enabled = False
            ActivityGroupEndLagTextBox.Enabled = False
            ProjectLabel.Enabled = True
            ProjectsComboBox.Enabled = True
            ProjectFromActivityGroupLabel.Visible = False

        Else
            'Otherwise do let the user update these fields
            ActivityGroupStartLinkComboBox.Enabled = True
            ActivityGroupStartLagTextBox.Enabled = True
            ActivityGroupEndLinkComboBox.Enabled = True
            ActivityGroupEndLagTextBox.Enabled = True
            ProjectLabel.Enabled = False
            ProjectsComboBox.Enabled = False
            ProjectFromActivityGroupLabel.Visible = True
        End If

        'now for the planned change controls
        If m_IsEditingPlannedChange Then
            CarryThroughGroupBox.Enabled = Me.MyPlannedChangeProperties.IsFractionsToStepParentChangeableConstants
            With MyPlannedChange.NodeForModification
                ' The minimum TGLR constraint applies only to nodes in a production network.
                If .ParentNetwork.NetworkType = NetworkTypeList.ftProduction Then
                    minTGLRGroupBox.Enabled = True
                Else
                    minTGLRGroupBox.Enabled = False
                End If
                MultipliersGroupBox.Enabled = .NodeTypeIsBase 'Enable the multipliers input block only if child node type is base.
                Dim isHeadnode = .IsHeadNode
                Dim nodeType = .ParentNetwork.NetworkType
            End With
        Else
            ' On a curb, the multipliers apply only when the curbed entity is well based.
            If MyCurb.EntityForModification.IsWellBased Then
                MultipliersGroupBox.Enabled = True              'This allows production and injection well multipliers to be set on curbs, which is appropriate.
            Else
                MultipliersGroupBox.Enabled = False
            End If
        End If

        ' The repeat end date can be edited only when the change has a repeat end date.
        RepeatEndDatePicker.Enabled = Me.MyModificationProperties.HasRepeatEndDate

    End Sub
#End Region

#Region "Validating Detail Conrolls"

    Private Sub RepeatEveryNTimeStepsBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles RepeatIntervalBox.Validating
        'Purpose: Update the repeat Interval in my change data upon user input
        Try

            ' Non-numeric input is not rejected; it is stored as NaN. Numeric text goes through
            ' implicit String-to-Double conversion, so "3" gives 3.
            If IsNumeric(RepeatIntervalBox.Text) Then
                Me.MyModificationProperties.RepeatInterval = RepeatIntervalBox.Text
            Else
                Me.MyModificationProperties.RepeatInterval = Double.NaN
            End If
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub change_uptime_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles change_uptime.Validating
        'Purpose: update the themodification's new uptime

        Try

            If IsNumeric(change_uptime.Text) Then
                Dim uptime As Double
                Dim lowerlimit As Double
                If Me.IsEditingPlannedChange Then
                    lowerlimit = 0.0
                Else
                    lowerlimit = -1.0
                End If
                ' Both ends of the range are inclusive. For example, "-0.5" is accepted for a curb
                ' but rejected for a planned change, and "1.2" is rejected for both.
                If Double.TryParse(change_uptime.Text, uptime) AndAlso
                    uptime >= lowerlimit AndAlso uptime <= 1 Then
                    If Me.IsEditingPlannedChange Then
                        MyPlannedChangeProperties.NewUptimeFactor = uptime
                    Else
                        MyCurbProperties.LossOfUptime = uptime
                    End If
                Else
                    Dim errorstring As String
                    If Me.IsEditingPlannedChange Then
                        errorstring = "New Uptime must be between 0 and 1. "
                    Else
                        errorstring = "Loss of Uptime must be between 1 and -1. (Note - a negative Loss of Uptime is a gain of uptime). "
                    End If

                    ' This throws into the local Catch, so the property keeps its previous value
                    ' and the error is reported instead.
                    Throw New ApplicationException(errorstring)
                End If
            Else
                If Me.IsEditingPlannedChange Then
                    ' Blank or non-numeric text is not an error for a planned change: it stores
                    ' -999.25, a value outside the 0 to 1 range accepted below. The range check is
                    ' skipped on this path.
                    MyPlannedChangeProperties.NewUptimeFactor = -999.25
                Else
                    ' For a curb, blank or non-numeric text resets the loss to 0.0, meaning no
                    ' change in uptime.
                    MyCurbProperties.LossOfUptime = 0.0
                End If
            End If
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    ''' <summary>
    ''' One handler serves every constraint box and chooses the property by sender identity. A
    ''' sender that matches no branch sets nothing, but the completion events are still raised.
    ''' </summary>
    Private Sub Constraints_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles _change_maxrates_1.Validating, _change_maxrates_2.Validating, _change_maxrates_3.Validating, _change_maxrates_4.Validating, _change_maxrates_5.Validating, _change_maxrates_6.Validating,
        minTGLRbox.Validating, UdfConstraintTextBox.Validating,
        CO2FractionTextBox.Validating, H2SFractionTextBox.Validating,
        injGasConstraintTextBox.Validating, injWaterConstraintTextBox.Validating,
        powerConstraintTextBox.Validating, GHGConstraintTextBox.Validating, MaxWellCountTextBox.Validating, LiftGasUsedTextBox.Validating

        Try
            ' DirectCast throws for anything that is not a TextBox. Every control handled here is
            ' a TextBox.
            Dim stringFromTextBox As String = DirectCast(sender, TextBox).Text
            With MyModificationProperties
                If sender Is _change_maxrates_1 Then
                    .OilConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftLiquidRate, 1, 1)
                ElseIf sender Is _change_maxrates_2 Then
                    .WaterConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftLiquidRate, 1, 1)
                ElseIf sender Is _change_maxrates_3 Then
                    .LiquidConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftLiquidRate, 1, 1)
                ElseIf sender Is _change_maxrates_4 Then
                    ' The gas rate boxes pass 1000 where the liquid rate boxes pass 1. Keep this
                    ' argument the same when adding another gas rate box.
                    .TotalGasConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftGasRate, 1000, 1)
                ElseIf sender Is _change_maxrates_5 Then
                    .LiftGasConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftGasRate, 1000, 1)
                ElseIf sender Is LiftGasUsedTextBox Then
                    .LiftGasUsedConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftGasRate, 1000, 1)
                ElseIf sender Is _change_maxrates_6 Then
                    .ProdGasConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftGasRate, 1000, 1)
                ElseIf sender Is minTGLRbox Then
                    ' TGLR, CO2 and H2S write to the planned-change properties, not the shared
                    ' modification properties.
                    MyPlannedChangeProperties.TGLRConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftGOR, 1, 1)
                ElseIf sender Is UdfConstraintTextBox Then
                    ' The UDF unit comes from the parent model. The model's field-to-metric
                    ' multiplier is passed inverted; for example, a multiplier of 2 is passed as
                    ' 0.5.
                    .UdfConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, MyModification.ParentModel.UdfRatePhysicalQuantity,
                                                                           1 / MyModification.ParentModel.UdfRateFieldToMetricConversionMultiplier, 1)
                ElseIf sender Is CO2FractionTextBox Then
                    MyPlannedChangeProperties.CO2FractionConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftOther, 1, 1)
                ElseIf sender Is H2SFractionTextBox Then
                    MyPlannedChangeProperties.H2SFractionConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftOther, 1, 1)

                ElseIf sender Is injGasConstraintTextBox Then
                    .InjectionGasConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftGasRate, 1000, 1)
                ElseIf sender Is injWaterConstraintTextBox Then
                    .InjectionWaterConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftLiquidRate, 1, 1)
                ElseIf sender Is powerConstraintTextBox Then
                    .PowerSuppliedConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftOther, 1, 1)
                ElseIf sender Is GHGConstraintTextBox Then
                    .GhgConstraint = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftOther, 1, 1)
                ElseIf sender Is MaxWellCountTextBox Then
                    .MaxWellCount = ConvertFromGuiStringToFieldUnits(stringFromTextBox, PhysicalQuantityList.ftOther, 1, 1)
                End If
            End With
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            ' Completion events are raised on failure as well, so listeners refresh after rejected
            ' input.
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub CarryThrough_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles OilFractionToStepParentTextBox.Validating, WaterFractionToStepParentTextBox.Validating, GasFractionToStepParentTextBox.Validating, UdfFractionToStepParentTextBox.Validating
        'Purpose: updates fraction of production that carries through
        Try
            Dim box As TextBox = DirectCast(sender, TextBox) 'Just assume that any one validatng routine is called only by a sender that can be interpreted as a textbox
            ' The text is converted once and then written to whichever fraction matches the
            ' sender.
            Dim carrythroughfraction As Double = ConvertFromGuiStringToFieldUnits(box.Text, PhysicalQuantityList.ftOther, 1, 1)
            With MyPlannedChangeProperties
                If box Is OilFractionToStepParentTextBox Then
                    .OilFractionToStepParent = carrythroughfraction
                ElseIf box Is WaterFractionToStepParentTextBox Then
                    .WaterFractionToStepParent = carrythroughfraction
                ElseIf box Is GasFractionToStepParentTextBox Then
                    .GasFractionToStepParent = carrythroughfraction
                ElseIf box Is UdfFractionToStepParentTextBox Then
                    .UdfFractionToStepParent = carrythroughfraction
                End If
            End With
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
#End Region

#Region "Date and Project/Activity Group"

    Private Sub DateTime_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles StartDatePicker.Validating, EndDatePicker.Validating, RepeatEndDatePicker.Validating
        'Purpose set the start and stop times from the form.
        Try
            'Set the start and stop times from the form
            With MyModificationProperties
                If sender Is StartDatePicker Then
                    ' Only the value of the picker that raised the event is written, so the other
                    ' two dates stay as they are.
                    .ImplementationDate = StartDatePicker.Value
                ElseIf sender Is EndDatePicker Then
                    .TerminationDate = EndDatePicker.Value
                ElseIf sender Is RepeatEndDatePicker Then
                    .RepeatEndDate = RepeatEndDatePicker.Value
                End If
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ProjectsComboBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ProjectsComboBox.SelectedIndexChanged
        'Purpose: to update the modifications constructor with the values from the form

        Try
            If m_initialising OrElse m_ReadingFormDataFromEntity Then
                Exit Sub 'If we are in process of initialisaing, this routine can exit immediately.
            End If
            'Always Assign project
            With Me.MyModification
                'If changing, and going to none, set it to nothing
                If ProjectsComboBox.SelectedItem Is Nothing OrElse ProjectsComboBox.SelectedItem.ToString = "" Then
                    .Project = Nothing
                Else
                    .Project = .ParentModel.ProjectFoundFromName(ProjectsComboBox.SelectedItem.ToString, True)
                End If
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub ProjectGroupOverridingComboBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ProjectGroupOverridingComboBox.SelectedIndexChanged
        'Purpose: to update the modifications constructor with the values from the form

        Try

            ' Lists are filled in code while loading. This guard stops those selection events from
            ' writing back to the entity.
            If m_initialising OrElse m_ReadingFormDataFromEntity Then
                Exit Sub 'If we are in process of initialisaing, this routine can exit immediately.
            End If
            With Me.MyModification
                .ProjectGroupOverriding = .ParentModel.ProjectGroupFoundFromName(ProjectGroupOverridingComboBox.Text, False)
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ActivityGroupComboBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ActivityGroupComboBox.SelectedIndexChanged
        'Purpose: to update the form is activity group is switched.

        Try
            If m_initialising OrElse m_ReadingFormDataFromEntity Then
                Exit Sub 'If we are in process of initialisaing, this routine can exit immediately.
            End If
            With Me.MyModification
                ' An empty or unknown name is looked up like any other name, and the result is
                ' assigned directly.
                .ActivityGroup = .ParentModel.ActivityGroupFoundFromName(ActivityGroupComboBox.Text, False)
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ActivityGroupLinkComboBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ActivityGroupEndLinkComboBox.SelectedIndexChanged, ActivityGroupStartLinkComboBox.SelectedIndexChanged
        'Purpose: to update the form is activity group is switched.

        Try
            If m_initialising OrElse m_ReadingFormDataFromEntity Then
                Exit Sub 'If we are in process of initialisaing, this routine can exit immediately.
            End If

            Dim ComboBox As ComboBox = DirectCast(sender, ComboBox)         'just assume that any one validatng routine is called only by a sender that can be interpreted as a combobox
            Dim linkage As ActivityProperties.LinkageToGroup
            ' This must match the list item text exactly. Any other text, including blank text,
            ' maps to group completion.
            If ComboBox.Text = "Link to Group Start" Then
                linkage = ActivityProperties.LinkageToGroup.ToGroupStart
            Else
                linkage = ActivityProperties.LinkageToGroup.ToGroupEnd
            End If
            With Me.MyModificationProperties
                ' One handler serves both link combos, and the sender decides whether the start or
                ' completion linkage is set.
                If ComboBox Is ActivityGroupEndLinkComboBox Then
                    .CompletionLinkage = linkage
                Else
                    .StartLinkage = linkage
                End If
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ActivityGroupLagTextBox_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ActivityGroupEndLagTextBox.Validating, ActivityGroupStartLagTextBox.Validating
        'Purpose: to update the form is activity group is switched.

        Try
            If m_initialising OrElse m_ReadingFormDataFromEntity Then
                Exit Sub 'If we are in process of initialisaing, this routine can exit immediately.
            End If

            Dim textBox As TextBox = DirectCast(sender, TextBox)         'just assume that any one validatng routine is called only by a sender that can be interpreted as a textbox
            Dim lag As Double
            ' Unparsable or blank lag text is stored as 0 rather than reported.
            If Not Double.TryParse(textBox.Text, lag) Then
                lag = 0.0
            End If
            With Me.MyModificationProperties
                If textBox Is ActivityGroupEndLagTextBox Then
                    .CompletionLag = lag
                Else
                    .StartLag = lag
                End If
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

#Region "Planned Change Detail Controls"

    Private Sub change_destination_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles changeParentComboBox.SelectedIndexChanged

        'Purpose: update the plannedchange's new destination upon user input

        Try
            If m_initialising OrElse m_ReadingFormDataFromEntity Then Exit Sub
            ' GetType Is GetType(Node) matches only the exact Node type. Any other item in the
            ' list, such as a placeholder, clears the new parent.
            If changeParentComboBox.SelectedItem IsNot Nothing AndAlso changeParentComboBox.SelectedItem.GetType Is GetType(Node) Then
                MyPlannedChangeProperties.NewParentNode = changeParentComboBox.SelectedItem
            Else
                MyPlannedChangeProperties.NewParentNode = Nothing
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub changeStepparentComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles changeStepparentComboBox.SelectedIndexChanged
        'Purpose: update the plannedchange's new pipeline upon user input

        Try
            If m_initialising OrElse m_ReadingFormDataFromEntity Then Exit Sub
            ' Same rule as for the new parent: an item whose type is not exactly Node clears the
            ' step parent.
            If changeStepparentComboBox.SelectedItem IsNot Nothing AndAlso changeStepparentComboBox.SelectedItem.GetType Is GetType(Node) Then
                MyPlannedChangeProperties.NewStepParent = changeStepparentComboBox.SelectedItem
            Else
                MyPlannedChangeProperties.NewStepParent = Nothing
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub tubingNameBrowseButton_Click(sender As System.Object, e As System.EventArgs) Handles tubingNameBrowseButton.Click
        'Purpose: updates the MyModification's pipeline upon user input by the browse button
        'Note that the data loading routine looks for items in the database, so we don't need to check for a new name here.
        Try
            ' The browse dialog fills the text box, and then the same pipeline update as a typed
            ' name runs.
            FileUtilities.ShowOpenRunDialog(Me.tubingNameTextBox, MyModelEntity.ParentModel.Database.Address,
                                                     FUTUREDatabase.RecentFolderTypes.OpenPipeline, EvvezoBrowser.TypesToOpen.Pipelines, False)
            UpdateDBPipelineID(Me.tubingNameTextBox.Text)
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    Private Sub tubingNameTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles tubingNameTextBox.Validating
        'Purpose: updates the MyPlannedChangeProperties upon user input
        Try
            ''Check to ensure haven't changed the name name and that, if we have, the new one exists
            UpdateDBPipelineID(Me.tubingNameTextBox.Text)

            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    ''' <summary>
    ''' A blank or whitespace name clears the pipeline ID. Any other name is looked up in the
    ''' model's database, and that record's ID is stored.
    ''' </summary>
    Private Sub UpdateDBPipelineID(newPipelineName As String)
        'checks to see if the name on the form is different from the datatbase ID 
        If String.IsNullOrWhiteSpace(newPipelineName) Then
            MyPlannedChangeProperties.PipelineId = ""
        Else
            'Check to ensure the name exists in the database (or add it automatically if the user gives a new name)
            Dim dbPipeline = MyModelEntity.ParentModel.Database.DatabasePipelineFromLongName(tubingNameTextBox.Text, True)
            MyPlannedChangeProperties.PipelineId = dbPipeline.ID
        End If

    End Sub

#End Region

#Region "Cost and Cashflow"

    Private Sub CostTextBox_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles CostTextBox.Validating
        'Purpose: to update the modifications constructor with the values from the form

        Try

            ' Cost is entered in millions. For example, "2.5" is stored as 2,500,000. Non-numeric
            ' text leaves the previous cost unchanged.
            If IsNumeric(CostTextBox.Text) Then
                MyModificationProperties.Cost = CDbl(CostTextBox.Text) * 1000000
            End If
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub currencyComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles currencyComboBox.SelectedIndexChanged
        Try
            ' While loading, the text being filled in is not written back to the entity.
            If m_initialising Or m_ReadingFormDataFromEntity Then Return
            MyModification.CurrencyUnit = currencyComboBox.Text
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub CashFlowComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CashFlowComboBox.SelectedIndexChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Return
            MyModification.CashFlowName = CashFlowComboBox.Text
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub IntervalUnitComboBox_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles IntervalUnitComboBox.SelectedIndexChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Return
            ' The text must be a DateInterval member name, for example "Month". Any other text
            ' makes Enum.Parse throw, and that error is reported by the Catch below.
            MyModificationProperties.RepeatTimeUnit = [Enum].Parse(GetType(DateInterval), IntervalUnitComboBox.Text)
            Me.MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
#End Region


End Class
