' Shows a database pipeline's bottom-hole-pressure table in a grid, with a units setting chosen
' when the form opens. The constructor picks Metric or Field units from the active model, stores
' the pipeline and calls UpdateDBItemToView. ReadDataFromDB has the pipeline read its arrays, then
' builds a DataTable with one row per ALQ/GFR/WFR/THP combination and one BHP column per FLO
' value, converting values when metric. ReadDBItemProperties fills the author, source and date
' labels from a SQL query. The plot button opens a VLP chart for the same pipeline in the same
' units.
Imports FUTURES.Core

Public Class DBPipelineViewer

    Sub New(ByVal DBItemToView As FUTURES.Core.DatabasePipeline)

        MyBase.New()
        ' The flag stays True across InitializeComponent and the units selection, and is cleared
        ' only once the combo box has its starting value.
        m_initializing = True
        InitializeComponent()

        ' Metric is chosen only when an active model exists and its Units text, in any case, is
        ' METRIC; with no model open, Field is used.
        If frmMainV2.Instance.GetActiveModel(True) IsNot Nothing AndAlso frmMainV2.Instance.GetActiveModel(True).Units.ToUpper = "METRIC" Then
            Me.UnitsDropDownComboBox.SelectedItem = "Metric"
        Else
            Me.UnitsDropDownComboBox.SelectedItem = "Field"
        End If

        m_initializing = False

        ' Stored before UpdateDBItemToView so that the refresh has an item to read.
        m_DBItemToView = DBItemToView


        UpdateDBItemToView()
    End Sub

    Public ReadOnly Property DBPipeline As FUTURES.Core.DatabasePipeline
        Get
            Return CType(DBItemToView, FUTURES.Core.DatabasePipeline)
        End Get
    End Property

    Protected Overrides Sub UpdateFormHeadersAndLabels()
        MyBase.UpdateFormHeadersAndLabels()
    End Sub

    Protected Overrides Sub ReadDataFromDB()
        Dim TBHF As String
        '----------------------Read Arrays From DB----------------------------------

        Dim i, j As Integer


        Dim IOR_i As Integer

        Dim GFR_i As Integer
        Dim WFR_i As Integer

        Dim THP_i As Integer

        Dim FLO_i As Integer


        Dim NALQ As Integer
        Dim NGFR As Integer
        Dim NWFR As Integer
        Dim NTHP As Integer

        Dim NFLO As Integer

        ' Indices 1 to 5 are used: 1 for FLO, 2 for THP and BHP, 3 for WFR, 4 for GFR, 5 for ALQ;
        ' index 0 is never read.
        Dim ConversionFactors(5) As Double

        ' Must run first, because every count and value array below comes from this read.
        DBPipeline.ReadArraysFromDatabase()
        If IsMetric Then
            ConversionFactors = DBPipeline.GetFieldToMetricConversionFactors()
            TBHF = "m³"
        Else
            ' In field units every factor is 1, so stored values are shown unchanged.
            For i = 1 To 5
                ConversionFactors(i) = 1
            Next
            If DBPipeline.FLO_defn = "GAS" Then
                TBHF = "kscf"
            Else
                TBHF = "stb"
            End If
        End If
        NALQ = DBPipeline.NALQ
        NGFR = DBPipeline.NGFR
        NWFR = DBPipeline.NWFR
        NTHP = DBPipeline.NTHP
        NFLO = DBPipeline.NFLO

        Dim dt As New DataTable
        Dim DataColumns As DataColumnCollection = dt.Columns
        DataColumns.Add("THP")
        ' A pipeline that depends only on THP and FLO gets no WFR, GFR or ALQ columns, so the BHP
        ' columns start right after THP.
        If Not DBPipeline.IsFunctionOfThpAndFloOnly Then
            DataColumns.Add(DBPipeline.WFR_defn)
            DataColumns.Add(DBPipeline.GFR_defn)
            DataColumns.Add(DBPipeline.ALQ_defn)
        End If

        ' The header carries the converted, rounded FLO value, so each BHP column is labelled with
        ' its own rate.
        For FLO_i = 0 To NFLO - 1
            If IsMetric Then
                DataColumns.Add("BHP (bar) at " & Environment.NewLine & DBPipeline.FLO_defn & "=" & Round_Value(DBPipeline.FLO_values(FLO_i) * ConversionFactors(1)).ToString & " " & TBHF)
            Else
                DataColumns.Add("BHP (psi) at " & Environment.NewLine & DBPipeline.FLO_defn & "=" & Round_Value(DBPipeline.FLO_values(FLO_i) * ConversionFactors(1)).ToString & " " & TBHF)
            End If
        Next

        Dim row As DataRow
        Dim k As Integer
        Dim column As Integer
        Dim CompareArrayPointer As Integer
        ' If any count is zero, no rows are added.
        For IOR_i = 0 To NALQ - 1
            For GFR_i = 0 To NGFR - 1
                For WFR_i = 0 To NWFR - 1
                    For THP_i = 0 To NTHP - 1
                        row = dt.NewRow
                        If Not DBPipeline.IsFunctionOfThpAndFloOnly Then
                            ' k is the index of the first BHP column: 4 after THP, WFR, GFR and
                            ' ALQ, or 1 after THP alone.
                            k = 4
                            row(DBPipeline.ALQ_defn) = Round_Value(DBPipeline.ALQ_values(IOR_i) * ConversionFactors(5))
                            row(DBPipeline.GFR_defn) = Round_Value(DBPipeline.GFR_values(GFR_i) * ConversionFactors(4))
                            row(DBPipeline.WFR_defn) = Round_Value(DBPipeline.WFR_values(WFR_i) * ConversionFactors(3))
                        Else
                            k = 1
                        End If
                        row("THP") = Round_Value(DBPipeline.THP_values(THP_i) * ConversionFactors(2))
                        ' Start of this row's block of NFLO BHP values; FLO varies fastest, then
                        ' THP, WFR, GFR and ALQ. With NFLO=3, NTHP=2 and one WFR, GFR and ALQ,
                        ' THP_i=1 gives 1*3=3, so BHP values 3 to 5 fill the row.
                        CompareArrayPointer = ((((IOR_i) * NFLO * NTHP * NWFR * NGFR) + ((GFR_i) * NFLO * NTHP * NWFR) + ((WFR_i) * NFLO * NTHP) + (THP_i * NFLO)))
                        For column = 0 To NFLO - 1
                            j = column + k
                            ' BHP is converted with the same pressure factor as THP.
                            row(j) = Round_Value(DBPipeline.BHP_values(column + CompareArrayPointer) * ConversionFactors(2))
                        Next

                        dt.Rows.Add(row)
                    Next
                Next
            Next
        Next
        With DBPipeline

            If IsMetric Then
                ' Renaming waits until the rows are filled, because the rows were filled by the
                ' plain definition names.
                dt.Columns(("THP")).ColumnName = "THP" & Environment.NewLine & "(bar)"
                If Not DBPipeline.IsFunctionOfThpAndFloOnly Then
                    dt.Columns(.WFR_defn).ColumnName = .WFR_defn & Environment.NewLine & "(m³/m³)"
                    dt.Columns(.GFR_defn).ColumnName = .GFR_defn & Environment.NewLine & "(m³/m³)"
                End If
            Else
                dt.Columns(("THP")).ColumnName = "THP" & Environment.NewLine & "(psi)"
                If Not DBPipeline.IsFunctionOfThpAndFloOnly Then
                    ' Ratio units follow the definition: WGR is stb/kscf, any other water ratio is
                    ' stb/stb.
                    If .WFR_defn = ("WGR") Then
                        dt.Columns(.WFR_defn).ColumnName = .WFR_defn & Environment.NewLine & ("(stb/kscf)")
                    Else
                        dt.Columns(.WFR_defn).ColumnName = .WFR_defn & Environment.NewLine & ("(stb/stb)")
                    End If
                    If .GFR_defn = ("OGR") Or .GFR_defn = ("LGR") Then
                        dt.Columns(.GFR_defn).ColumnName = .GFR_defn & Environment.NewLine & ("(stb/kscf)")
                    Else
                        dt.Columns(.GFR_defn).ColumnName = .GFR_defn & Environment.NewLine & ("(kscf/stb)")
                    End If
                End If
            End If
        End With

        Dim view As New DataView(dt)

        ' m_UpdatingTable is raised only while the data source is swapped.
        m_UpdatingTable = True
        With Me.DBItemDataGridView

            ' Clearing the source before setting the new view makes the grid rebind its columns.
            .DataSource = Nothing
            .DataSource = view
        End With
        m_UpdatingTable = False

        DBItemDataGridView.DoubleBuffered(True)

        With Me.DBItemDataGridView
            ' Up to the first four columns are frozen, each guarded by the column count.
            .Columns(0).Frozen = True
            If .Columns.Count > 1 Then .Columns(1).Frozen = True
            If .Columns.Count > 2 Then .Columns(2).Frozen = True
            If .Columns.Count > 3 Then .Columns(3).Frozen = True

        End With

    End Sub

    Protected Overrides Sub ReadDBItemProperties()
        Dim SQL As String
        Dim TS As FutureRecordSet

        ' Single quotes in DBItemID are doubled so that the ID stays one SQL string literal.
        SQL = "Select DateLoaded, LoadedFromAddress, FileLastModified," & vbTab & "Owner," & vbTab & "Description FROM " & DBItemToView.MainTableSpecification.Name & " WHERE PipelineID ='" & Replace(DBItemID, "'", "''") & "'"

        TS = DBItemDataBase.OpenReadOnlyRecordSet(SQL)
        ' Null fields become empty strings before they are formatted.
        AuthorLabel.Text = GetLabelText(RemoveDBNullsFromString(TS.Fields(("Owner")).Value, ""))
        SourceRichTextBox.Text = GetLabelText(RemoveDBNullsFromString(TS.Fields(("LoadedFromAddress")).Value, "") & Environment.NewLine & Environment.NewLine & RemoveDBNullsFromString(TS.Fields(("Description")).Value, ""))
        DateAddedLabel.Text = GetLabelText(RemoveDBNullsFromString(TS.Fields(("DateLoaded")).Value, ""))
        LockLabel.Visible = False
        LockTitleLabel.Visible = False

    End Sub

    Private Sub PlotProfileButton_Click(sender As Object, e As EventArgs) Handles PlotProfileButton.Click
        Try
            ' The chart uses the viewer's unit setting, and any failure is passed to
            ' ErrorsFromGUI.
            Dim frmFutureVLPChart As New frmFutureVLPChart(DBPipeline)
            frmFutureVLPChart.IsMetricUnits = IsMetric
            frmFutureVLPChart.UpdateVLPPlots()
            frmFutureVLPChart.ShowOnMainForm(frmMainV2.Instance.ChartsDockPage)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub
End Class
