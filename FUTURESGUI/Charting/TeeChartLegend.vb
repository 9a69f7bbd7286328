' Provides a legend control that sits inside an EvvezoTeeChart in place of the chart's own legend,
' reserving a right-hand pixel margin on the chart panel for itself. Initialize attaches the
' control to the chart once; later calls only rebuild the base legend contents, and both paths
' reposition and refresh it. UpdateChart copies each legend cell's visibility onto its chart
' series and fades series outside the highlighted row or column. SyncVisibility works in the other
' direction, copying series visibility into the cells and hiding filtered series. Every member
' that uses the chart needs Initialize to have run first.
Option Strict On
Option Explicit On
Option Infer Off
Imports System.Windows.Forms
Imports System.Drawing
Imports Steema.TeeChart.Styles.Series
Imports Steema.TeeChart

Namespace Charting
Public Class TeeChartLegend
   Inherits Legend2D

   '=====================================================================
   Private m_Chart As EvvezoTeeChart
   ''' <summary>
   ''' Pixel gap kept on each side of the legend, so the reserved panel margin is the legend width
   ''' plus 32, e.g. a 200 px legend reserves 232 px.
   ''' </summary>
   Const extraMargin As Integer = 16

   '=====================================================================
   Public Event SeriesVisibilityChanged(ByVal seriesChanged As Steema.TeeChart.Styles.Series)

   Private _CenterLegend As Boolean

   Public Sub New()
      CenterLegend = True
   End Sub

   Public Property CenterLegend() As Boolean
      Get
         Return _CenterLegend
      End Get
      Set(ByVal value As Boolean)
         _CenterLegend = value
      End Set
   End Property

   '====================================================================
   Protected Overrides Sub Dispose(disposing As Boolean)
      MyBase.Dispose(disposing)
      ' Drops the chart reference only on explicit disposal, after the base class has released its
      ' own resources.
      If (disposing) Then m_Chart = Nothing
   End Sub

   ''' <summary>
   ''' The chart argument is used only on the first call, while m_Chart is Nothing; later calls keep
   ''' the original chart and only re-run the base initialization.
   ''' </summary>
   Public Sub Initialize(chart As EvvezoTeeChart, rowLabels As IList(Of String), columnLabels As IList(Of String),
                         rowColors As IList(Of Color), columnImages As IList(Of Image))
      If (m_Chart Is Nothing) Then
         m_Chart = chart

         Dim localWidth As Integer = PreferredViewWidth
         CType(chart.Legend, Steema.TeeChart.Drawing.Shape).Visible = False
         chart.Panel.MarginUnits = Steema.TeeChart.PanelMarginUnits.Pixels
         chart.Panel.MarginRight = localWidth + 2 * extraMargin

         MyBase.Initialize(rowLabels, columnLabels, rowColors, columnImages)

         ' The top-right anchor keeps the legend against the chart's right edge as the chart
         ' resizes.
         Anchor = AnchorStyles.Top Or AnchorStyles.Right
         AddHandler chart.Resize, AddressOf ResizeHandler
         chart.Controls.Add(Me)

         Width = localWidth
         Height = Me.PreferredViewHeight
         ' Places the legend one margin in from the right edge, e.g. an 800 px chart with a 200 px
         ' legend gives Left = 584.
         Left = chart.Width - localWidth - extraMargin

      Else
         MyBase.Initialize(rowLabels, columnLabels, rowColors, columnImages)

      End If

      PositionLegendTop()
      Me.Refresh()
   End Sub

   ''' <summary>
   ''' Showing the legend re-reserves its width plus both margins; hiding it makes the right margin
   ''' equal to the left one.
   ''' </summary>
   Public Overloads Property Visible As Boolean
      Get
         Return MyBase.Visible
      End Get
      Set(value As Boolean)
         MyBase.Visible = value
         If (m_Chart IsNot Nothing) Then
            If (value) Then
               m_Chart.Panel.MarginRight = Width + 2 * extraMargin
            Else
               m_Chart.Panel.MarginRight = m_Chart.Panel.MarginLeft
            End If
         End If
      End Set
   End Property

   Public Overloads Sub Refresh()
      MyBase.Refresh()
      ' The chart series are touched only once the base legend reports it is initialized.
      If m_IsInitialized Then UpdateChart()
   End Sub

   ''' <summary>
   ''' ns counts legend cells changed to match their series, and nsHidden counts filtered series
   ''' that were visible and got hidden. The settings refresh and the warning each happen at most
   ''' once, after the loop.
   ''' </summary>
   Public Sub SyncVisibility()
      Dim ns As Integer = 0
      Dim nsHidden As Integer = 0
      For Each serisChart As Steema.TeeChart.Styles.Series In Me.m_Chart.Series
         Dim serisLegend As LegendSeries = Me.m_Chart.GetLegendSeriesFromTeeChartSeries(serisChart)
         If (serisLegend IsNot Nothing) Then
            If (Not serisLegend.IsFiltered) Then
               If (serisChart.Visible <> Me(serisLegend.RowIndex, serisLegend.ColumnIndex).Visible) Then
                  Me(serisLegend.RowIndex, serisLegend.ColumnIndex).Visible = serisChart.Visible
                  ns += 1
               End If
            ElseIf (serisChart.Visible) Then
               serisChart.Visible = False
               nsHidden += 1
            End If
         End If
      Next
      If (ns > 0) Then
         Call RefreshViewPanel()
         m_LegendSettings.UpdateSettings()
      End If
      If (nsHidden > 0) Then Call EvvezoTaskDialog.EvvezoMsgBox(
         "Curves that have been filtered out (by the buttons on the right-hand base of the chart) will not be " &
         "shown until the filter criteria is changed.", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
   End Sub

   '====================================================================
   Protected Overrides Sub UpdateChart()
      ' Row highlighting takes precedence over column highlighting, and an index of 0 or less
      ' means no highlight on that axis.
      Dim highlightedRowIndex As Integer = Me.HighlightedRow
      Dim highlightedColumnIndex As Integer = Me.HighlightedColumn
      ' lineWidth is not reset per series, so a series that is not a FastLine reuses the last
      ' FastLine width. transp is 30 \ lineWidth (a width of 3 gives 10), and a zero width leaves
      ' transp at its previous value.
      Dim lineWidth As Integer = 1
      Dim transp As Integer

      For Each leg As LegendSeries In m_Chart.ListOfLegendSeries
         Dim ser As Steema.TeeChart.Styles.Series = leg.ChartSeries
         Dim annoType As Steema.TeeChart.Styles.Points = leg.AnnotationPoints
         If (Not leg.IsFiltered) Then
            If (TypeOf ser Is Steema.TeeChart.Styles.FastLine) Then
               lineWidth = CType(ser, Steema.TeeChart.Styles.FastLine).LinePen.Width
            End If
            If (lineWidth > 0) Then
               transp = 30 \ lineWidth
            End If
            Dim serisVisible As Boolean = Me(leg.RowIndex, leg.ColumnIndex).Visible
            ' The series, its annotation points and the event are touched only when the visibility
            ' actually differs.
            If (ser.Visible <> serisVisible) Then
               ser.Visible = serisVisible
               If (annoType IsNot Nothing) Then
                  CType(annoType, Steema.TeeChart.Styles.Series).Visible = serisVisible
               End If
               RaiseEvent SeriesVisibilityChanged(ser)
            End If
            If (highlightedRowIndex > 0) Then
               If (leg.RowIndex = highlightedRowIndex) Then
                  ser.ApplyTransparency(255)
                  If (annoType IsNot Nothing) Then
                     CType(annoType, Steema.TeeChart.Styles.Series).ApplyTransparency(255)
                  End If
               Else
                  ser.ApplyTransparency(transp)
                  If (annoType IsNot Nothing) Then
                     CType(annoType, Steema.TeeChart.Styles.Series).ApplyTransparency(transp)
                  End If
               End If
            ElseIf (highlightedColumnIndex > 0) Then
               If (leg.ColumnIndex = highlightedColumnIndex) Then
                  ser.ApplyTransparency(255)
                  If (annoType IsNot Nothing) Then
                     CType(annoType, Steema.TeeChart.Styles.Series).ApplyTransparency(255)
                  End If
               Else
                  ser.ApplyTransparency(transp)
                  If (annoType IsNot Nothing) Then
                     CType(annoType, Steema.TeeChart.Styles.Series).ApplyTransparency(transp)
                  End If
               End If
            Else
               ser.ApplyTransparency(255)
               If (annoType IsNot Nothing) Then
                  CType(annoType, Steema.TeeChart.Styles.Series).ApplyTransparency(255)
               End If
            End If
         End If
      Next
   End Sub

   ''' <summary>
   ''' Keeps the right edge fixed while the width changes, e.g. Left 584 growing from 200 to 480 px
   ''' moves Left to 304. Full size uses 60% of the chart width.
   ''' </summary>
   Protected Overrides Sub ResizeForEditing(fullSize As Boolean)
      Dim newWidth As Integer
      Dim currentWidth As Integer
      Dim location As Integer

      Me.Height = Me.PreferredEditHeight
      EditPanel.Height = Me.Height - 3
      newWidth = CInt(IIf(fullSize, m_Chart.Width * 0.6, PreferredEditWidth))
      currentWidth = Width
      location = Left
      Width = newWidth
      Left = location - (Width - currentWidth)
      PositionLegendTop()
   End Sub

   Protected Overrides Sub ResizeForViewing()
      Dim currentWidth As Integer
      Dim location As Integer

      ' Three extra pixels surround the view panel, and the same right-edge-preserving shift as in
      ' editing applies.
      Me.Height = Me.PreferredViewHeight + 3
      ViewPanel.Height = Me.Height - 3
      currentWidth = Width
      location = Left
      Me.Width = Me.PreferredViewWidth + 3
      Me.Left = location - (Me.Width - currentWidth)
      PositionLegendTop()
   End Sub

   ''' <summary>
   ''' Centering uses (chart height - preferred height) \ 2, e.g. (600 - 200) \ 2 = 200. Otherwise
   ''' the legend aligns with the top of the left axis rectangle, uses 29 when that top is 0, and
   ''' moves the chart subheader to 6 px below the legend.
   ''' </summary>
   Private Sub PositionLegendTop()
      If CenterLegend Then
         Me.Top = (m_Chart.Height - Me.PreferredViewHeight) \ 2
      Else
         Dim tmp As Integer = m_Chart.Axes.Left.AxisRect().Top
         Me.Top = CInt(IIf(tmp = 0, 29, tmp))
         m_Chart.SubHeader.Top = Me.Bottom + 6
      End If
   End Sub

   ''' <summary>
   ''' Exceptions raised while resizing are reported through the GUI error utility instead of
   ''' propagating out of the chart's Resize event.
   ''' </summary>
   Private Sub ResizeHandler(sender As Object, e As EventArgs)
      Try
         Me.Resize()
      Catch ex As Exception
         Call Utilities.ErrorsFromGUI(True, ex, "", Nothing)
      End Try
   End Sub


End Class
End Namespace
