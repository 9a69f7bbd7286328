' Draws the model's work sequences for the active scenario as a Gantt chart and lets the user
' select, drag, add and delete work items on it. Each sequence is drawn as one row and each work
' item as one bar. UpdateChartFromScenario rebuilds every point and fills WorkItemsByPointIndex,
' and all hit-testing, recolouring and drop logic reads that map. The mouse handlers share press
' state and the selection list, and a drop reorders items through InsertBefore or InsertAfter
' inside one grouped user edit. A zoom-and-scroll mode and a select-and-move mode are exclusive,
' and every mouse handler does nothing while zoom-and-scroll is on.
Option Explicit On

Imports Steema.TeeChart.Styles
Imports Steema.TeeChart
Imports System.Windows.Forms
Imports System.Drawing
Imports Steema.TeeChart.Drawing
Imports Steema.TeeChart.Tools


''' <summary>
''' Must be built through the host overload so that m_Model is set and its events are wired. The
''' parameterless constructor leaves m_Model as Nothing.
''' </summary>
Public Class workSequenceViewControl
    Inherits GUI.ModelViewControl

    ''' <summary>
    ''' Declared WithEvents, so the scenario and entity handlers below start firing once the host
    ''' constructor assigns it.
    ''' </summary>
    Private WithEvents m_Model As Core.Model
    ''' <summary>
    ''' Backing field for SuspendRefresh. While it is True, UpdateChartFromScenario returns at once.
    ''' </summary>
    Private m_SuspendRefresh As Boolean
    ''' <summary>
    ''' The key is the point index returned by the series Add. Each sequence's end filler point is
    ''' also keyed here and maps to that sequence's last work item. The map is rebuilt on every
    ''' refresh, so indices from an earlier refresh are stale.
    ''' </summary>
    Private WorkItemsByPointIndex As New Dictionary(Of Integer, Core.WorkItem) 'given when chart is populated
    ''' <summary>
    ''' Items currently drawn black. AddWorkItemToSelectedWorkItems keeps them all from one
    ''' sequence's properties. The list is kept in the order the items were picked, not in sequence
    ''' order.
    ''' </summary>
    Private SelectedWorkItems As New List(Of Core.WorkItem) 'for selection
    ''' <summary>
    ''' Set by AddWorkItemToSelectedWorkItems and never cleared when the selection is cleared, so
    ''' the edit and delete menu items act on the last sequence touched.
    ''' </summary>
    Private SelectedSequence As Core.WorkSequence
    ''' <summary>
    ''' Item under the pointer at MouseDown. MouseUp refuses to drop onto this same item.
    ''' </summary>
    Dim m_ItemAtMouseDown As Core.WorkItem
    Dim m_MouseDownPoint As Point
    ''' <summary>
    ''' Becomes True once the pointer strays more than 5 pixels from m_MouseDownPoint on either
    ''' axis. Only then is a release treated as a drop.
    ''' </summary>
    Dim m_MouseMoved As Boolean = False
    ''' <summary>
    ''' Captured at MouseDown and used until the next press: Ctrl means add to the selection instead
    ''' of replacing it.
    ''' </summary>
    Dim m_ControlOnMouseDown As Boolean = False
    Dim m_SeriesPoint As SeriesXYPoint = Nothing
    Dim m_SeriesPointColor As Color
    ''' <summary>
    ''' Point index last hovered, with -1 meaning none. The tooltip is only rebuilt when the hovered
    ''' index differs from this.
    ''' </summary>
    Dim m_LastSeriesIndex As Integer = -1
    Dim RandomColors As New Random
    ''' <summary>
    ''' Bounds last written by UpdateChartFromScenario, NaN until the first rebuild. A later rebuild
    ''' overwrites an axis bound only if it still equals the stored value, so a bound changed by
    ''' zooming or panning is kept. GanttChart_Zoomed restores the left bounds from these.
    ''' </summary>
    Dim m_LastCalculatedLeftMin As Double = Double.NaN
    Dim m_LastCalculatedLeftMax As Double = Double.NaN
    Dim m_LastCalculatedBottomMin As Double = Double.NaN
    Dim m_LastCalculatedBottomMax As Double = Double.NaN
    Dim m_IsZoomAndScrollActive As Boolean
    ''' <summary>
    ''' True only inside the host constructor, so the CheckedChanged fired by setting
    ''' ZoomAndScrollOption.Checked there is ignored.
    ''' </summary>
    Dim m_Initializing As Boolean


    ''' <summary>
    ''' Designer constructor. Sets up vertical small-font marks for item names and turns off the
    ''' lines joining points.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FormTools.ApplyOSFont(Me)
        ' Text labels on the left axis are the sequence names that UpdateChartFromScenario adds,
        ' one per row number.
        GanttChart.Axes.Left.Labels.Style = Steema.TeeChart.AxisLabelStyle.Text
        WorkSequenceSeries.Marks.Visible = True
        WorkSequenceSeries.Marks.TailStyle = Steema.TeeChart.Styles.MarksTail.None
        WorkSequenceSeries.Marks.Angle = 90
        WorkSequenceSeries.Marks.Font.Size = 6
        WorkSequenceSeries.ConnectingPen.Visible = False

    End Sub

    ''' <summary>
    ''' The call order matters: InitializeViewControl must set m_ParentModelGUI before m_Model is
    ''' read from it, and m_Model must be set before the first rebuild.
    ''' </summary>
    Public Sub New(ByVal hostModelGUI As ModelMainGUIControl)
        Me.New()
        m_Initializing = True

        'Storing Parent Model GUI Tab View which this control represents and whoes variables it needs to access (e.g. root model directory)
        InitializeViewControl(hostModelGUI, -1)

        ' Assigning the WithEvents field attaches the Handles m_Model handlers.
        m_Model = m_ParentModelGUI.ModelRepresented

        ScenarioSelectionControl1.ParentModel = m_Model

        'Initialise Chart with Active Scenario
        UpdateChartFromScenario()


        ' The header shows the parent model's name.
        GanttChart.Header.Text = ParentModel.Name
        GanttChart.Axes.Bottom.Labels.DateTimeFormat = Core.FUTUREApplication.Instance.StoredDateFormat

        ' Keeps unzoom from handing the axes to automatic scaling, so the bounds computed here and
        ' restored in GanttChart_Zoomed remain in effect.
        GanttChart.UnzoomButtonSetsAxesToAuto = False

        ' Starts in zoom-and-scroll mode. The radio button event raised on the next line is
        ' ignored because m_Initializing is still True.
        IsZoomAndScrollActive = True
        ZoomAndScrollOption.Checked = True

        m_Initializing = False

    End Sub


    ''' <summary>
    ''' True allows horizontal zoom along the time axis and vertical panning across rows, and
    ''' disables selection. False turns both chart interactions off so the mouse handlers can select
    ''' and drag.
    ''' </summary>
    Private Property IsZoomAndScrollActive As Boolean
        Get
            Return m_IsZoomAndScrollActive
        End Get

        Set(ByVal value As Boolean)
            If value = True Then
                GanttChart.Zoom.Direction = ZoomDirections.Horizontal
                GanttChart.Panning.Allow = ScrollModes.Vertical

            Else
                GanttChart.Zoom.Direction = ZoomDirections.None
                GanttChart.Panning.Allow = ScrollModes.None
            End If
            m_IsZoomAndScrollActive = value
        End Set
    End Property


    ''' <summary>
    ''' Drops everything tied to point indices. The selection is emptied without recolouring because
    ''' the coloured points themselves are removed.
    ''' </summary>
    Private Sub ClearTheSeries()
        SelectedWorkItems.Clear()
        WorkSequenceSeries.Clear() 'clear old series points (note does not clear ValueLists)
        WorkItemsByPointIndex.Clear()
    End Sub
    ''' <summary>
    ''' Insertion sort by CurrentPlaceInSequence: each selected item goes before the first
    ''' already-placed item with a larger place, otherwise at the end. For picks with places 5, 2, 7
    ''' the list goes [5], then [2,5], then [2,5,7]. Equal places keep pick order. The drop uses
    ''' this so moved items keep their relative order.
    ''' </summary>
    Private Function GetSelectedWorkItemsInOrder() As List(Of Core.WorkItem)
        Dim returnList As New List(Of Core.WorkItem)
        For Each MyWorkItem In SelectedWorkItems
            Dim InsertedIntoList As Boolean = False
            For n = 0 To returnList.Count - 1
                If MyWorkItem.CurrentPlaceInSequence < returnList(n).CurrentPlaceInSequence Then
                    returnList.Insert(n, MyWorkItem)
                    InsertedIntoList = True
                    Exit For
                End If
            Next
            If Not InsertedIntoList Then
                returnList.Add(MyWorkItem)
            End If
        Next
        Return returnList
    End Function

    ''' <summary>
    ''' Rebuilds the chart when the model switches scenario.
    ''' </summary>
    Private Sub ParentModel_ActiveScenarioChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_Model.ActiveScenarioChanged
        Try
            'Test added as do not have other cases from recent main frames with application.cancontinue etc
            If m_Model.ActiveScenario Is Nothing OrElse m_Model.IsClosing OrElse m_Model.IsDeleted Then Exit Sub

            'Update Chart
            UpdateChartFromScenario()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds only when the event item's exact type is WorkSequence. A Nothing item gives a
    ''' Nothing type through ?. and never matches. Changes to other entity types are ignored here.
    ''' </summary>
    Private Sub m_Model_EntityChanged(e As Core.FUTURESEventArgs) Handles m_Model.EntityAdded, m_Model.EntityChanged, m_Model.EntityRemoved
        Try
            If e.Item?.GetType Is GetType(Core.WorkSequence) Then
                UpdateChartFromScenario()

            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets bar height to half of each row's share of an estimated plot height. For a 500 pixel
    ''' chart with left axis 0 to 2.01, the estimate is 0.8484*500-93 = 331.2, and the height is
    ''' 0.5*331.2/(2.01+1-0), about 55.
    ''' </summary>
    Private Sub FitGantt()
        If WorkSequenceSeries Is Nothing Or GanttChart Is Nothing Then
            Exit Sub
        End If

        'Adjust Pointer Vertical Size to fit Chart height
        With GanttChart.Axes.Left
            Dim EstimatedPlotHeight As Double = 0.8484 * GanttChart.Height - 93
            WorkSequenceSeries.Pointer.VertSize = 0.5 * EstimatedPlotHeight / (.Maximum + 1 - .Minimum)
        End With
    End Sub


    ''' <summary>
    ''' Full rebuild: clear, then add one row per sequence that has scenario entities, one point per
    ''' work item plus one filler point, then set the axis bounds and refit the bars. Returns at
    ''' once while SuspendRefresh is True.
    ''' </summary>
    Private Sub UpdateChartFromScenario()
        If SuspendRefresh Then
            Exit Sub
        End If

        ' Padding added after the latest finish date before it is rounded to a month.
        Dim TimeExtra As TimeSpan = TimeSpan.FromDays(30)
        ' Counts every sequence, including ones skipped below for lacking scenario entities, and
        ' this count sets the left axis maximum.
        Dim NumberOfSequences As Integer = ParentModel.WorkSequences.Count
        Dim SeriesFinishDate As Date = Date.MinValue
        Dim ChartsEarliestWorkItemStartDate As Date = Date.MaxValue
        Dim ChartsLatestWorkItemFinishDate As Date = Date.MinValue
        Try

            ClearTheSeries()
            GanttChart.Axes.Left.Labels.Items.Clear()

            ' With no sequences the chart stays cleared and the axes keep their previous bounds.
            If NumberOfSequences = 0 Then
                Exit Sub
            End If

            Dim PointIndex As Integer
            ' Row number, advanced only for sequences actually drawn, so rows run 0, 1, 2 without
            ' gaps.
            Dim SequenceNumber As Integer = 0


            With WorkSequenceSeries

                'populate series
                For Each ActiveSequence In ParentModel.WorkSequences
                    If Not ActiveSequence.ScenarioEntities Is Nothing Then
                        SeriesFinishDate = Date.MinValue
                        ' Properties of this sequence in the active scenario. Its WorkItems supply
                        ' the bars in their listed order.
                        Dim SeqProperties As Core.WorkSequenceProperties = ActiveSequence.ScenarioEntity(ParentModel.ActiveScenario)

                        GanttChart.Axes.Left.Labels.Items.Add(SequenceNumber, ActiveSequence.Name)

                        Dim MyWorkItem As Core.WorkItem = Nothing
                        ' For Each reuses the variable declared above, so after the loop it holds
                        ' the sequence's last item, or Nothing when there are none.
                        For Each MyWorkItem In SeqProperties.WorkItems
                            If ChartsEarliestWorkItemStartDate > MyWorkItem.StartDate Then ChartsEarliestWorkItemStartDate = MyWorkItem.StartDate
                            If ChartsLatestWorkItemFinishDate < MyWorkItem.FinishDate Then ChartsLatestWorkItemFinishDate = MyWorkItem.FinishDate
                            If SeriesFinishDate < MyWorkItem.FinishDate Then SeriesFinishDate = MyWorkItem.FinishDate

                            ' Start and finish become OLE automation date numbers on the x axis
                            ' and the row number is the y value. The returned index keys the map
                            ' and is also stored on the item.
                            PointIndex = .Add(MyWorkItem.StartDate.ToOADate, MyWorkItem.FinishDate.ToOADate, SequenceNumber)
                            .Item(PointIndex).Color = MyWorkItem.ItemColorInChart
                            .Item(PointIndex).Label = MyWorkItem.Name
                            WorkItemsByPointIndex.Add(PointIndex, MyWorkItem)
                            MyWorkItem.ItemIndexInChart = PointIndex
                        Next

                        'Add dummy point so there is represenation of End of Sequence even if no WorkItems
                        PointIndex = .Add(SeriesFinishDate, New DateTime(3000, 1, 1), SequenceNumber, "", Color.White)
                        If Not MyWorkItem Is Nothing Then
                            WorkItemsByPointIndex.Add(PointIndex, MyWorkItem)
                        End If

                        SequenceNumber = SequenceNumber + 1
                    End If
                Next
            End With

            'set series start and finish dates if not already
            If ChartsEarliestWorkItemStartDate = Date.MaxValue Then
                ChartsEarliestWorkItemStartDate = ParentModel.TimeSteps.StartDate
            End If
            If ChartsLatestWorkItemFinishDate = Date.MinValue Then
                ChartsLatestWorkItemFinishDate = ChartsEarliestWorkItemStartDate.AddYears(1)
            End If

            'Set chart bounds so not cramped but to allow scroll if more than default view, so plenty of room top and bottom 
            ChartsEarliestWorkItemStartDate = Core.Utilities.BeginningOfMonth(ChartsEarliestWorkItemStartDate)
            ChartsLatestWorkItemFinishDate = Core.Utilities.BeginningOfNextMonth(ChartsLatestWorkItemFinishDate + TimeExtra)
            Dim ChartTimeSpan As TimeSpan = ChartsLatestWorkItemFinishDate - ChartsEarliestWorkItemStartDate

            'Gantt Series Scale (manual method)
            With GanttChart.Axes
                ' Each bound is written on the first rebuild (NaN) or when the axis still shows
                ' the last written value. For example, if the last minimum was 43900 and the user
                ' zoomed to 44000, the minimum stays 44000.
                If .Bottom.Minimum = m_LastCalculatedBottomMin Or Double.IsNaN(m_LastCalculatedBottomMin) Then
                    .Bottom.Minimum = ChartsEarliestWorkItemStartDate.ToOADate
                    m_LastCalculatedBottomMin = .Bottom.Minimum
                End If
                If .Bottom.Maximum = m_LastCalculatedBottomMax Or Double.IsNaN(m_LastCalculatedBottomMax) Then
                    ' Earliest plus ChartTimeSpan equals the adjusted latest date.
                    .Bottom.Maximum = (ChartsEarliestWorkItemStartDate + ChartTimeSpan).ToOADate
                    m_LastCalculatedBottomMax = .Bottom.Maximum
                End If
                If .Left.Minimum = m_LastCalculatedLeftMin Or Double.IsNaN(m_LastCalculatedLeftMin) Then
                    .Left.Minimum = 0
                    m_LastCalculatedLeftMin = .Left.Minimum
                End If
                If .Left.Maximum = m_LastCalculatedLeftMax Or Double.IsNaN(m_LastCalculatedLeftMax) Then
                    ' For 3 sequences the axis runs 0 to 2.01, so rows 0, 1 and 2 all fit with the
                    ' top row at the edge.
                    .Left.Maximum = NumberOfSequences - 0.99
                    m_LastCalculatedLeftMax = .Left.Maximum
                End If
            End With


            ' Runs after the left bounds are set because the bar height is derived from them.
            FitGantt()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Right-clicking a bar while items are selected shows the item menu, with the delete text made
    ''' singular or plural by the selection count. The selection itself is maintained by the
    ''' MouseDown handler.
    ''' </summary>
    Private Sub WorkSequenceSeries_Click(sender As Object, e As Steema.TeeChart.Drawing.MouseEventArgs) Handles WorkSequenceSeries.Click
        If m_IsZoomAndScrollActive Then
            Exit Sub
        End If

        Try

            'Show context menu if rt click on a workitem
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                If SelectedWorkItems.Count > 0 Then

                    EditSequenceToolStripMenuItem.Visible = True
                    AddNewSequenceItemToolStripMenuItem.Visible = True
                    AddNewSequenceToolStripMenuItem.Visible = False
                    DeleteSelectedSequenceToolStripMenuItem.Visible = True
                    DeleteSelectedSequenceItemToolStripMenuItem.Visible = True
                    If SelectedWorkItems.Count = 1 Then
                        DeleteSelectedSequenceItemToolStripMenuItem.Text = "Deleted selected Sequence item"
                    Else
                        DeleteSelectedSequenceItemToolStripMenuItem.Text = "Deleted selected Sequence items"
                    End If
                    ContextMenuStrip1.Show(GanttChart, e.Location)
                End If
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub EditChartToolStripButton_Click(sender As Object, e As EventArgs) Handles EditChartToolStripButton.Click
        Try
            GanttChart.ShowChartEditorModal()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Right-clicking the chart shows the menu with only the new-sequence entry switched on. The
    ''' edit-sequence entry keeps whatever visibility it last had.
    ''' </summary>
    Private Sub ChartMouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GanttChart.MouseClick
        Try
            If IsZoomAndScrollActive Then
                Exit Sub
            End If

            'Show context menu
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                AddNewSequenceItemToolStripMenuItem.Visible = False
                DeleteSelectedSequenceToolStripMenuItem.Visible = False
                DeleteSelectedSequenceItemToolStripMenuItem.Visible = False
                AddNewSequenceToolStripMenuItem.Visible = True
                ContextMenuStrip1.Show(GanttChart, e.Location)
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Records the press state. With Ctrl, or with fewer than two items selected, the item under
    ''' the pointer is toggled; adding without Ctrl replaces the selection. Without Ctrl and with
    ''' two or more selected, the selection is left alone so the group can be dragged. A left press
    ''' over an item arms NearestPointTool for the drop.
    ''' </summary>
    Private Sub GanttChartSequences_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GanttChart.MouseDown
        Dim MyWorkItem As Core.WorkItem

        Try
            If IsZoomAndScrollActive Then
                Exit Sub
            End If

            m_MouseMoved = False
            m_MouseDownPoint = e.Location
            MyWorkItem = GetWorkItemFromPoint(e.Location)
            m_ItemAtMouseDown = MyWorkItem

            ' Compares against Keys.Control exactly, so Ctrl combined with another modifier counts
            ' as no Ctrl.
            If Control.ModifierKeys = Keys.Control Then
                m_ControlOnMouseDown = True
            Else
                m_ControlOnMouseDown = False
            End If

            If Not MyWorkItem Is Nothing Then
                If m_ControlOnMouseDown Or SelectedWorkItems.Count < 2 Then
                    If SelectedWorkItems.Contains(MyWorkItem) Then
                        RemoveItemFromSelectedWorkItems(MyWorkItem)
                    Else
                        AddWorkItemToSelectedWorkItems(MyWorkItem, Not m_ControlOnMouseDown)
                    End If
                End If
                If e.Button = System.Windows.Forms.MouseButtons.Left Then
                    'nearestpoint tool for drag and drop
                    NearestPointTool.Active = True
                End If

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Restores each item's ItemColor by looking up its point index, so it needs the map still
    ''' filled from the current rebuild.
    ''' </summary>
    Private Sub ClearAllSelectedWorkItems()

        For Each MyWorkItem In SelectedWorkItems
            Dim MySeriesIndex As Integer = GetSeriesIndexFromWorkItem(MyWorkItem)
            WorkSequenceSeries(MySeriesIndex).Color = MyWorkItem.ItemColor
        Next
        SelectedWorkItems.Clear()
    End Sub

    Private Sub RemoveItemFromSelectedWorkItems(ItemToRemove As Core.WorkItem)
        Dim MySeriesIndex As Integer = GetSeriesIndexFromWorkItem(ItemToRemove)
        WorkSequenceSeries(MySeriesIndex).Color = ItemToRemove.ItemColor
        SelectedWorkItems.Remove(ItemToRemove)
    End Sub

    ''' <summary>
    ''' Selects one item and draws it black. SelectedSequence is updated even when the item is
    ''' already selected.
    ''' </summary>
    Private Sub AddWorkItemToSelectedWorkItems(MyWorkItem As Core.WorkItem, ClearExistingSelection As Boolean, Optional MySeriesIndexIfAlreadyKnown As Integer = -1)

        If MyWorkItem Is Nothing Then
            Exit Sub
        End If

        SelectedSequence = MyWorkItem.ParentSequenceProperties.WorkSequence 'used if Sequence to delete

        If SelectedWorkItems.Contains(MyWorkItem) Then
            Exit Sub
        End If

        ' Clears first when asked to, or when the new item belongs to different sequence
        ' properties, so a selection never spans two sequences.
        If ClearExistingSelection Or (SelectedWorkItems.Count > 0 AndAlso SelectedWorkItems.First.ParentSequenceProperties IsNot MyWorkItem.ParentSequenceProperties) Then
            ClearAllSelectedWorkItems()
        End If

        ' MouseMove passes the index it already has, skipping the linear search.
        If MySeriesIndexIfAlreadyKnown = -1 Then MySeriesIndexIfAlreadyKnown = GetSeriesIndexFromWorkItem(MyWorkItem)

        WorkSequenceSeries(MySeriesIndexIfAlreadyKnown).Color = Color.Black
        SelectedWorkItems.Add(MyWorkItem)

    End Sub

    ''' <summary>
    ''' Linear search of the map for the first key whose value is this exact item. Returns -1 if the
    ''' item is not mapped.
    ''' </summary>
    Private Function GetSeriesIndexFromWorkItem(MyWorkItem As Core.WorkItem) As Integer
        For Each MyPair In WorkItemsByPointIndex
            If MyPair.Value Is MyWorkItem Then
                Return MyPair.Key
            End If
        Next

        'If get here failed to find  
        Return -1

    End Function

    ''' <summary>
    ''' Clicked gives the point index under the location, or a negative value. TryGetValue leaves
    ''' Nothing for any unmapped index, such as the filler of an empty sequence.
    ''' </summary>
    Private Function GetWorkItemFromPoint(Location As Point) As Core.WorkItem
        Dim SeriesIndex As Integer = WorkSequenceSeries.Clicked(Location)

        If SeriesIndex >= 0 Then
            Dim MyWorkItem As Core.WorkItem
            WorkItemsByPointIndex.TryGetValue(SeriesIndex, MyWorkItem)
            Return MyWorkItem
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Marks the press as a drag after 5 pixels of movement. During a left-button drag over a bar,
    ''' NearestPointTool stays armed, and if Ctrl was held at the press each bar passed over joins
    ''' the selection. With no button held, it shows the hovered item's name as a tooltip.
    ''' </summary>
    Private Sub GanttChartSequences_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GanttChart.MouseMove
        Dim MyWorkItem As Core.WorkItem = Nothing
        Dim MySeriesIndex As Integer

        Try
            If IsZoomAndScrollActive Then
                Exit Sub
            End If

            If Math.Abs(e.Location.X - m_MouseDownPoint.X) > 5 Or Math.Abs(e.Location.Y - m_MouseDownPoint.Y) > 5 Then
                m_MouseMoved = True
            End If

            If Not WorkSequenceSeries Is Nothing Then
                'allows highlight / unhightlight during drag for some reason
                MySeriesIndex = WorkSequenceSeries.Clicked(e.Location)
                If e.Button = System.Windows.Forms.MouseButtons.Left Then
                    If MySeriesIndex >= 0 Then
                        NearestPointTool.Active = True
                        If m_ControlOnMouseDown Then
                            WorkItemsByPointIndex.TryGetValue(MySeriesIndex, MyWorkItem)
                            ' MyWorkItem may still be Nothing for an unmapped point, in which case
                            ' AddWorkItemToSelectedWorkItems returns without doing anything.
                            AddWorkItemToSelectedWorkItems(MyWorkItem, False, MySeriesIndex)
                        End If

                    Else
                        NearestPointTool.Active = False
                    End If
                End If

                ' The tooltip is hidden and reshown only when the hovered point changes, not on
                ' every pixel of movement.
                If e.Button = System.Windows.Forms.MouseButtons.None AndAlso MySeriesIndex <> m_LastSeriesIndex Then
                    m_LastSeriesIndex = MySeriesIndex
                    tooltipWorkItem.Hide(GanttChart)
                    If MySeriesIndex >= 0 AndAlso WorkItemsByPointIndex.TryGetValue(MySeriesIndex, MyWorkItem) Then
                        tooltipWorkItem.Show(MyWorkItem.Name, GanttChart)
                    End If

                End If

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Finishes a press: a left-button drag onto another item moves the selected items there as one
    ''' undoable edit, then the selection is cleared unless Ctrl was held.
    ''' </summary>
    Private Sub GanttChartSequences_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GanttChart.MouseUp
        Dim DestinationWorkItem As Core.WorkItem : Dim DestinationWorkItemModified As Boolean
        Dim SeriesPointIndex As Integer


        Try
            'e.Location will not be in Chart if mouseup happens not over chart - better to track down chart point somehow
            'currently the click event seems to fire to late or not at all if coming from being moved via dragdrop (which moves the point) - just using click instead
            If IsZoomAndScrollActive Then
                Exit Sub
            End If

            'Deselect all on release of mouse button unless control was down (i.e. multiple selection)
            If e.Button <> System.Windows.Forms.MouseButtons.Left Then
                If Not m_ControlOnMouseDown Then
                    ClearAllSelectedWorkItems()
                End If
                Exit Sub
            End If


            'Click event fires before Mouse Up event, Click event calculates clicked series point for us BUT previous click might
            'have been when chart panned so point clicked event returns might not actually be the current point (occurs when return a -1)
            SeriesPointIndex = WorkSequenceSeries.Clicked(e.Location)
            If Not SeriesPointIndex = -1 Then
                'sometimes sequence item size 0 so just use previous point indes
                'rationale is if user choosing most of time is 1 day widths
                SeriesPointIndex = NearestPointTool.Point
                WorkItemsByPointIndex.TryGetValue(SeriesPointIndex, DestinationWorkItem)
                'Only want to do InsertBefore if end of a sequence
                'Note sequence items are autonumbered so this has a special code for end of sequence which occurs if
                'pointer is over a x,y point which is blank so there are no colors for it
                If Not DestinationWorkItem Is Nothing Then
                    If DestinationWorkItem.IsThisTheLastItemInSequence Then
                        Dim CandidateItem As Core.WorkItem = Nothing
                        WorkItemsByPointIndex.TryGetValue(SeriesPointIndex - 1, CandidateItem)
                        If CandidateItem Is DestinationWorkItem Then
                            DestinationWorkItemModified = True
                        End If
                    End If
                End If
                ' An unmapped point takes the item at the previous index, and the selection is
                ' inserted after that item.
                If DestinationWorkItem Is Nothing Then
                    DestinationWorkItemModified = True
                    WorkItemsByPointIndex.TryGetValue(SeriesPointIndex - 1, DestinationWorkItem)
                End If
            End If

            'If have items selected and filter active then move all selected to right of clicked point
            If m_MouseMoved And DestinationWorkItem IsNot m_ItemAtMouseDown AndAlso SelectedWorkItems.Count > 0 And DestinationWorkItem IsNot Nothing And Not SelectedWorkItems.Contains(DestinationWorkItem) Then
                ' Group edit submitted below for undo. A child edit is created under it for the
                ' source sequence and, when different, for the destination sequence before each
                ' item moves.
                Dim MyUserEdit As New Core.UserEdit(ParentModel, "Move of WorkItems")
                Dim WorkItemToApplyNewRuleto As Core.WorkItem = DestinationWorkItem
                For Each MyWorkItem In GetSelectedWorkItemsInOrder()
                    Dim MyItemEdit As New Core.UserEdit(MyWorkItem.ParentSequenceProperties.ModelEntity, MyUserEdit)
                    If Not MyWorkItem.ParentSequenceProperties Is DestinationWorkItem.ParentSequenceProperties Then
                        Dim MyDesinationItemEdit As New Core.UserEdit(DestinationWorkItem.ParentSequenceProperties.ModelEntity, MyUserEdit)
                    End If
                    ' In insert-after mode each moved item becomes the anchor for the next, so
                    ' ordered items 2 and 5 land as D, 2, 5. In insert-before mode each goes just
                    ' before D, giving 2, 5, D. Either way the sequence order is preserved.
                    If DestinationWorkItemModified Then
                        MyWorkItem.InsertAfter(WorkItemToApplyNewRuleto)
                        WorkItemToApplyNewRuleto = MyWorkItem
                    Else
                        MyWorkItem.InsertBefore(DestinationWorkItem)
                    End If
                Next
                'Put User Edit into database
                MyUserEdit.SubmitGroupToDbForUndoChanges()
                ' Raises a change carrying the destination's WorkSequence, the entity type
                ' m_Model_EntityChanged rebuilds on.
                ParentModel.RaiseEntityChanged(New Core.FUTURESEventArgs(DestinationWorkItem.ParentSequenceProperties.WorkSequence))
                ParentModel.ChangesMadeButNotSaved = True
                ClearAllSelectedWorkItems()
            End If

            ' Without Ctrl, every left release ends the selection.
            If Not m_ControlOnMouseDown Then
                ClearAllSelectedWorkItems()
            End If

            'Completed User Action which means if a template saves templates
            ParentModel.RaiseUserActionCompletedEvent(Me)

            'may be dirty after resizes, but updatechart does not appear to refresh
            GanttChart.Refresh()

            ' Disarmed so that hovering without a press does not use the nearest-point tool.
            NearestPointTool.Active = False
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Bar height depends on the chart height, so it is refitted on every resize.
    ''' </summary>
    Private Sub GanttChart_Resize(sender As Object, e As EventArgs) Handles GanttChart.Resize
        Try
            FitGantt()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows or hides the item-name marks on the bars.
    ''' </summary>
    Private Sub DisplayItemNamesCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles DisplayItemNamesCheckBox.CheckedChanged
        Try
            WorkSequenceSeries.Marks.Visible = DisplayItemNamesCheckBox.Checked
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the editor for the sequence of the last item selected, even if the selection has since
    ''' been cleared.
    ''' </summary>
    Private Sub EditSequenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EditSequenceToolStripMenuItem.Click
        Try
            If SelectedSequence Is Nothing Then
                Exit Sub
            End If
            frmMainV2.Instance.GUIEditSpecificEntity(SelectedSequence, False)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub DeleteSelectedSequenceItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSelectedSequenceItemToolStripMenuItem.Click
        Try
            If SelectedWorkItems.Count = 0 Then
                Exit Sub
            End If

            ' Deletion happens only when the user answers Yes.
            If EvvezoTaskDialog.EvvezoMsgBox("Do you want to delete the selected Work Items?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Deleting Work Item") = MsgBoxResult.Yes Then
                Dim WorkItemsToDelete() As Core.WorkItem

                'copy to array as selected work items list empties on first deletion
                WorkItemsToDelete = SelectedWorkItems.ToArray
                ' Colours are restored while the items are still mapped, before they are deleted
                ' and the chart rebuilt.
                ClearAllSelectedWorkItems()

                For Each MyWorkItem In WorkItemsToDelete
                    MyWorkItem.Delete(False)
                Next

                Me.UpdateChartFromScenario()

            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After confirmation, deletes the whole sequence last touched, then rebuilds the chart.
    ''' </summary>
    Private Sub DeleteSelectedSequenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteSelectedSequenceToolStripMenuItem.Click
        Try
            If SelectedSequence Is Nothing Then
                Exit Sub
            End If

            If EvvezoTaskDialog.EvvezoMsgBox("Do you want to delete the entire Work Sequence '" & SelectedSequence.Name & "'?",
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                          "Deleting Work Sequence") = MsgBoxResult.Yes Then

                ClearAllSelectedWorkItems()
                SelectedSequence.Delete(Nothing)

                Me.UpdateChartFromScenario()

            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Opens the main form's add flow for a new WorkSequence, then reports the completed user
    ''' action.
    ''' </summary>
    Private Sub AddNewSequenceToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewSequenceToolStripMenuItem.Click
        Try
            frmMainV2.Instance.GUIAddNewEntity(GetType(Core.WorkSequence), Nothing, True)
            'Completed User Action which means if a template saves templates
            ParentModel.RaiseUserActionCompletedEvent(Me)
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first item in pick order, which need not be the earliest in the sequence, or
    ''' Nothing when nothing is selected.
    ''' </summary>
    Private Function FirstSelectedWorkItem() As Core.WorkItem
        If SelectedWorkItems.Count > 0 Then
            Return SelectedWorkItems.First
        End If

        Return Nothing
    End Function
    ''' <summary>
    ''' Inserts a 30-duration item named "New Work Item" just before the first picked item in that
    ''' item's sequence, then clears the selection and rebuilds the chart.
    ''' </summary>
    Private Sub AddNewSequenceItemToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddNewSequenceItemToolStripMenuItem.Click
        Try
            If SelectedWorkItems.Count = 0 Then
                Exit Sub
            End If

            Dim ClickedWorkItem As Core.WorkItem = FirstSelectedWorkItem()
            'Just placing in work item with auto numbering, user to change in edit via context menu
            Dim MyWorkItem As New Core.WorkItem(ClickedWorkItem.ParentSequenceProperties, "New Work Item") With {
                .Duration = 30
            }
            MyWorkItem.InsertBefore(ClickedWorkItem)

            ClearAllSelectedWorkItems()
            UpdateChartFromScenario()

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The host's refresh switch. Turning suspension off triggers an immediate rebuild through the
    ''' SuspendRefresh setter.
    ''' </summary>
    Friend Overrides Sub UpdateGUIRefreshState(newValue As Boolean)
        SuspendRefresh = newValue
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler. Only the one becoming checked acts, so the event from
    ''' the one being unchecked changes nothing.
    ''' </summary>
    Private Sub ZoomOrSelectOption_CheckedChanged(sender As Object, e As EventArgs) Handles ZoomAndScrollOption.CheckedChanged, SelectAndMoveOption.CheckedChanged
        Try
            If m_Initializing Then
                Exit Sub
            End If

            Dim MyOption As RadioButton = sender
            If MyOption.Checked Then
                If MyOption Is ZoomAndScrollOption Then
                    IsZoomAndScrollActive = True
                ElseIf MyOption Is SelectAndMoveOption Then
                    IsZoomAndScrollActive = False
                End If
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Horizontal zoom can still shift the row axis, so the left bounds are put back to the last
    ''' computed values to keep every row in view.
    ''' </summary>
    Private Sub GanttChart_Zoomed(sender As Object, e As EventArgs) Handles GanttChart.Zoomed
        Try
            'code to revert any changes in scale following zoom but prior to zoomed event
            'There is a chart setting prevents this from happening, but slows down the control significantly
            Me.GanttChart.Axes.Left.Minimum = m_LastCalculatedLeftMin
            GanttChart.Axes.Left.Maximum = m_LastCalculatedLeftMax

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting this to True only blocks rebuilds. Setting it to False rebuilds at once to catch up
    ''' on skipped changes.
    ''' </summary>
    Private Property SuspendRefresh() As Boolean
        Get
            Return m_SuspendRefresh
        End Get
        Set(ByVal Value As Boolean)
            m_SuspendRefresh = Value
            If Not m_SuspendRefresh Then UpdateChartFromScenario()
        End Set
    End Property

End Class
