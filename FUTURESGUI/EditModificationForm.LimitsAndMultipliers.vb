' Event handlers that copy values from the limits and multipliers controls into the entity being
' edited and then refresh the form from that entity. Each handler picks a target by edit mode:
' planned-change properties, curb properties, modification properties, or the modification itself.
' It converts the control's text or checked state and writes it there. It then calls
' RaiseUserActionCompletionEvents so the form is reloaded from the entity. On any exception the
' error is reported through ErrorsFromGUI, and the exception-handling variant of the refresh runs
' so the form is still reloaded.
Imports FUTURES.Core.Utilities
Imports FUTURES.Core
Imports System.ComponentModel
Imports FUTURES.Core.Extensions
Imports PlotDataLibrary
Partial Friend Class EditModificationForm
    Inherits EditRunEntityForm

#Region "Member variables"

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' One handler serves all six multiplier boxes and picks the target property by comparing
    ''' sender against each box. When a planned change is being edited, every box maps to its own
    ''' multiplier. Otherwise only the rates box is stored, on the curb. Each value goes through
    ''' TextToNumericVar with 1 as the second argument. The handler never sets e.Cancel, so bad
    ''' input is reported but focus is never held in the box.
    ''' </summary>
    Private Sub multiplierTextboxes_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ValueMultiplierTextBox.Validating, reservesMultiplierTextBox.Validating, ratesMultiplierTextbox.Validating, GHGMultiplierTextBox.Validating, PowerUsedMultiplierTextBox.Validating, FuelConsumptionMultiplierTextBox.Validating
        Try
            If IsEditingPlannedChange Then
                If sender Is ratesMultiplierTextbox Then
                    MyPlannedChangeProperties.RateMultiplier = Core.Utilities.TextToNumericVar(ratesMultiplierTextbox.Text, 1)
                ElseIf sender Is reservesMultiplierTextBox Then
                    MyPlannedChangeProperties.ReservesMultiplier = Core.Utilities.TextToNumericVar(reservesMultiplierTextBox.Text, 1)
                ElseIf sender Is ValueMultiplierTextBox Then
                    MyPlannedChangeProperties.ValueMultiplier = Core.Utilities.TextToNumericVar(ValueMultiplierTextBox.Text, 1)
                ElseIf sender Is PowerUsedMultiplierTextBox Then
                    MyPlannedChangeProperties.PowerUsedMultiplier = Core.Utilities.TextToNumericVar(PowerUsedMultiplierTextBox.Text, 1)
                ElseIf sender Is GHGMultiplierTextBox Then
                    MyPlannedChangeProperties.GhgMultiplier = Core.Utilities.TextToNumericVar(GHGMultiplierTextBox.Text, 1)
                ElseIf sender Is FuelConsumptionMultiplierTextBox Then
                    MyPlannedChangeProperties.FuelConsumptionMultiplier = Core.Utilities.TextToNumericVar(FuelConsumptionMultiplierTextBox.Text, 1)
                End If
            ElseIf sender Is ratesMultiplierTextbox Then
                ' Outside planned-change editing only the rate multiplier has a destination.
                ' Leaving any of the other five boxes writes nothing, yet the refresh below still
                ' runs and reloads the form.
                MyCurbProperties.RateMultiplier = Core.Utilities.TextToNumericVar(ratesMultiplierTextbox.Text, 1)
            End If
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            ' The refresh still runs after an error. This resyncs the controls with whatever the
            ' entity now holds, so a half-applied edit is not left showing on screen.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub UseRampingCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UseRampingCheckBox.CheckedChanged
        Try
            ' Reloading the form from the entity sets Checked in code, which raises this event
            ' again. These flags stop that reload from being written back as a user edit and
            ' re-entering the refresh in a loop.
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' Ramping is stored only when a curb is being edited. For a planned change the click
            ' changes nothing on the entity, but the refresh still runs.
            If IsEditingCurb Then
                MyCurbProperties.UseRamping = UseRampingCheckBox.Checked
            End If
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try

    End Sub

    Private Sub BhpTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles BhpTextBox.Validating
        Try
            ' Pressure, abandonment and constraint values are stored only on planned changes. When
            ' a curb is being edited the handler exits before writing and also skips the refresh.
            If IsEditingCurb Then Exit Sub
            ' The GUI text is converted to field units with pressure as the quantity type, and 1
            ' is passed for both trailing arguments. NewThp below uses the same call shape.
            MyPlannedChangeProperties.NewBhp = ConvertFromGuiStringToFieldUnits(BhpTextBox.Text, Core.PhysicalQuantityList.ftPressure, 1, 1)
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            ' All Validating handlers report errors identically. A failed conversion leaves the
            ' previous entity value in place, and the refresh below then reloads the controls from
            ' it.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub ThpTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ThpTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' Tubing-head pressure uses the same pressure conversion as the bottom-hole value
            ' above, only stored into NewThp.
            MyPlannedChangeProperties.NewThp = ConvertFromGuiStringToFieldUnits(ThpTextBox.Text, Core.PhysicalQuantityList.ftPressure, 1, 1)
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub AbandonmentOilRateTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AbandonmentOilRateTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' The oil abandonment rate converts as a liquid rate with 1 and 1 as the trailing
            ' arguments.
            MyPlannedChangeProperties.AbandonmentOilRate = ConvertFromGuiStringToFieldUnits(AbandonmentOilRateTextBox.Text, Core.PhysicalQuantityList.ftLiquidRate, 1, 1)
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub AbandonmentGasRateTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AbandonmentGasRateTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' This gas-rate conversion is the only call in the file that passes 1000 as the third
            ' argument instead of 1. Any change to the gas field's scaling must keep this call and
            ' the matching display code consistent.
            MyPlannedChangeProperties.AbandonmentGasRate = ConvertFromGuiStringToFieldUnits(AbandonmentGasRateTextBox.Text, Core.PhysicalQuantityList.ftGasRate, 1000, 1)

            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub AbandonmentWaterCutTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AbandonmentWaterCutTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' Water cut converts with ftOther rather than a physical-quantity type, the same
            ' choice the water-cut constraint makes below.
            MyPlannedChangeProperties.AbandonmentWaterCut = ConvertFromGuiStringToFieldUnits(AbandonmentWaterCutTextBox.Text, Core.PhysicalQuantityList.ftOther, 1, 1)

            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub AbandonmentPgorTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles AbandonmentPgorTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' The abandonment PGOR converts as a GOR quantity, the same type used by the TGOR and
            ' PGOR constraint boxes further down.
            MyPlannedChangeProperties.AbandonmentPGOR = ConvertFromGuiStringToFieldUnits(AbandonmentPgorTextBox.Text, Core.PhysicalQuantityList.ftGOR, 1, 1)
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub WaterCutConstraintTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WaterCutConstraintTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' The water-cut constraint uses ftOther, matching the abandonment water cut, so both
            ' fields go through identical conversion.
            MyPlannedChangeProperties.WaterCutConstraint = ConvertFromGuiStringToFieldUnits(WaterCutConstraintTextBox.Text, Core.PhysicalQuantityList.ftOther, 1, 1)
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub TgorConstraintTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TgorConstraintTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' The TGOR constraint converts as ftGOR and writes to TGORConstraint on the
            ' planned-change properties.
            MyPlannedChangeProperties.TGORConstraint = ConvertFromGuiStringToFieldUnits(TgorConstraintTextBox.Text, Core.PhysicalQuantityList.ftGOR, 1, 1)
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub PgorConstraintTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles PgorConstraintTextBox.Validating
        Try
            If IsEditingCurb Then Exit Sub
            ' The PGOR constraint mirrors the TGOR handler and differs only in the source box and
            ' the target property.
            MyPlannedChangeProperties.PGORConstraint = ConvertFromGuiStringToFieldUnits(PgorConstraintTextBox.Text, Core.PhysicalQuantityList.ftGOR, 1, 1)
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    Private Sub HasRepeatEndDateCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HasRepeatEndDateCheckBox.CheckedChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' Unlike the ramping checkbox, this value is written to the modification properties
            ' with no curb or planned-change check, so it applies in either edit mode.
            MyModificationProperties.HasRepeatEndDate = HasRepeatEndDateCheckBox.Checked
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The same initialising and reading guard applies here, but the flag is written onto the
    ''' modification object itself rather than onto one of its properties objects.
    ''' </summary>
    Private Sub OmitFromImpactReportCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OmitFromImpactReportCheckBox.CheckedChanged
        Try
            If m_initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            ' OmitFromImpactReport is set directly on MyModification. Like the repeat-end-date
            ' flag, it is stored in both edit modes.
            MyModification.OmitFromImpactReport = OmitFromImpactReportCheckBox.Checked
            'Update the form data from entity
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
            'messes with forms layouts
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

#End Region

End Class 'EditModificationForm
