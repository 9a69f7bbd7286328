' Shows a model entity's curves on a TeeChart chart with draggable adjustable lines, and can sit
' inside a host edit-well form or float as its own window. SetModelEntity is the central rebuild
' path. It records which curves the user had unticked and stores their formats, deletes the
' adjustable lines and series, calls the derived SetUpCurvesAndAxes, restores the hidden state,
' rebuilds the legend and finishes with UpdateCurveSetUp. UpdateCurveSetUp is also reached from
' scenario-change and GUI-update events and calls the derived
' UpdateCurveSetUp_DerivedClassSpecific. Series formats live in a dictionary keyed by series
' title, loaded from a per-class template file at construction and saved through a throwaway
' chart. The Embedded flag and DisplayModes decide which panels, legend and axes are visible.
Imports Steema.TeeChart.Styles
Imports System.Reflection

Partial Friend MustInherit Class InteractiveChartForm
#Region "Public chart formatting routines as shared functions"

    ''' <summary>
    ''' Loops over the indices of xVals only, so yVals needs at least as many elements. Points with
    ''' y of zero or below are skipped: x {1,2,3} with y {5,0,-2} adds only (1,5). An empty xVals
    ''' gives an upper bound of -1, so nothing is added.
    ''' </summary>
    Protected Shared Sub AddArraysToTChartSeriesOnlyWhenPositiveYval(ByVal ChartSeries As Series, ByVal xVals() As Double, ByVal yVals() As Double)
        For idx As Integer = 0 To xVals.GetUpperBound(0)
            If yVals(idx) > 0 Then
                ChartSeries.Add(xVals(idx), yVals(idx))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same positive-only filter as the method above, but uses the series Add overload that takes a
    ''' DateTime x value.
    ''' </summary>
    Protected Shared Sub AddArraysToTChartSeriesOnlyWhenPositiveYval_WithDatesInX(ByVal ChartSeries As Series, ByVal xVals() As DateTime, ByVal yVals() As Double)
        For idx As Integer = 0 To xVals.GetUpperBound(0)
            If yVals(idx) > 0 Then
                ChartSeries.Add(xVals(idx), yVals(idx))
            End If
        Next
    End Sub

#End Region


    ''' <summary>
    ''' Point series that draw triangles at prediction start and end.
    ''' SetUpPredictionStartAndEndPointSeries creates them, and the right-axis one only when asked,
    ''' so it can stay Nothing.
    ''' </summary>
    Friend PredictionStartAndEndPoints_OnLeftAxis As Points
    Friend PredictionStartAndEndPoints_OnRightAxis As Points

    ''' <summary>
    ''' Replaces Chart1 with a new chart configured by hand, then re-runs SetModelEntity on the same
    ''' entity so the derived class rebuilds its curves without dates.
    ''' </summary>
    Private Sub SetUpNewTeeChartAfterTeeChartBug()
        Try
            ' SetModelEntity sets this flag back to True only when the entity changes. The call at
            ' the end passes MyModelEntity, so the flag stays False for the rebuild.
            m_DateTimeCanBeUsed = False
            EvvezoTaskDialog.EvvezoMsgBox("Problem with chart, probably because of dates out of acceptable range. FUTURES will re-attempt, with numbers, not dates", MsgBoxStyle.Exclamation, "Evvezo FUTURES")

            ' Layout is held while the old chart is disposed and the new one is configured.
            ' ResumeLayout(False) followed by PerformLayout then lays it out once.
            SuspendLayout()
            Chart1.Dispose()
            Chart1 = New FUTURES.GUI.Charting.EvvezoTeeChart
            Chart1.Parent = Me
            Chart1.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right Or AnchorStyles.Bottom

            ' New chart is flat (View3D off) with dashed grids at Z position zero on every axis.
            Chart1.Aspect.ElevationFloat = 345.0R
            Chart1.Aspect.RotationFloat = 345.0R
            Chart1.Aspect.View3D = False
            Chart1.Axes.Bottom.Automatic = True
            Chart1.Axes.Bottom.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
            Chart1.Axes.Bottom.Grid.ZPosition = 0.0R
            Chart1.Axes.Depth.Automatic = True
            Chart1.Axes.Depth.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
            Chart1.Axes.Depth.Grid.ZPosition = 0.0R
            Chart1.Axes.DepthTop.Automatic = True
            Chart1.Axes.DepthTop.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
            Chart1.Axes.DepthTop.Grid.ZPosition = 0.0R
            Chart1.Axes.Left.Automatic = True
            Chart1.Axes.Left.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
            Chart1.Axes.Left.Grid.ZPosition = 0.0R
            Chart1.Axes.Right.Automatic = True
            Chart1.Axes.Right.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
            Chart1.Axes.Right.Grid.ZPosition = 0.0R
            Chart1.Axes.Top.Automatic = True
            Chart1.Axes.Top.Grid.Style = Steema.TeeChart.Drawing.DashStyle.Dash
            Chart1.Axes.Top.Grid.ZPosition = 0.0R
            Chart1.Cursor = Cursors.Default
            Chart1.Header.Lines = New String() {"TeeChart"}
            Chart1.Legend.Shadow.Visible = True
            Chart1.Legend.Title.Font.Bold = True
            Chart1.Legend.Title.Pen.Visible = False

            Chart1.Location = New Point(0, 50)
            Chart1.Name = "Chart1"
            Chart1.Size = New Size(519, 337)
            Chart1.TabIndex = 0
            Chart1.Walls.Back.AutoHide = False
            Chart1.Walls.Bottom.AutoHide = False
            Chart1.Walls.Left.AutoHide = False
            Chart1.Walls.Right.AutoHide = False
            ' The sub-header is placed by custom position at the chart's bottom edge, in small
            ' black left-aligned text.
            With Chart1.SubHeader
                .Font.Size = 8
                .Font.Color = Color.Black
                .Alignment = Steema.TeeChart.Drawing.StringAlignment.Near
                .CustomPosition = True
                .Bottom = Chart1.Bottom
            End With

            ' Axes are set to manual, as in the constructor, so only SetModelEntity's auto-scale
            ' option turns auto-scaling on.
            With Chart1
                .Header.Font.Size = 10

                .Legend.CheckBoxes = True
                .Axes.Left.Automatic = False
                .Axes.Bottom.Automatic = False
                .Axes.Right.Automatic = False
            End With
            ResumeLayout(False)
            PerformLayout()
            SetModelEntity(MyModelEntity)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Titles of series that were listed in the legend but unticked. SetModelEntity fills it before
    ''' disposing the series, then hides rebuilt series that have the same titles.
    ''' </summary>
    Private m_NamesOfPreviouslyUntickedCurves As New Specialized.StringCollection

    ''' <summary>
    ''' Gives Nothing for any entity that is not a Well; for a value type that is its default value.
    ''' </summary>
    Friend ReadOnly Property NetworkType() As FUTURES.Core.NetworkTypeList
        Get
            If TypeOf MyModelEntity Is FUTURES.Core.Well Then
                Return CType(MyModelEntity, FUTURES.Core.Well).ParentNetwork.NetworkType
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' SetModelEntity adds the FastLine titles of these lines to the unticked names, so they stay
    ''' hidden after a rebuild.
    ''' </summary>
    Protected HiddenAdjustableLinesSetToNotVisible As New List(Of AdjustableLineForInteractiveChart)

    ''' <summary>
    ''' Appends the short name to the base title, so "Well A" with short name "Rate" becomes "Well A
    ''' - Rate".
    ''' </summary>
    Friend Overrides Sub UpdateFormTextProperty()
        MyBase.UpdateFormTextProperty()
        Me.Text = Me.Text & " - " & ChartShortName
    End Sub

    ''' <summary>
    ''' A Nothing argument is ignored. SetModelEntity removes these three handlers before deleting
    ''' each line, so lines should be added here for the handlers to be paired.
    ''' </summary>
    Friend Sub AddAdjustableLine(ByVal NewAdjustableLine As AdjustableLineForInteractiveChart)
        If NewAdjustableLine IsNot Nothing Then
            AdjustableLines.Add(NewAdjustableLine)
            AddHandler NewAdjustableLine.AdjustingStarting, AddressOf AdjustableLine_AdjustingStarting
            AddHandler NewAdjustableLine.Adjusting, AddressOf AdjustableLine_Adjusting
            AddHandler NewAdjustableLine.Adjusted, AddressOf AdjustableLine_Adjusted
        End If
    End Sub


    ''' <summary>
    ''' Both marker series are emptied first and each adjustable line then re-adds its own points,
    ''' so only current lines leave markers.
    ''' </summary>
    Private Sub UpdatePredictionStartAndEndPoints()
        If PredictionStartAndEndPoints_OnLeftAxis IsNot Nothing Then PredictionStartAndEndPoints_OnLeftAxis.Clear()
        If PredictionStartAndEndPoints_OnRightAxis IsNot Nothing Then PredictionStartAndEndPoints_OnRightAxis.Clear()

        For Each AdjustableLine In AdjustableLines
            AdjustableLine.UpdatePredictionStartAndEndPoints()
        Next
    End Sub

    ''' <summary>
    ''' Axis auto-scale states captured by AdjustingStarting when a drag begins.
    ''' </summary>
    Private m_LeftAxisAutoScaleWhenNotAdjusting As Boolean
    Private m_RightAxisAutoScaleWhenNotAdjusting As Boolean
    Private m_BottomAxisAutoScaleWhenNotAdjusting As Boolean
    Private Sub AdjustableLine_AdjustingStarting(ByVal sender As Object, ByVal e As EventArgs)
        Try
            m_LeftAxisAutoScaleWhenNotAdjusting = Chart1.Axes.Left.Automatic
            m_RightAxisAutoScaleWhenNotAdjusting = Chart1.Axes.Right.Automatic
            m_BottomAxisAutoScaleWhenNotAdjusting = Chart1.Axes.Bottom.Automatic
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Both marker series are emptied but only the dragged line re-adds its points. During a drag
    ''' only its markers show, until the next full UpdatePredictionStartAndEndPoints.
    ''' </summary>
    Private Sub AdjustableLine_Adjusting(ByVal sender As Object, ByVal e As EventArgs)
        Try
            PredictionStartAndEndPoints_OnLeftAxis.Clear()
            If PredictionStartAndEndPoints_OnRightAxis IsNot Nothing Then PredictionStartAndEndPoints_OnRightAxis.Clear()

            CType(sender, AdjustableLineForInteractiveChart).UpdatePredictionStartAndEndPoints()

            UpdateSubHeaderText()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' When a drag ends, the line's model entity raises its user-action completion events with this
    ''' form as the source.
    ''' </summary>
    Private Sub AdjustableLine_Adjusted(ByVal sender As Object, ByVal e As EventArgs)
        Try
            CType(sender, AdjustableLineForInteractiveChart).ParentEntity.ModelEntity.RaiseUserActionCompletionEvents(Me)
        Catch ex As Exception
        End Try
    End Sub
    Friend ReadOnly Property AdjustableLines() As List(Of AdjustableLineForInteractiveChart)
        Get
            Return m_AdjustableLines
        End Get
    End Property


    Private m_AdjustableLines As New List(Of AdjustableLineForInteractiveChart)

    ''' <summary>
    ''' Changes the active scenario by clicking a curve, only in multi-scenario editing with the
    ''' user setting on. The first adjustable line whose FastLine is the clicked series decides.
    ''' </summary>
    Private Sub TChart1_ClickSeries(ByVal sender As Object, ByVal s As Steema.TeeChart.Styles.Series, ByVal valueIndex As Integer, ByVal e As Steema.TeeChart.Drawing.MouseEventArgs) Handles Chart1.ClickSeries
        Try
            If EditingMultiScenarioRun And frmMainV2.Instance.MyFutureUserSettings.ChangeScenarioEntityByClickingOnLine Then
                For Each AdjLine As AdjustableLineForInteractiveChart In AdjustableLines
                    If AdjLine.FastLine Is s Then
                        ParentModel.ActiveScenario = AdjLine.ParentEntity.ParentScenario
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private m_ChartShortName As String
    ''' <summary>
    ''' Setting the short name also writes it into the chart header.
    ''' </summary>
    Public Property ChartShortName() As String
        Get
            Return m_ChartShortName
        End Get
        Set(ByVal Value As String)
            m_ChartShortName = Value
            Chart1.Header.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts True. SetModelEntity sets it to True on a change of entity, and
    ''' SetUpNewTeeChartAfterTeeChartBug sets it to False.
    ''' </summary>
    Protected m_DateTimeCanBeUsed As Boolean = True

    ''' <summary>
    ''' Sets manual axes and a marks tip, records the size, location and border that DetachForm
    ''' restores, starts detached with SimplifiedChart as the embedded mode, then loads stored
    ''' series formats.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        FormTools.ApplyOSFont(Me)

        With Me.Chart1
            .Axes.Left.Automatic = False
            .Axes.Bottom.Automatic = False
            .Axes.Right.Automatic = False
            ' to make mark tip disappear more quickly
            Dim InternalMarksTip1 As New Steema.TeeChart.Tools.MarksTip(.Chart)
            ' Tip shows X and Y, appears after 100 ms and hides after 2500 ms.
            InternalMarksTip1.Style = Steema.TeeChart.Styles.MarksStyles.XY
            InternalMarksTip1.MouseDelay = 100
            InternalMarksTip1.HideDelay = 2500
        End With

        m_formSize = Me.Size
        m_formLocation = Me.Location
        m_formBorderStyle = Me.FormBorderStyle
        m_Embedded = False
        m_DisplayModeWhenEmbedded = DisplayModes.SimplifiedChart

        Try
            My.Computer.FileSystem.FileExists(ChartSettingsFileName)
        Catch
            ' Do nothing
        End Try
        ' Fills the format dictionary before any entity is shown, so stored formats are already in
        ' memory at the first SetModelEntity.
        Call ReadSeriesFormatsFromFile()
    End Sub

    ''' <summary>
    ''' Rebuilds the whole chart for an entity. Teardown always runs; setup only runs when the new
    ''' entity is not Nothing.
    ''' </summary>
    Friend Overrides Sub SetModelEntity(ByVal NewGuiEntity As Core.EntityInModel)
        If NewGuiEntity IsNot MyModelEntity Then
            m_DateTimeCanBeUsed = True
        End If
        ' Only when an entity was already shown are the unticked titles and formats collected,
        ' since they come from the series about to be disposed.
        If MyModelEntity IsNot Nothing Then
            m_NamesOfPreviouslyUntickedCurves.Clear()
            For Each s In Chart1.Series
                If CType(s.Legend, Steema.TeeChart.Drawing.Shape).Visible And Not s.Visible Then
                    m_NamesOfPreviouslyUntickedCurves.Add(s.Title)
                End If
            Next
            ' RestoreDefaultSeriesFormats turns this off so the current, customised series are not
            ' copied back into the dictionary it has just cleared.
            If m_shouldFormatDictionaryBeUpdated Then
                UpdateFormatsDictionary(Chart1)
            End If
            For Each x In HiddenAdjustableLinesSetToNotVisible
                m_NamesOfPreviouslyUntickedCurves.Add(x.FastLine.Title)
            Next
        End If

        ' Handlers are detached before each line is deleted, and the list is cleared, so no event
        ' reaches a deleted line's handler.
        For Each Adj In AdjustableLines
            RemoveHandler Adj.AdjustingStarting, AddressOf AdjustableLine_AdjustingStarting
            RemoveHandler Adj.Adjusting, AddressOf AdjustableLine_Adjusting
            RemoveHandler Adj.Adjusted, AddressOf AdjustableLine_Adjusted
            Adj.Delete()
        Next
        AdjustableLines.Clear()

        ' Goes from the highest index down, so remaining indices stay valid if disposing a series
        ' also removes it from the collection.
        For idx As Integer = Chart1.Series.Count To 1 Step -1
            Chart1.Series(idx - 1).Dispose()
        Next
        MyBase.SetModelEntity(NewGuiEntity)
        If NewGuiEntity IsNot Nothing Then
            ' With the application option set, a new entity starts with auto-scaled axes;
            ' otherwise the manual axis ranges are kept.
            If Core.FUTUREApplication.Instance.AutoScaleDeclineChartsOnChangeOfWell Then
                With Chart1
                    .Axes.Left.Automatic = True
                    .Axes.Bottom.Automatic = True
                    .Axes.Right.Automatic = True
                End With
            End If

            ' Order matters: the derived class creates the series, defaults are applied, unticked
            ' titles are hidden, the legend is built from the final visibility, then curve setup
            ' runs.
            SetUpCurvesAndAxes()
            SetFutureDefaultPropertiesToAllSeries()
            For Each NextSeries In Chart1.Series
                If m_NamesOfPreviouslyUntickedCurves.Contains(NextSeries.Title) Then
                    NextSeries.Visible = False
                End If
            Next

            CreateInfoForCustom2DLegend()
            Chart1.InitializeLegend(False)

            UpdateCurveSetUp()
            UpdateDeclineCurvesFromOtherWells()
            Chart1.SyncVisibility()
            UpdateFormDisplay()
            Chart1.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Adds a legend entry for each series shown in the legend. The title is split at the first
    ''' underscore only: "OIL_Actual" gives "OIL" and "Actual", "OIL_A_B" gives "OIL" and "A_B", and
    ''' a title with no underscore becomes the whole property name.
    ''' </summary>
    Public Sub CreateInfoForCustom2DLegend()
        Chart1.ResetListOfLegendSeries()
        For Each Series In Chart1.Series.ToArray
            If CType(Series.Legend, Steema.TeeChart.Drawing.Shape).Visible Then
                Dim LS As New FUTURES.GUI.Charting.LegendSeries(Chart1)
                Dim A() As String = Series.Title.Split({"_"c}, 2)
                'Current series name looks like CURVE_DATASET
                LS.PropertyName = A(0)
                If A.Length > 1 Then
                    LS.SetNames("", "", A(1))
                End If
                LS.ChartSeries = Series
                LS.IsFiltered = False
            End If
        Next
    End Sub
    ''' <summary>
    ''' Every derived form has to override this. The base version throws, which would stop
    ''' SetModelEntity partway through.
    ''' </summary>
    Public Overridable Sub SetUpCurvesAndAxes()
        Throw New System.ApplicationException("Programming error. Should be overriden. Please contact Evvezo")
    End Sub
    ''' <summary>
    ''' With False, the right-axis field is left as it was, which may be Nothing.
    ''' </summary>
    Friend Sub SetUpPredictionStartAndEndPointSeries(ByVal OnBothLeftAndRightAxes As Boolean)
        ' formats are not saved for the following, to ensure that left-axis one is not falsely assigned at start-up to right axis and hence not shown
        PredictionStartAndEndPoints_OnLeftAxis = New Points(Chart1.Chart)

        With PredictionStartAndEndPoints_OnLeftAxis
            ' Fixed titles; hidden from the legend, so CreateInfoForCustom2DLegend creates no
            ' entry for them.
            .Title = "Run_Start_End"
            CType(.Legend, Steema.TeeChart.Drawing.Shape).Visible = False
            With .Pointer
                .Brush.Color = System.Drawing.Color.Black
                .Style = PointerStyles.Triangle
                .HorizSize = .HorizSize
                .VertSize = .VertSize
            End With
        End With
        If OnBothLeftAndRightAxes Then

            PredictionStartAndEndPoints_OnRightAxis = New Points(Chart1.Chart)
            With PredictionStartAndEndPoints_OnRightAxis
                .Title = "Run_Start_End_OnRightAxis"
                .VertAxis = VerticalAxis.Right
                CType(.Legend, Steema.TeeChart.Drawing.Shape).Visible = False
                With .Pointer
                    .Brush.Color = System.Drawing.Color.Black
                    .Style = PointerStyles.Triangle
                    .HorizSize = .HorizSize
                    .VertSize = .VertSize
                End With
            End With
        End If

    End Sub

    ''' <summary>
    ''' Lines of the active scenario are drawn 2 px wide. They are editable only when their entity's
    ''' approval state is Working and, for WellProperties, the status is not Disabled. Lines of
    ''' other scenarios are drawn 1 px wide and are never editable.
    ''' </summary>
    Public Sub SetActiveScenarioCurvesToBeEditable()
        For Each Adj In AdjustableLines
            If Adj.ParentEntity.ParentScenario.IsActiveScenario Then
                Adj.FastLine.LinePen.Width = 2
                If Adj.ParentEntity.ModelEntity.ApprovalStatus = Core.EntityInModel.ApprovalStates.Working Then
                    Adj.Active = True
                    If TypeOf Adj.ParentEntity Is Core.WellProperties Then
                        If CType(Adj.ParentEntity, Core.WellProperties).Status = Core.NodeStates.Disabled Then
                            Adj.Active = False
                        End If
                    End If
                Else
                    Adj.Active = False
                End If
            Else
                Adj.Active = False
                Adj.FastLine.LinePen.Width = 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' The refresh is skipped while the model is closing or the form is hidden.
    ''' </summary>
    Protected Overrides Sub ParentModel_ActiveScenarioChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            MyBase.ParentModel_ActiveScenarioChanged(sender, e)
            If Not ParentModel.IsClosing And Visible Then
                UpdateCurveSetUp()
                UpdateDeclineCurvesFromOtherWells()
                Chart1.SyncVisibility()
                Chart1.InitializeLegend(False)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing for a deleted entity. After the common setup, only adjustable lines whose
    ''' ParentEntity is the sender re-apply their function.
    ''' </summary>
    Protected Overrides Sub ActOnGuiNeedsUpdating(ByVal sender As Object, ByVal e As EventArgs)
        Try
            If MyModelEntity IsNot Nothing AndAlso MyModelEntity.IsDeleted Then
                Exit Sub
            End If

            UpdateCurveSetUp()

            For Each Adj In AdjustableLines
                If Adj.ParentEntity Is sender Then
                    Adj.ApplyFunction()
                End If
            Next
            Chart1.SyncVisibility()
            Chart1.InitializeLegend(False)

        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Must be overridden like SetUpCurvesAndAxes. UpdateCurveSetUp calls it inside its Try, so the
    ''' base exception is reported there.
    ''' </summary>
    Public Overridable Sub UpdateCurveSetUp_DerivedClassSpecific()
        Throw New System.ApplicationException("Programming error. Should be overriden. Please contact Evvezo")
    End Sub

    ''' <summary>
    ''' Converts bare LF to the platform newline so the text box shows line breaks, e.g. "a" &amp;
    ''' vbLf &amp; "b" becomes two lines.
    ''' </summary>
    Private Sub UpdateSubHeaderText()
        Dim SubHeaderText As String = GetSubHeaderText.Replace(vbLf, Environment.NewLine)
        ChartParamsTextBox.Text = SubHeaderText

    End Sub


    Protected Overridable Function GetSubHeaderText() As String
        Return String.Empty
    End Function
    ''' <summary>
    ''' Derived classes may return Nothing; such results are not tracked in LinesFromOtherWells.
    ''' </summary>
    Protected MustOverride Function AddLineFromOtherWellProperties(ByVal FromWellProps As Core.WellProperties) As AdjustableTeeChartLine
    Friend LinesFromOtherWells As New List(Of AdjustableTeeChartLine)
    ''' <summary>
    ''' Deletes every previous comparison line, then builds one for each entry the host edit-well
    ''' form supplies. With no host form, none remain.
    ''' </summary>
    Friend Sub UpdateDeclineCurvesFromOtherWells()
        For Each Line In LinesFromOtherWells : Line.Delete() : Next
        LinesFromOtherWells.Clear()
        If HostEditWellForm IsNot Nothing Then
            For Each WellProps In HostEditWellForm.WellPropertiesForOtherDeclines
                Dim Adj As AdjustableTeeChartLine = AddLineFromOtherWellProperties(WellProps)
                If Adj IsNot Nothing Then LinesFromOtherWells.Add(Adj)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shared refresh used by SetModelEntity, scenario changes and GUI updates. A failure is
    ''' reported and logged instead of thrown.
    ''' </summary>
    Public Sub UpdateCurveSetUp()
        Try
            'New chart curves with decline change if decline has been changed with adjustable curves deleted
            For Each Adj In AdjustableLines
                ' If the entity's production model settings summary differs from the one recorded
                ' when the points were defined, that line's adjustable points are cleared.
                If Adj.ProductionModelSettingsSummaryAtTimeOfDefiningAdjustablePoints <> CType(Adj.ParentEntity, Core.IProductionSource).ProductionModel.ProductionModelSettingsSummary Then
                    Adj.ClearAllAdjustablePoints()
                End If
            Next

            ' Derived setup runs before editability, markers, sub-header and title, because those
            ' read the lines it has just set up.
            UpdateCurveSetUp_DerivedClassSpecific()
            SetActiveScenarioCurvesToBeEditable()
            UpdatePredictionStartAndEndPoints()
            UpdateSubHeaderText()
            UpdateFormTextProperty()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(False, ex, "", Nothing)
            If MyModelEntity IsNot Nothing Then
                Core.LogEntry.WriteToLog("Suggestion - for " & MyModelEntity.Name & " - check decline parameters, especially rates/cuts at prediction start, or switch to different production tables", False, MyModelEntity.ParentModel, Core.LogEntryTypes.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only acts when detached but still tied to a host. It moves focus on the host form to another
    ''' control (a Label if one exists, otherwise any other control) and back to the original active
    ''' control. It exits whenever there is no host form, no active control or no other control.
    ''' </summary>
    Private Sub Chart1_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Chart1.MouseEnter
        Try
            If Embedded Then
                Exit Sub
            End If
            If m_hostControlWhenEmbedded Is Nothing Then
                Exit Sub
            End If
            Dim hostForm As Form = m_hostControlWhenEmbedded.FindForm
            If hostForm Is Nothing Then
                Exit Sub
            End If
            Dim originalActiveControl As Control = hostForm.ActiveControl
            If originalActiveControl Is Nothing Then
                Exit Sub
            End If

            Dim temporaryNewActiveControl As Control = Nothing
            For Each c As Control In hostForm.Controls
                If TypeOf c Is Label And Not c Is originalActiveControl Then
                    temporaryNewActiveControl = c
                    Exit For
                End If
            Next
            If temporaryNewActiveControl Is Nothing Then
                For Each c As Control In hostForm.Controls
                    If Not c Is originalActiveControl Then
                        temporaryNewActiveControl = c
                        Exit For
                    End If
                Next
            End If
            If temporaryNewActiveControl Is Nothing Then
                Exit Sub
            Else
                temporaryNewActiveControl.Focus()
                originalActiveControl.Focus()
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Minimising a form that has a host re-embeds it instead of leaving it minimised.
    ''' </summary>
    Private Sub InteractiveChartForm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        Try
            If Not m_hostControlWhenEmbedded Is Nothing Then
                If Me.WindowState = FormWindowState.Minimized Then
                    Me.WindowState = FormWindowState.Normal
                    Embedded = True
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Public ReadOnly Property DataProductionSource() As Core.IProductionSource
        Get
            ' Throws InvalidCastException if the scenario entity does not implement
            ' IProductionSource; Nothing stays Nothing.
            Return CType(MyScenarioEntity, Core.IProductionSource)
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so m_hostForm_VisibleChanged follows the host form's visibility.
    ''' </summary>
    Private WithEvents m_hostEditWellForm As EditWellForm
    Public ReadOnly Property HostEditWellForm() As EditWellForm
        Get
            Return m_hostEditWellForm
        End Get
    End Property
    Private m_hostControlWhenEmbedded As Control
    ''' <summary>
    ''' Setting a host also sets HostEditWellForm from the control's form. The cast throws if that
    ''' form is not an EditWellForm, and FindForm returning Nothing leaves it Nothing.
    ''' </summary>
    Public Property HostControlWhenEmbedded() As Control
        Get
            Return m_hostControlWhenEmbedded
        End Get
        Set(ByVal Value As Control)
            m_hostControlWhenEmbedded = Value
            If m_hostControlWhenEmbedded Is Nothing Then
                m_hostEditWellForm = Nothing
            Else
                m_hostEditWellForm = CType(m_hostControlWhenEmbedded.FindForm(), EditWellForm)
            End If
        End Set
    End Property
    Public Property Embedded() As Boolean
        Get
            Return m_Embedded
        End Get
        Set(ByVal Value As Boolean)
            ' Only a real change acts. The old DisplayMode is read before the flag flips because
            ' DisplayMode depends on Embedded. Detaching from SimplifiedChart gives old
            ' SimplifiedChart and new AllControls, so the saved collapse state is restored.
            If Value <> m_Embedded Then
                Dim previousDisplayMode As DisplayModes = DisplayMode
                m_Embedded = Value
                If m_Embedded Then
                    EmbedForm()
                Else
                    DetachForm()
                End If
                UpdateCollapsiblePanelCondition(previousDisplayMode, DisplayMode)
                UpdateFormDisplay()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Size, location and border are saved before the form becomes a child control, so DetachForm
    ''' can restore them. The form is hidden while it is re-parented and made borderless, then fills
    ''' the host.
    ''' </summary>
    Private Sub EmbedForm()
        m_formSize = Me.Size
        m_formLocation = Me.Location
        m_formBorderStyle = Me.FormBorderStyle
        Me.ShowInTaskbar = False
        Me.Visible = False
        Me.TopLevel = False
        Me.Parent = m_hostControlWhenEmbedded
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Dock = DockStyle.Fill
        Me.Visible = True
    End Sub
    ''' <summary>
    ''' Restores the saved top-level geometry, sets the host edit form as Owner, and keeps the
    ''' window within the visible screen.
    ''' </summary>
    Private Sub DetachForm()
        Me.Parent = Nothing
        Me.TopLevel = True
        Me.ShowInTaskbar = True
        Me.Size = m_formSize
        Me.Location = m_formLocation
        Me.FormBorderStyle = m_formBorderStyle
        Me.Owner = HostEditWellForm
        FormTools.ConstrainSizeToVisibleScreenArea(Me)
    End Sub
    Private m_Embedded As Boolean
    Private m_formSize As System.Drawing.Size
    Private m_formLocation As System.Drawing.Point
    Private m_formBorderStyle As System.Windows.Forms.FormBorderStyle
    Private m_PanelIsCollapsed As Boolean
    Public Enum DisplayModes
        AllControls
        FullChart
        SimplifiedChart
    End Enum
    Private m_DisplayModeWhenEmbedded As DisplayModes
    ''' <summary>
    ''' The panel condition is given the old mode before the new value is stored; UpdateFormDisplay
    ''' then reads the new mode.
    ''' </summary>
    Public Property DisplayModeWhenEmbedded() As DisplayModes
        Get
            Return m_DisplayModeWhenEmbedded
        End Get
        Set(ByVal Value As DisplayModes)
            If m_DisplayModeWhenEmbedded <> Value Then
                UpdateCollapsiblePanelCondition(m_DisplayModeWhenEmbedded, Value)
                m_DisplayModeWhenEmbedded = Value
                UpdateFormDisplay()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Entering SimplifiedChart saves the panel's collapsed state and forces it collapsed with a 1
    ''' px splitter. Leaving SimplifiedChart restores the saved state. Moving between AllControls
    ''' and FullChart leaves the panel alone.
    ''' </summary>
    Private Sub UpdateCollapsiblePanelCondition(ByVal currentState As DisplayModes, ByVal newState As DisplayModes)
        If newState <> currentState Then
            If newState = DisplayModes.SimplifiedChart Then
                Me.m_PanelIsCollapsed = EvvezoCollapsibleSplitContainer1.IsCollapsed
                EvvezoCollapsibleSplitContainer1.IsCollapsed = True
                EvvezoCollapsibleSplitContainer1.SplitterWidth = 1
            ElseIf currentState = DisplayModes.SimplifiedChart Then
                EvvezoCollapsibleSplitContainer1.IsCollapsed = Me.m_PanelIsCollapsed
            End If
        End If
    End Sub
    ''' <summary>
    ''' A detached form always reports AllControls, whatever DisplayModeWhenEmbedded holds.
    ''' </summary>
    Public ReadOnly Property DisplayMode() As DisplayModes
        Get
            If Me.Embedded Then
                Return Me.m_DisplayModeWhenEmbedded
            Else
                Return DisplayModes.AllControls
            End If
        End Get
    End Property
    ''' <summary>
    ''' AllControls shows everything. FullChart hides the other direct child controls but keeps
    ''' legend, axes and unzoom button. SimplifiedChart hides those as well. Chart1 and the split
    ''' container are never hidden here.
    ''' </summary>
    Private Sub UpdateFormDisplay()
        Dim displayCollapsibleControls As Boolean
        Dim displayChart As Boolean
        Select Case DisplayMode
            Case DisplayModes.AllControls
                displayCollapsibleControls = True
                displayChart = True
            Case DisplayModes.FullChart
                displayCollapsibleControls = False
                displayChart = True
            Case DisplayModes.SimplifiedChart
                displayCollapsibleControls = False
                displayChart = False
        End Select
        Dim chartDisplayControls As New List(Of Control)
        chartDisplayControls.Add(Chart1)
        chartDisplayControls.Add(EvvezoCollapsibleSplitContainer1)

        For Each c As Control In Me.Controls
            If Not chartDisplayControls.Contains(c) Then
                c.Visible = displayCollapsibleControls
            End If
        Next
        With Chart1
            .SetLegendVisibility(displayChart)
            .Axes.Visible = displayChart
            .UnzoomButton.Visible = displayChart
        End With
        Refresh()
    End Sub
    ''' <summary>
    ''' A user close of a form with a host is cancelled and the form is re-embedded. Closes for any
    ''' other reason go ahead.
    ''' </summary>
    Private Sub InteractiveChartForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not m_hostControlWhenEmbedded Is Nothing Then
                If e.CloseReason = CloseReason.UserClosing Then
                    Me.WindowState = FormWindowState.Normal
                    Me.Embedded = True
                    e.Cancel = True
                    ResetCloseReasonToNone()
                End If
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Uses reflection to set Form's private closeReason field to None, so CloseReason no longer
    ''' reads UserClosing after the cancelled close. If the field is not found, nothing changes.
    ''' </summary>
    Public Sub ResetCloseReasonToNone()
        Try
            Dim objProp As FieldInfo = GetType(System.Windows.Forms.Form).GetField("closeReason",
                                                                              BindingFlags.NonPublic Or BindingFlags.Instance)
            If Not objProp Is Nothing Then
                objProp.SetValue(Me, CloseReason.None)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The form's visibility follows the host edit form. When it becomes visible, the load handler
    ''' is run again and the window is kept on screen.
    ''' </summary>
    Private Sub m_hostForm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_hostEditWellForm.VisibleChanged
        Try
            Me.Visible = m_hostEditWellForm.Visible
            If Me.Visible Then
                FormWithScenarioSelection_Load(Me, New EventArgs)
                FormTools.ConstrainSizeToVisibleScreenArea(Me)
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Per-class preference path: user application data, then the full type name, then ".ten". For
    ''' example, type Ns.MyChart gives "...\Ns.MyChart.ten".
    ''' </summary>
    Private ReadOnly Property ChartSettingsFileName() As String
        Get
            Dim ClassName = Me.GetType.ToString
            Return My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\" & ClassName & ".ten"
        End Get
    End Property

    ''' <summary>
    ''' The existing file is deleted before the chart is saved as a template that includes data.
    ''' </summary>
    Private Sub SaveSettingSplitButton_ButtonClick(ByVal sender As Object, ByVal e As EventArgs) Handles SaveSettingSplitButton.ButtonClick
        Try
            With My.Computer.FileSystem
                If .FileExists(ChartSettingsFileName) Then .DeleteFile(ChartSettingsFileName)
            End With
            Chart1.Export.Template.IncludeData = True
            Chart1.Export.Template.Save(ChartSettingsFileName)
            EvvezoTaskDialog.EvvezoMsgBox("Current chart settings set as your preference.", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub EditChartToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditChartToolStripButton.Click
        Try
            ShowChartEditorModal()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Public Sub ShowChartEditorModal()
        Chart1.ShowChartEditorModal()
    End Sub

    ''' <summary>
    ''' Keyed by series title. Values are detached series of the same type that carry only a copied
    ''' format.
    ''' </summary>
    Private m_SeriesFormatsInMemoryDictionary As New Dictionary(Of String, Series)

    Private Sub ApplyFormatsFromDictionary()
        Try
            For Each s As Series In Chart1.Series
                Dim ss As Series = Nothing
                m_SeriesFormatsInMemoryDictionary.TryGetValue(s.Title, ss)
                If ss IsNot Nothing Then
                    ' A stored format is applied only when the types match, so a format saved for
                    ' another series type with the same title is skipped.
                    If ss.GetType Is s.GetType Then
                        s.AssignFormat(ss)
                    End If
                End If
            Next
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each series' format into a new instance of the same type. An existing key is
    ''' overwritten, keys not on this chart are kept, and with duplicate titles the last series
    ''' wins.
    ''' </summary>
    Private Sub UpdateFormatsDictionary(ByVal sourceTChart As Steema.TeeChart.TChart)
        Try
            For Each s As Series In sourceTChart.Series
                Dim ss As Series = Series.NewFromType(s.GetType)
                ss.Title = s.Title
                ss.AssignFormat(s)
                m_SeriesFormatsInMemoryDictionary(s.Title) = ss
            Next
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private ReadOnly Property SeriesFormatsFileName() As String
        Get
            Dim ClassName = Me.GetType.ToString
            Return My.Computer.FileSystem.CombinePath(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, ClassName & "Formats.ten")
        End Get
    End Property

    ''' <summary>
    ''' Reading may fall back to an earlier file via the helper; saving always writes the current
    ''' name.
    ''' </summary>
    Private ReadOnly Property SeriesFormatsFileNameOrPrevious() As String
        Get
            Dim ClassName = Me.GetType.ToString
            Return FileUtilities.GetCurrentOrPreviousFileInUserApplicationDataDirectory(ClassName & "Formats.ten")
        End Get
    End Property


    Private m_shouldFormatDictionaryBeUpdated As Boolean = True

    ''' <summary>
    ''' The dictionary is first refreshed from the live chart. Then all stored copies, including
    ''' titles not on the chart now, are put into a temporary chart saved as a template.
    ''' </summary>
    Friend Sub SaveSeriesFormatsToFile()
        UpdateFormatsDictionary(Chart1)
        Using tempTChart As New Steema.TeeChart.TChart
            For Each ss As Series In m_SeriesFormatsInMemoryDictionary.Values
                tempTChart.Chart.Series.Add(ss)
            Next
            tempTChart.Export.Template.IncludeData = True
            tempTChart.Export.Template.Save(SeriesFormatsFileName)
        End Using
    End Sub

    ''' <summary>
    ''' Loads the template into a temporary chart and copies its formats into the dictionary. Any
    ''' failure leaves the dictionary as it was.
    ''' </summary>
    Private Sub ReadSeriesFormatsFromFile()
        Try
            If My.Computer.FileSystem.FileExists(SeriesFormatsFileNameOrPrevious) Then
                Using TempTChart1 As New Steema.TeeChart.TChart
                    TempTChart1.Import.Template.Load(SeriesFormatsFileNameOrPrevious)
                    UpdateFormatsDictionary(TempTChart1)
                End Using
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the saved formats file, empties the dictionary, then rebuilds the chart with
    ''' dictionary updates switched off so current formats are not stored again. The flag is turned
    ''' back on afterwards.
    ''' </summary>
    Private Sub RestoreDefaultSeriesFormats()
        With My.Computer.FileSystem
            If .FileExists(SeriesFormatsFileName) Then .DeleteFile(SeriesFormatsFileName)
        End With
        m_SeriesFormatsInMemoryDictionary.Clear()
        m_shouldFormatDictionaryBeUpdated = False
        SetModelEntity(MyModelEntity)
        m_shouldFormatDictionaryBeUpdated = True
    End Sub

    Private Sub ExitWindowStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitWindowStripButton.Click
        Try
            Me.Close()
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Loads the preference template saved by SaveSettingSplitButton into the live chart. Failures,
    ''' such as no saved file, are ignored.
    ''' </summary>
    Private Sub ReadSettingsToolStripButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ReadSettingsToolStripButton.Click
        Try
            Chart1.Import.Template.Load(ChartSettingsFileName)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Default value format with thousands separators and no decimals: 1234.56 shows as "1,235".
    ''' Derived forms can override it.
    ''' </summary>
    Friend Overridable Sub SetFutureDefaultPropertiesToSeries(ByVal MySeries As Series)
        MySeries.ValueFormat = "#,##0"
    End Sub
    Private Sub SetFutureDefaultPropertiesToAllSeries()
        For Each s As Series In Chart1.Chart.Series
            SetFutureDefaultPropertiesToSeries(s)
        Next
    End Sub
    Private Sub AsFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AsFileToolStripMenuItem.Click

    End Sub

    Private Sub RestoreDefaultsButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RestoreDefaultsButton.Click
        Try
            RestoreDefaultSeriesFormats()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Legend tick changes reach the matching adjustable line's points only for FastLine series.
    ''' Nothing and other series types are ignored, and only the first matching line is updated.
    ''' </summary>
    Private Sub SyncAdjustablePointsVisibilityToSeries(ByVal MySeries As Series) Handles Chart1.SeriesVisibilityChangedFrom2DLegend
        Try
            If MySeries Is Nothing Then
            ElseIf TypeOf MySeries Is Steema.TeeChart.Styles.FastLine Then
                For Each Adj As AdjustableLineForInteractiveChart In AdjustableLines
                    If Adj.FastLine Is MySeries Then
                        Adj.UpdateAdjustablePointVisibility()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


End Class
