' Plots bottomhole pressure against flow rate from a pipeline table as one family of curves for
' the parameter picked in the combo box, with one group of curves for each combination of the
' remaining parameters. Assigning the table through the constructors fills the combo box, draws
' the curves and sets the caption, but only when the table names a non-blank source. Changing the
' combo box sets FamilyVarIndex, which redraws everything. Index 0 is refused because flow is
' already on the x-axis. Units follow IsMetricUnits, and the y-axis stays pinned to the full BHP
' range unless auto-scaling is checked.
Imports FUTURES.Core
Imports Steema.TeeChart
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Styles

Friend Class frmFutureVLPChart
    Inherits frmFutureBaseChart

    Private m_VLPTable As PipelineTable
    Private WithEvents FLOVLPChart As GUI.Charting.EvvezoTeeChart

    Public Sub New(ByVal DBPipeline As DatabasePipeline)
        ' Converts the database pipeline and chains through the table constructor to the
        ' parameterless one, so the chart tab exists before the table is plotted.
        Me.New(PipelineTable.CreateFromDBPipeline(DBPipeline))
    End Sub

    Public Sub New(ByVal VLPTableToPlot As PipelineTable)
        Me.New()
        ' Assigning through the property, not the field, is what starts control setup and
        ' plotting.
        VLPTable = VLPTableToPlot
    End Sub
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' The chart tab must be created here, because SetChartHeadersAndAxisTitles, SetYAxisScale
        ' and UpdateVLPPlots all write to FLOVLPChart.
        FLOVLPChart = AddNewChartTab("Flowrate")
        ' Setting the field directly avoids the property setter, which would redraw before any
        ' table exists.
        m_FamilyIndex = 1
        SSTab1.SelectedIndex = 0 'Set the current selected tab manually because the n'th tab added is automatically selected.
        m_forceFiltering = True
        m_InitializeLabels = False
    End Sub

    Private Property VLPTable As PipelineTable
        Get
            Return m_VLPTable
        End Get
        Set(ByVal value As PipelineTable)
            m_VLPTable = value
            ' A table with a blank source name is stored but not plotted, and the caption is left
            ' unchanged.
            If Not String.IsNullOrWhiteSpace(m_VLPTable.DBPipelineReadFrom) Then
                Me.InitializeControls()
                UpdateVLPPlots()
                Text = String.Format("Vertical Flow Performance from {0}", m_VLPTable.DBPipelineReadFrom)
            End If
        End Set
    End Property

    Private Sub InitializeControls()
        ' Holds the names of parameters 0 to 4, the same indices that UpdateVLPPlots and
        ' GetParamValueTitle use.
        Dim FamilyParams(4) As String
        Dim FamilyParamNum As Integer
        For FamilyParamNum = 0 To 4 Step 1
            FamilyParams(FamilyParamNum) = VLPTable.GetParamName(FamilyParamNum)
        Next
        FamilyIndexComboBox.AddItems(FamilyParams, True, False, True)
        ' If this raises SelectedIndexChanged, the handler assigns the value FamilyVarIndex
        ' already holds, so the setter returns without redrawing.
        FamilyIndexComboBox.SelectedIndex = FamilyVarIndex
    End Sub

    Private ReadOnly Property unitsLiquid() As String
        Get
            If IsMetricUnits Then Return "sm³"
            Return "stb"
        End Get
    End Property
    Private ReadOnly Property unitsGas As String
        Get
            If IsMetricUnits Then Return "sm³"
            Return "kscf"
        End Get
    End Property

    Private ReadOnly Property unitsPressure() As String
        Get
            If IsMetricUnits Then Return "bar"
            Return "psi"
        End Get
    End Property

    Protected Overrides Sub SetChartHeadersAndAxisTitles()
        FLOVLPChart.Header.Text = "BHP vs Flow Rate"
        Dim FloStr As String = VLPTable.GetParamName(0)
        If VLPTable.FLO = PipelineTable.FLO_Setting.GAS Then
            FLOVLPChart.Axes.Bottom.Title.Text = String.Format("{0} [{1}/day]", FloStr, unitsGas)
        Else
            FLOVLPChart.Axes.Bottom.Title.Text = String.Format("{0} [{1}/day]", FloStr, unitsLiquid)
        End If

        ' Every chart gets the pressure title on its left axis, while only the flow chart gets a
        ' bottom-axis title.
        For Each oneChart As GUI.Charting.EvvezoTeeChart In ChartsInForm
            oneChart.Axes.Left.Title.Text = String.Format("Bottomhole Pressure (BHP) [{0}]", unitsPressure)
        Next
    End Sub

    Protected Overrides Function GetHoverTextForSeries(ByVal xSeries As Series, ByVal defaultText As String, ByVal closestIndex As Integer) As String
        ' With "#.0", a value of 1234.56 shows as 1234.6, and zero shows as ".0".
        Return "BHP = " & xSeries.YValues(closestIndex).ToString("#.0") & " Rate = " & xSeries.XValues(closestIndex).ToString("#.0") & Environment.NewLine &
            xSeries.GetDetailsFromLegend(True)
    End Function

    Private m_FamilyIndex As Integer = 1
    Private Property FamilyVarIndex() As Integer
        Get
            Return m_FamilyIndex
        End Get
        Set(ByVal value As Integer)
            ' The early exit stops a redraw when the combo box is reset to the current family.
            If value = m_FamilyIndex Then Exit Property
            m_FamilyIndex = value
            UpdateVLPPlots()
        End Set
    End Property

    Private m_autoScaleYAxis As Boolean = False
    Private Sub SetYAxisScale(ByVal chartToModify As GUI.Charting.EvvezoTeeChart, ByVal yArrayValues() As Double)
        If m_autoScaleYAxis Then
            chartToModify.Axes.Left.Automatic = True
            Exit Sub
        End If

        ' This runs only when auto-scaling is off. The bounds come from the full BHP array, so the
        ' axis stays fixed when the family changes.
        chartToModify.Axes.Left.Automatic = False

        ' The array must not be empty, because Min and Max throw on an empty sequence. If the data
        ' contains NaN, Min can return NaN, and that bound then keeps its previous value.
        Dim MinYVal As Double = yArrayValues.Min
        Dim MaxYVal As Double = yArrayValues.Max
        If Not Double.IsNaN(MinYVal) Then chartToModify.Axes.Left.Minimum = MinYVal
        If Not Double.IsNaN(MaxYVal) Then chartToModify.Axes.Left.Maximum = MaxYVal
    End Sub

    Friend Sub UpdateVLPPlots()
        Dim VariableArray() As Double
        Dim RateArray() As Double
        Dim ValueArray() As Double
        Dim XAxisName As String
        Dim SerName As String
        Dim SerKey As String
        Dim SerFLOLOCKey As String
        Dim OtherParams As New List(Of String)
        Dim OtherParamTitle As String
        Dim SeriesColor As Color
        Dim LineThickness As Integer = 1
        Dim SerStyle As DashStyle = DashStyle.Solid
        Dim PointStyle As PointerStyles = PointerStyles.Circle
        Dim PointSize As New Size(5, 5)
        Dim ColorOffset As Single
        Dim ColorIntensity As Single
        Dim ColorStep As Single
        Dim PipelineKey As String
        Dim PipelineReadFrom As String

        'Delete all series from chart
        For Each oneChart In ChartsInForm
            oneChart.ClearAllSeries()
        Next
        ' Every series gets the same pipeline key and read-from source.
        PipelineKey = "dummyEntity"
        PipelineReadFrom = VLPTable.DBPipelineReadFrom
        'Retrieve the values we are going to plot
        XAxisName = VLPTable.GetParamName(0) ' This is the X axis values
        SerName = "BHP"                         'This is the Y axis value
        RateArray = VLPTable.FloValsArray(IsMetricUnits)
        ValueArray = VLPTable.GetParamValuesArray(FamilyVarIndex, IsMetricUnits)
        SetYAxisScale(FLOVLPChart, VLPTable.BhpValsArray(IsMetricUnits))
        ' Each of the four loops covers one non-flow parameter. The loop for the family parameter
        ' is cut down to index 0 by the Continue guards, because the ParamIndex loop below walks
        ' all of that parameter's values. For example, with family 1, NTHP=3, NWFR=2, NGFR=2 and
        ' NALQ=1, there are 4 groups of 3 curves, 12 series in all.
        For FLOIndex As Integer = 0 To VLPTable.NALQ - 1
            If FamilyVarIndex = 4 AndAlso FLOIndex > 0 Then Continue For 'Do not plot redundant points
            For GOR_index As Integer = 0 To VLPTable.NGFR - 1
                If FamilyVarIndex = 3 AndAlso GOR_index > 0 Then Continue For 'Do not plot redundant points
                For WC_index As Integer = 0 To VLPTable.NWFR - 1
                    If FamilyVarIndex = 2 AndAlso WC_index > 0 Then Continue For 'Do not plot redundant points
                    For THP_Index As Integer = 0 To VLPTable.NTHP - 1
                        If FamilyVarIndex = 1 AndAlso THP_Index > 0 Then Continue For 'Do not plot redundant points
                        OtherParams.Clear()
                        ' The legend suffix lists the three fixed parameters and leaves out the
                        ' family one.
                        If FamilyVarIndex <> 1 Then OtherParams.Add(GetParamValueTitle(1, THP_Index))
                        If FamilyVarIndex <> 2 Then OtherParams.Add(GetParamValueTitle(2, WC_index))
                        If FamilyVarIndex <> 3 Then OtherParams.Add(GetParamValueTitle(3, GOR_index))
                        If FamilyVarIndex <> 4 Then OtherParams.Add(GetParamValueTitle(4, FLOIndex))
                        OtherParamTitle = String.Join(", ", OtherParams)
                        ' Each group gets one random hue from 0 to 360 degrees, and its curves
                        ' differ only in lightness.
                        ColorOffset = Core.Utilities.RndGenerator.NextDouble * (360.0)
                        If ValueArray.Length > 1 Then
                            ' Lightness runs from 0.25 to 0.85. With four values the step is 0.2,
                            ' giving 0.25, 0.45, 0.65 and 0.85. A single value gets 0.25.
                            ColorStep = 0.6 / (ValueArray.Length - 1)
                        Else
                            ColorStep = 0.3
                        End If
                        For ParamIndex As Integer = 0 To ValueArray.Length - 1
                            Select Case FamilyVarIndex
                                Case 0 : Throw New FUTUREException("FLO index is already plotted on the x-axis")
                                ' This overwrites the family's own loop variable with the current
                                ' value index. After the last pass, the Continue guard or the loop
                                ' bound ends that loop.
                                Case 1 : THP_Index = ParamIndex
                                Case 2 : WC_index = ParamIndex
                                Case 3 : GOR_index = ParamIndex
                                Case 4 : FLOIndex = ParamIndex
                                Case Else : Throw New FUTUREException("Unrecognized variable index.")
                            End Select
                            ' These are the curve's y-values, paired point by point with
                            ' RateArray.
                            VariableArray = VLPTable.BhpValsArraySubset(0, FLOIndex, GOR_index, WC_index, THP_Index, -1, IsMetricUnits)
                            ColorIntensity = 0.25 + ParamIndex * ColorStep
                            SeriesColor = ColorUtilities.GetColorFromHSL(ColorOffset, 1.0, ColorIntensity, 255)
                            SerFLOLOCKey = GetParamValueTitle(FamilyVarIndex, ParamIndex)
                            ' The family value plus the fixed parameters make each series key
                            ' differ within one redraw.
                            SerKey = SerFLOLOCKey & ", " & OtherParamTitle
                            AddLineToChart(FLOVLPChart, SerKey, XAxisName, SerName, RateArray, VariableArray, SeriesColor, LineThickness, SerStyle, PointStyle, PointSize,
                                   False, SerFLOLOCKey, PipelineKey, PipelineReadFrom, OtherParamTitle)

                        Next
                    Next
                Next
            Next
        Next

        For Each oneChart As GUI.Charting.EvvezoTeeChart In ChartsInForm
            ' Legends are rebuilt only after every series has been added.
            oneChart.InitializeLegend(False)
        Next
        InitializeCharts()
    End Sub

    Private Function GetParamValueTitle(ByVal paramIndex As Integer, ByVal valIndex As Integer) As String
        ' Produces text such as name=value units, used both for series keys and for legend
        ' suffixes.
        Return String.Format("{0}={1} {2}", VLPTable.GetParamName(paramIndex), VLPTable.GetParamValue(paramIndex, valIndex, IsMetricUnits), VLPTable.GetUnitsString(paramIndex, IsMetricUnits))
    End Function

    Private Sub FamilyIndexComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FamilyIndexComboBox.SelectedIndexChanged
        Try
            If FamilyIndexComboBox.SelectedIndex = 0 Then
                EvvezoTaskDialog.ShowInformationMessage(Me, "This is already plotted on the x-axis and cannot be used.", "", "", "")
                ' Resetting the combo box can re-enter this handler. The assignment below then
                ' passes the unchanged family, which the setter ignores.
                FamilyIndexComboBox.SelectedIndex = FamilyVarIndex
            End If
            FamilyVarIndex = FamilyIndexComboBox.SelectedIndex
        Catch ex As Exception
            ' Exceptions are reported here instead of escaping the event handler.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub AutoScaleYAxisCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles AutoScaleYAxisCheckBox.CheckedChanged
        Try
            ' The flag and the automatic setting are applied to every chart, but manual bounds are
            ' restored only on the flow chart.
            For Each Pchart As GUI.Charting.EvvezoTeeChart In ChartsInForm
                m_autoScaleYAxis = AutoScaleYAxisCheckBox.Checked
                Pchart.Axes.Left.Automatic = m_autoScaleYAxis
                If Not m_autoScaleYAxis Then
                    SetYAxisScale(FLOVLPChart, VLPTable.BhpValsArray(IsMetricUnits))
                End If
            Next
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
End Class
