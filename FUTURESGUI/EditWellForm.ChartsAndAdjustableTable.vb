' Copies user edits from the well-editing controls back into the well segment's data, converting
' GUI units to field units where needed. Each edit ends with RaiseUserActionCompletionEvents, or,
' if it fails, with ErrorsFromGUI and then the exception-handling completion variant. Several
' handlers return early while m_Initialising or m_ReadingFormDataFromEntity is set, so filling the
' controls from the entity does not write values back. Chart handlers find an InteractiveChartForm
' by its host control in chartsCollection, then undock it, toggle its embedding, or promote it
' into the main chart slot through mainChart. Write_dgvAdjTable rebuilds every adjustable-table
' point from the grid and passes the arrays to AdjTable.SetUpFromArraysIndX.
Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports FUTURES.Core
Imports FUTURES.Core.Utilities
Imports FUTURES.Core.IDateAndTime
Imports FUTURES.Core.FUTUREApplication
Imports Syncfusion.WinForms.DataGrid
Imports Syncfusion.WinForms.DataGrid.Events
Imports Syncfusion.WinForms.DataGrid.Enums
Imports Syncfusion.WinForms.DataGrid.Interactivity

Partial Friend Class EditWellForm
    Inherits FUTURES.GUI.EditRunEntityForm

    ''' <summary>
    ''' Stores the text as the top choke's abandonment water cut through TextToNumericVar, with no
    ''' unit conversion. e.Cancel is never set, so focus still leaves the box after an error; every
    ''' Validating handler below follows this pattern.
    ''' </summary>
    Private Sub wf1_watercut_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wf1_watercut.Validating
        Try
            DataWellSegment.TopChoke.AbandonmentWaterCut = TextToNumericVar(wf1_watercut.Text)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The abandonment GOR is converted from the GUI's chosen unit to field units using the ftGOR
    ''' quantity before it is stored.
    ''' </summary>
    Private Sub wf1_gor_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles wf1_gor.Validating
        Try
            DataWellSegment.TopChoke.AbandonmentPGOR = ConvertFromGuiStringToFieldUnits(wf1_gor.Text, PhysicalQuantityList.ftGOR)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' The TGLR constraint uses the same ftGOR conversion as the abandonment GOR, so both are held
    ''' in the same field unit.
    ''' </summary>
    Private Sub GasLiftTargetTGLRbox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MinTglrTextBox.Validating
        Try
            DataWellSegment.TGLRConstraint = ConvertFromGuiStringToFieldUnits(MinTglrTextBox.Text, PhysicalQuantityList.ftGOR)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves three boxes, and the sender's identity picks the multiplier to set. Any
    ''' sender that is not the rates or reserves box is treated as the value multiplier box.
    ''' </summary>
    Private Sub multiplierTextboxes_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ratesMultiplierTextbox.Validating,
                            reservesMultiplierTextBox.Validating, ValueMultiplierTextBox.Validating
        Try
            If sender Is ratesMultiplierTextbox Then
                DataWellSegment.RateMultiplier = TextToNumericVar(ratesMultiplierTextbox.Text, 1.0#)
            ElseIf sender Is reservesMultiplierTextBox Then
                DataWellSegment.ReservesMultiplier = TextToNumericVar(reservesMultiplierTextBox.Text, 1.0#)
            Else
                DataWellSegment.ValueMultiplier = TextToNumericVar(ValueMultiplierTextBox.Text, 1.0#)
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The picked date is written to TerminationDate only when the segment has no implementation
    ''' work and no historical production at run start. Otherwise the change is ignored, but
    ''' completion events are still raised.
    ''' </summary>
    Private Sub ProductionDatePicker_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OnstreamDatePicker.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With DataWellSegment
                If .ImplementationWork Is Nothing AndAlso (GUIWellSegment.HistoricalProductionExistsAtRunStart = False) Then .TerminationDate = OnstreamDatePicker.Value
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being cleared and the one being set. The rb.Checked
    ''' test lets only the newly selected button write JoinOption and raise completion, so each
    ''' switch produces one update.
    ''' </summary>
    Private Sub TableJointOptions_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TableJoinStandardRadioButton.CheckedChanged, TableJoinSpecifiedRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            Dim rb As RadioButton = CType(sender, RadioButton)
            If rb.Checked Then
                Dim tab As TableFromDbProfile = DataWellSegment.ProductionModel.TableFromProfile
                If rb Is TableJoinStandardRadioButton Then
                    DataWellSegment.ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.StandardJoin
                ElseIf rb Is TableJoinSpecifiedRadioButton Then
                    DataWellSegment.ProductionModel.TableFromProfile.JoinOption = TableFromDbProfile.TableJoinOptions.SpecifyPoints
                End If
                MyModelEntity.RaiseUserActionCompletionEvents(Me)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Both join boxes share this handler. The unit depends on the table's index variable:
    ''' injection gas or water uses gas-cumulative conversion with 1e9 and 1e6 as extra arguments,
    ''' an OADate index keeps the typed number as is, and every other index uses liquid-cumulative
    ''' conversion with 1e6 and 1e6. The sender then decides whether the table or the historical
    ''' join cumulative receives the value.
    ''' </summary>
    Private Sub JoinCumText_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles JoinHistoryCumText.Validating, JoinTableCumText.Validating
        Try
            Dim tb As TextBox = CType(sender, TextBox)
            Dim JoinCumeForTable As Double
            If (DataWellSegment.ProductionModel.Table.IndexVariable = TableIndexVariables.ftInjectionGas) Or (DataWellSegment.ProductionModel.Table.IndexVariable = TableIndexVariables.ftInjectionWater) Then
                JoinCumeForTable = ConvertFromGuiStringToFieldUnits(ftCDbl(tb.Text), PhysicalQuantityList.ftGasCumulative, 1000000000.0#, 1000000.0#)
            ElseIf (DataWellSegment.ProductionModel.Table.IndexVariable = TableIndexVariables.ftOADate) Then
                JoinCumeForTable = ftCDbl(tb.Text)
            Else
                JoinCumeForTable = ConvertFromGuiStringToFieldUnits(ftCDbl(tb.Text), PhysicalQuantityList.ftLiquidCumulative, 1000000.0#, 1000000.0#)
            End If
            If tb Is JoinTableCumText Then
                DataWellSegment.ProductionModel.TableFromProfile.JoinTableCumulative = JoinCumeForTable
            Else
                DataWellSegment.ProductionModel.TableFromProfile.JoinHistoricalCumulative = JoinCumeForTable
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The getter returns the backing field. The setter does nothing when given the current chart.
    ''' value must not be Nothing, because its host control is dereferenced.
    ''' </summary>
    Public Property mainChart() As InteractiveChartForm
        Get
            mainChart = m_mainChart
        End Get
        Set(value As InteractiveChartForm)
            If Not value Is m_mainChart Then
                Me.SuspendLayout()

                If Not m_mainChart Is Nothing Then
                    Dim embedderControl As Control = m_mainChart.HostControlWhenEmbedded
                    If Not embedderControl Is Nothing Then
                        ' This reads the new chart's current host parent before the new host is
                        ' moved into Panel1. The effect is to swap the two charts' places, with
                        ' the old main chart dropping to simplified display. If this ran after the
                        ' reassignment, the old host would land in Panel1 as well. If the old
                        ' chart has no embedded host, it is not moved.
                        embedderControl.Parent = value.HostControlWhenEmbedded.Parent
                        m_mainChart.DisplayModeWhenEmbedded = InteractiveChartForm.DisplayModes.SimplifiedChart
                    End If
                End If

                m_mainChart = value
                ' The new main chart's host always goes into Panel1 of SplitContainer1 and
                ' switches to full chart display. Layout is suspended for the whole swap so that
                ' both moves are laid out once.
                m_mainChart.HostControlWhenEmbedded.Parent = SplitContainer1.Panel1
                MainChartBottomPanel.SendToBack()
                m_mainChart.DisplayModeWhenEmbedded = InteractiveChartForm.DisplayModes.FullChart
                Me.ResumeLayout()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Linear search of chartsCollection, by reference, for the chart whose embedded host is
    ''' hostControl. Returns Nothing for a Nothing input or when no chart matches.
    ''' </summary>
    Private Function GetAssociatedChartForm(hostControl As Control) As InteractiveChartForm
        If Not hostControl Is Nothing Then
            For Each chartform As InteractiveChartForm In chartsCollection
                If chartform.HostControlWhenEmbedded Is hostControl Then
                    Return chartform
                End If
            Next
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Acts on whichever chart currently fills the main slot.
    ''' </summary>
    Private Sub UndockChartButton_Click(sender As Object, e As System.EventArgs) Handles UndockChartButton.Click
        Try
            mainChart.Embedded = False
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The four undock buttons share one handler. It scans the button's sibling controls for a
    ''' Label that is the host of a chart and undocks the first such chart. GetType Is
    ''' GetType(Label) matches the exact Label type only, so derived label controls are skipped.
    ''' </summary>
    Private Sub UndockButton_Click(sender As Object, e As System.EventArgs) Handles UndockButton1.Click, UndockButton2.Click, UndockButton3.Click, UndockButton4.Click
        Try
            Dim UndockBtn As Button = CType(sender, Button)
            Dim ChartForm As InteractiveChartForm
            For Each xc As Control In UndockBtn.Parent.Controls
                If xc.GetType Is GetType(Label) Then
                    ChartForm = GetAssociatedChartForm(xc)
                    If Not ChartForm Is Nothing Then
                        ChartForm.Embedded = False
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The chart editor opens modally for the main chart only.
    ''' </summary>
    Private Sub EditChartButton_Click(sender As Object, e As System.EventArgs) Handles EditChartButton.Click
        Try
            mainChart.ShowChartEditorModal()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same sibling-Label scan as the undock buttons. The found chart is then assigned to
    ''' mainChart, whose setter swaps it with the current main chart; if the found chart is already
    ''' main, nothing changes.
    ''' </summary>
    Private Sub EnlargeButton_Click(sender As Object, e As System.EventArgs) Handles EnlargeButton1.Click, EnlargeButton2.Click, EnlargeButton3.Click, EnlargeButton4.Click
        Try
            Dim UndockBtn As Button = CType(sender, Button)
            Dim ChartForm As InteractiveChartForm
            For Each xc As Control In UndockBtn.Parent.Controls
                If xc.GetType Is GetType(Label) Then
                    ChartForm = GetAssociatedChartForm(xc)
                    If Not ChartForm Is Nothing Then
                        mainChart = ChartForm
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Double-clicking a chart container toggles its chart between embedded and undocked. TryCast
    ''' gives Nothing for a sender that is not a Control, GetAssociatedChartForm then returns
    ''' Nothing, and nothing happens.
    ''' </summary>
    Private Sub ChartContainer_DoubleClick(sender As Object, e As EventArgs) Handles _
        RateChartContainer.DoubleClick, WcCumChartContainer.DoubleClick, RateCumChartContainer.DoubleClick, PZChartContainer.DoubleClick, FGLRChartContainer.DoubleClick
        Try
            Dim ChartHost As System.Windows.Forms.Control = TryCast(sender, System.Windows.Forms.Control)
            Dim ChartForm As InteractiveChartForm = GetAssociatedChartForm(ChartHost)
            If Not ChartForm Is Nothing Then
                ChartForm.Embedded = Not ChartForm.Embedded
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The edited column's index becomes the priority column. It tells Write_dgvAdjTable whether
    ''' oil rate, liquid rate or water cut was changed, which decides the value derived from the
    ''' others.
    ''' </summary>
    Private Sub dgvAdjTable_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvAdjTable.CellEndEdit
        Try
            Write_dgvAdjTable(e.ColumnIndex)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds all adjustable points from the grid, not only the edited row. The point count comes
    ''' from AdjTable.NumberOfAdjustablePoints, so the grid must have at least that many rows. VB
    ''' array bounds make each array NumberOfAdjustablePoints long.
    ''' </summary>
    Private Sub Write_dgvAdjTable(ByVal IndexOfPriorityColumn As Integer)
        Dim NumRows As Integer = DataWellSegment.ProductionModel.AdjTable.NumberOfAdjustablePoints - 1
        Dim i As Integer

        Dim AdjCumArr(NumRows) As Double
        Dim AdjGORArr(NumRows) As Double
        Dim AdjWCutArr(NumRows) As Double
        Dim AdjGORinArr(NumRows) As Double
        Dim AdjOilProdIndexArr(NumRows) As Double
        Dim AdjLiftGasArr(NumRows) As Double
        Dim dgvR As DataGridViewRow
        Dim AdjLiquidRate As Double, AdjWcut As Double, AdjOilRate As Double, CriticalOilRate As Double, GORConversion As Double, CriticalGasRate As Double
        ' Each factor is the field-unit value of 1 GUI unit, found by converting 1.0. Every grid
        ' cell is multiplied by its factor, so a cell of 300 with a factor of 1 gives 300 in field
        ' units.
        CriticalOilRate = ConvertFromGuiStringToFieldUnits(1.0#, PhysicalQuantityList.ftLiquidRate)
        GORConversion = ConvertFromGuiStringToFieldUnits(1.0#, PhysicalQuantityList.ftGOR)
        CriticalGasRate = ConvertFromGuiStringToFieldUnits(1.0#, PhysicalQuantityList.ftGasRate)
        For i = 0 To NumRows
            dgvR = dgvAdjTable.Rows(i)
            Select Case GUIWellSegment.ParentNetwork.NetworkType
                Case NetworkTypeList.ftGasInjection
                    ' In a gas-injection network, X values are entered in millions and scaled by
                    ' 1e6 and the gas-rate factor. GORin is fixed at 1, the productivity entry
                    ' holds the reciprocal of the injection rate, and the GOR and water-cut arrays
                    ' stay at zero.
                    AdjCumArr(i) = (1000000.0#) * CriticalGasRate * CDbl(dgvR.Cells(Xvals.Index).Value)
                    AdjGORinArr(i) = 1
                    AdjOilProdIndexArr(i) = (1 / (CriticalGasRate * CDbl(dgvR.Cells(MainFluidRate.Index).Value)))
                ' A water-injection network follows the gas case, but uses the liquid-rate factor
                ' and fixes the water-cut array at 1.
                Case NetworkTypeList.ftWaterInjection
                    AdjCumArr(i) = (1000000.0#) * CriticalOilRate * CDbl(dgvR.Cells(Xvals.Index).Value)
                    AdjWCutArr(i) = 1
                    AdjOilProdIndexArr(i) = (1 / (CriticalOilRate * CDbl(dgvR.Cells(MainFluidRate.Index).Value)))
                ' In a production network, the GOR array is fixed at 1, and GORin takes the GOR
                ' column converted by the GOR factor.
                Case NetworkTypeList.ftProduction
                    AdjCumArr(i) = (1000000.0#) * CriticalOilRate * CDbl(dgvR.Cells(Xvals.Index).Value)
                    AdjGORArr(i) = 1
                    AdjGORinArr(i) = GORConversion * CDbl(dgvR.Cells(GOR.Index).Value)

                    Select Case IndexOfPriorityColumn
                        ' Oil rate was edited. Water cut is either kept from the WC column, capped
                        ' at 0.9999999, or derived from the liquid column: oil 300 with liquid
                        ' 1000 gives a water cut of 1 - 300/1000 = 0.7. A liquid rate of zero or
                        ' below gives a water cut of 0.
                        Case MainFluidRate.Index
                            AdjOilRate = CriticalOilRate * CDbl(dgvR.Cells(MainFluidRate.Index).Value)
                            ' This setting is read from FUTUREApplication.Instance.CoreSettings,
                            ' while the other two branches read
                            ' frmMainV2.Instance.MyFutureUserSettings.CoreSettings.
                            If FUTUREApplication.Instance.CoreSettings.KeepBSWfixedWhenAdjustingOilRate Then
                                AdjWcut = FUTURES.Core.Utilities.Min(dgvR.Cells(WC.Index).Value, 0.9999999)
                            Else
                                'we must've been calculating a LRF table or performing a TGLR constraint based LRF so AdjLiquidRate is the Result
                                AdjLiquidRate = CriticalOilRate * CDbl(dgvR.Cells(LiquidRate.Index).Value)
                                If AdjLiquidRate > 0 Then
                                    AdjWcut = 1 - AdjOilRate / AdjLiquidRate
                                Else
                                    AdjWcut = 0.0#
                                End If
                            End If
                        ' Liquid rate was edited. With BSW held, oil is derived: liquid 1000 with
                        ' water cut 0.25 gives oil 1000 * (1 - 0.25) = 750. Otherwise the oil
                        ' column is kept and water cut is derived from the oil-to-liquid ratio.
                        Case LiquidRate.Index
                            AdjLiquidRate = CriticalOilRate * CDbl(dgvR.Cells(LiquidRate.Index).Value)
                            If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.KeepBSWfixedWhenAdjustingLiquidRate Then
                                AdjWcut = FUTURES.Core.Utilities.Min(dgvR.Cells(WC.Index).Value, 0.9999999)
                                AdjOilRate = AdjLiquidRate * (1 - AdjWcut)
                            Else
                                'we must've been calculating a LRF table or performing a TGLR constraint based LRF so AdjLiquidRate is the Result
                                AdjOilRate = CriticalOilRate * CDbl(dgvR.Cells(MainFluidRate.Index).Value)
                                If AdjLiquidRate > 0 Then
                                    AdjWcut = 1 - AdjOilRate / AdjLiquidRate
                                Else
                                    AdjWcut = 0.0#
                                End If
                            End If
                        ' Any other column, water cut included, takes water cut from the WC column
                        ' with the same cap. Oil is then either kept from its column or derived
                        ' from the liquid rate.
                        Case Else
                            AdjWcut = FUTURES.Core.Utilities.Min(dgvR.Cells(WC.Index).Value, 0.9999999)
                            If frmMainV2.Instance.MyFutureUserSettings.CoreSettings.KeepOilRateFixedWhenAdjustingBSW Then
                                AdjOilRate = CriticalOilRate * CDbl(dgvR.Cells(MainFluidRate.Index).Value)
                            Else
                                AdjLiquidRate = CriticalOilRate * CDbl(dgvR.Cells(LiquidRate.Index).Value)
                                AdjOilRate = AdjLiquidRate * (1 - AdjWcut)
                            End If
                    End Select
                    ' Water cut becomes a water-oil ratio: 0.75 gives 0.75 / 0.25 = 3. The
                    ' 0.9999999 cap keeps the divisor nonzero, limiting the ratio to about 1e7. An
                    ' oil rate of zero makes the productivity entry Infinity under Double
                    ' arithmetic rather than raising an error.
                    AdjWCutArr(i) = AdjWcut / (1 - AdjWcut)
                    AdjOilProdIndexArr(i) = 1 / AdjOilRate
                    AdjLiftGasArr(i) = 0
            End Select

        Next

        'adjust InitialCumulative to constrain it to the correct value
        Select Case GUIWellSegment.ParentNetwork.NetworkType
            ' The first point's cumulative can only be lowered here: an entry of 5e6 against a
            ' prediction-start cumulative of 4.2e6 becomes 4.2e6, while 3e6 is left as it is.
            Case NetworkTypeList.ftGasInjection
                If AdjCumArr(0) > GUIWellSegment.CumGasInjAtPredStart Then AdjCumArr(0) = GUIWellSegment.CumGasInjAtPredStart
            Case NetworkTypeList.ftWaterInjection
                If AdjCumArr(0) > GUIWellSegment.CumWaterInjAtPredStart Then AdjCumArr(0) = GUIWellSegment.CumWaterInjAtPredStart
            Case NetworkTypeList.ftProduction
                If AdjCumArr(0) > GUIWellSegment.CumOilAtPredStart Then AdjCumArr(0) = GUIWellSegment.CumOilAtPredStart
        End Select

        ' AdjCumArr is the index X array. The other four arrays hold the per-point values that the
        ' table is rebuilt from.
        DataWellSegment.ProductionModel.AdjTable.SetUpFromArraysIndX(AdjCumArr, AdjGORArr, AdjWCutArr, AdjGORinArr, AdjOilProdIndexArr)
    End Sub

    ''' <summary>
    ''' After a paste, the column of the first attempted cell is the priority column for all rows.
    ''' An empty paste returns before any completion event is raised.
    ''' </summary>
    Private Sub dgvAdjTable_CellsPasted(sender As Object, e As CellsPastedEventArgs) Handles dgvAdjTable.CellsPasted
        Try
            If e.CellsAttempted.Count = 0 Then Exit Sub
            Write_dgvAdjTable(e.CellsAttempted.Item(0).ColumnIndex)
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. The event from the button being cleared is ignored,
    ''' so TGLRonlyBelowMaxLiftGas is set once, from the newly checked button.
    ''' </summary>
    Private Sub TGLRalwaysRadioButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TGLRonlyBelowMaxRadioButton.CheckedChanged, TGLRalwaysRadioButton.CheckedChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            If CType(sender, RadioButton).Checked = False Then Exit Sub
            If sender Is TGLRonlyBelowMaxRadioButton Then
                DataWellSegment.TGLRonlyBelowMaxLiftGas = True
            Else
                DataWellSegment.TGLRonlyBelowMaxLiftGas = False
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Each click creates a new behaviour form and shows it modelessly, owned by this form.
    ''' </summary>
    Private Sub AdjustableTableBehaviorButton_Click(sender As Object, e As System.EventArgs) Handles AdjustableTableBehaviorButton.Click
        Try
            Dim AdjBehaviorForm As AdjustableTableBehaviorForm = New AdjustableTableBehaviorForm()
            AdjBehaviorForm.Show(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Numeric text is converted as oil density. Any non-numeric text, blank included, stores NaN
    ''' instead of raising an error.
    ''' </summary>
    Private Sub OriginalOilDensityTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OriginalOilDensityTextBox.Validating
        Try
            If IsNumeric(OriginalOilDensityTextBox.Text) Then
                DataWellSegment.APIatZeroCumOil = ConvertFromGuiStringToFieldUnits(OriginalOilDensityTextBox.Text, PhysicalQuantityList.ftOilDensity)
            Else
                DataWellSegment.APIatZeroCumOil = Double.NaN
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The converted value is multiplied by 1e-6, which mirrors the 1e6 factor applied to
    ''' cumulative X values in Write_dgvAdjTable. Non-numeric text stores NaN.
    ''' </summary>
    Private Sub dDensity_dCumTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dDensity_dCumTextBox.Validating
        Try
            If IsNumeric(dDensity_dCumTextBox.Text) Then
                DataWellSegment.delAPI_delCumOil = 0.000001 * ConvertFromGuiStringToFieldUnits(dDensity_dCumTextBox.Text, PhysicalQuantityList.ftDelOilDensityDelOil)
            Else
                DataWellSegment.delAPI_delCumOil = Double.NaN
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The overriding project group is resolved by name from the parent model and stored on
    ''' GUIWellSegment rather than DataWellSegment.
    ''' </summary>
    Private Sub ProjectGroupOverridingComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ProjectGroupOverridingComboBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With GUIWellSegment
                .ProjectGroupOverriding = .ParentModel.ProjectGroupFoundFromName(ProjectGroupOverridingComboBox.Text, False)
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The activity group is found by name from the parent model, as for the project group above.
    ''' </summary>
    Private Sub ActivityGroupComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ActivityGroupComboBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            With GUIWellSegment
                .ActivityGroup = .ParentModel.ActivityGroupFoundFromName(ActivityGroupComboBox.Text, False)
            End With
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Only the exact text "Link to Group Start" selects ToGroupStart. Any other text, blank
    ''' included, gives ToGroupEnd.
    ''' </summary>
    Private Sub ActivityGroupLinkComboBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ActivityGroupLinkComboBox.Validating
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub

            If ActivityGroupLinkComboBox.Text = "Link to Group Start" Then
                DataWellSegment.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupStart
            Else
                DataWellSegment.CompletionLinkage = ActivityProperties.LinkageToGroup.ToGroupEnd
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' Cost is typed in millions: 2.5 is stored as 2,500,000. Non-numeric text leaves the cost
    ''' unchanged, but completion events are still raised. This handler has no initialising guard.
    ''' </summary>
    Private Sub CostTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles CostTextBox.Validating
        Try
            If IsNumeric(CostTextBox.Text) Then
                DataWellSegment.Cost = CDbl(CostTextBox.Text) * 1000000.0#
            End If
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub

    ''' <summary>
    ''' The currency is stored as the combo box's display text on GUIWellSegment, skipped while the
    ''' form is loading.
    ''' </summary>
    Private Sub currencyComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles currencyComboBox.SelectedIndexChanged
        Try
            If m_Initialising Or m_ReadingFormDataFromEntity Then Exit Sub
            GUIWellSegment.CurrencyUnit = currencyComboBox.Text
            MyModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex)
            MyModelEntity.RaiseUserActionCompletionEvents_WithExceptionHandling(Me)
        End Try
    End Sub


End Class
