' Draws the sub-entities of one parent model entity as a Gantt chart for the active scenario and
' lets the user drag bars to change their date or their place in a work sequence.
' UpdateChartFromScenario rebuilds both the chart series and a dictionary that maps each bar's
' point index, written as three digits, back to the ChartItem it came from; every mouse and menu
' handler finds its item through that key. MouseDown records the pressed bar and its original
' dates, MouseMove flags a drag, and MouseUp asks for confirmation and then either changes the
' model and raises the user-action event or puts the bar back. A right-click stores the bar index
' in m_SeriesIndex, which the cut and edit menu handlers then read. The chart is rebuilt when the
' form is built, when the active scenario changes and when the base class reports that the GUI
' needs updating.
Imports FUTURES.Core
Imports Steema.TeeChart


Public Class InteractiveProjectChart
    Inherits FormWithScenarioSelection

#Region "Private and public member data"
    ''' <summary>
    ''' One bar of the chart. Either ciWorkItem is set and ciScenario is Nothing, for a bar drawn
    ''' from implementation work, or ciWorkItem is Nothing and ciScenario holds the
    ''' PlannedChangeProperties or WellProperties whose termination date is shown as a one-day black
    ''' bar. ciEntityInModel is the sub-entity the bar belongs to and is what cut and edit act on.
    ''' </summary>
    Private Structure ChartItem
        Dim ciWorkItem As Core.WorkItem
        Dim ciScenario As Core.EntityInScenario
        Dim StartDate As Date
        Dim FinishDate As Date
        Dim ChartItemColor As Color
        Dim ChartItemName As String
        Dim ciEntityInModel As Core.EntityInModel
    End Structure
    ''' <summary>
    ''' The entity whose SubEntities supply every bar; it must be set before UpdateChartFromScenario
    ''' runs.
    ''' </summary>
    Private m_ParentEntity As Core.EntityInModel
    Private m_RandomColors As Random = New Random
    ''' <summary>
    ''' The bar's start and end as they were at mouse-down, kept so that answering No after a drag
    ''' can restore them.
    ''' </summary>
    Private m_OrigStartDate As Date
    Private m_OrigEndDate As Date
    ''' <summary>
    ''' Point index of the bar last pressed or right-clicked, or a negative value when there is
    ''' none; it is shared by the mouse-up, context menu, cut and edit handlers.
    ''' </summary>
    Private m_SeriesIndex As Integer
    ''' <summary>
    ''' Set by MouseMove when the left button is down and the pointer has left m_MouseLocation, and
    ''' cleared at the end of every MouseUp, so a click without a drag asks nothing.
    ''' </summary>
    Private m_ItemHaveMoved As Boolean = False
    Private m_MouseLocation As Point
    ''' <summary>
    ''' Keyed by the index returned by ProjectItems.Add, formatted with three digits (index 7 gives
    ''' "007"), so a point index from Clicked or NearestItem can be looked up directly.
    ''' </summary>
    Private m_ChartItemCollecton As Dictionary(Of String, ChartItem) = New Dictionary(Of String, ChartItem)
#End Region


#Region "Constructor"
    Public Sub New(ByVal xRun As Core.Model, ByVal xParentMsEntity As Core.EntityInModel,
                   ByVal ChartHeaderTitle As String)
        Try
            InitializeComponent()
            FormTools.ApplyOSFont(Me)
            ParentModel = xRun
            ' m_ParentEntity is assigned before UpdateChartFromScenario, which reads its
            ' SubEntities.
            m_ParentEntity = xParentMsEntity
            GanttChartSequences.Header.Text = ChartHeaderTitle
            UpdateChartFromScenario()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
#End Region


#Region "REvents and Overridables"
    Protected Overrides Sub ParentModel_ActiveScenarioChanged(sender As Object, e As EventArgs)
        Try
            ' The base handler runs first, and then the chart is rebuilt so that it shows only the
            ' newly active scenario's items.
            MyBase.ParentModel_ActiveScenarioChanged(sender, e)
            UpdateChartFromScenario()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
#End Region


#Region "Private subs and function"
    ''' <summary>
    ''' The series and the dictionary are cleared together because the dictionary keys are point
    ''' indexes; if stale entries were left, new points would map to old items.
    ''' </summary>
    Private Sub ClearTheSeries()
        ProjectItems.Clear()
        m_ChartItemCollecton.Clear()
    End Sub

    ''' <summary>
    ''' Sort comparison that orders bars by StartDate ascending; bars with equal start dates return
    ''' 0, and List.Sort is unstable, so their order among themselves is not fixed.
    ''' </summary>
    Private Shared Function CompareChartItemsByStartDate(ByVal x As ChartItem, ByVal y As ChartItem) As Integer
        Dim intResult As Integer
        intResult = x.StartDate.CompareTo(y.StartDate)
        If intResult = 0 Then
            intResult = x.StartDate.CompareTo(y.StartDate)
        Else
            intResult = x.StartDate.CompareTo(y.StartDate)
        End If
        CompareChartItemsByStartDate = intResult
    End Function

    Protected Overrides Sub ActOnGuiNeedsUpdating(ByVal sender As Object, ByVal e As EventArgs)
        UpdateChartFromScenario()
    End Sub

    ''' <summary>
    ''' Rebuilds in four steps: collect one ChartItem per qualifying scenario entity, sort by start
    ''' date, add one bar per row while tracking the overall date extent, then set the axis ranges.
    ''' </summary>
    Private Sub UpdateChartFromScenario()
        ' In the interactive chart we need to decorate the gantt with information about of the Pointer.DataIndex
        ' Then the mouse-clicks event can refer to the index into the line and get the necessary information about which item it is
        Try
            Dim ciItemShowInChart As ChartItem
            Dim lstChartItems As List(Of ChartItem) = New List(Of ChartItem)
            Dim myWorkItem As Core.WorkItem
            Dim myMSENTITY As Core.EntityInModel
            Dim myWellProperties As Core.WellProperties
            Dim myPlannedChangeProperties As Core.PlannedChangeProperties
            Dim mySeqItem As Core.WorkSequenceProperties
            Dim myEntity As Core.EntityInScenario
            Dim intI As Integer
            Dim intCount As Integer
            Dim intIndex As Integer
            Dim intSquareRaise As Integer
            ' Date.MinValue marks "no bar seen yet" for the running minimum start and maximum
            ' finish.
            Dim dtStartDate As Date = Date.MinValue
            Dim dtEndDate As Date = Date.MinValue
            Dim TotCount As Integer

            Dim clrItem As Color
            Dim dtsTotalLength As TimeSpan
            ' Padding added after the latest finish date so the last bar does not end at the chart
            ' edge.
            Dim dtsExtraLength As TimeSpan = TimeSpan.FromDays(30)

            Call ClearTheSeries()

            ' Collect all work items in the active scenario and decorate a collection
            For Each myMSENTITY In m_ParentEntity.SubEntities
                ' ciItemShowInChart is a structure, so each List.Add stores a copy of it; every
                ' branch below sets all other fields, and this field is set once for each
                ' sub-entity.
                ciItemShowInChart.ciEntityInModel = myMSENTITY
                For Each myEntity In myMSENTITY.GetEditableScenarioEntities
                    ' A planned change with no implementation work becomes a one-day black bar at
                    ' its TerminationDate, and it is kept only when its own scenario is active.
                    If TypeOf (myEntity) Is PlannedChangeProperties Then
                        myPlannedChangeProperties = myEntity
                        If myPlannedChangeProperties.ImplementationWork Is Nothing Then
                            ' Non-execution of planned change
                            ciItemShowInChart.ciWorkItem = Nothing
                            ciItemShowInChart.ciScenario = myEntity
                            ciItemShowInChart.ChartItemColor = Color.Black
                            ciItemShowInChart.ChartItemName = myPlannedChangeProperties.Name
                            ciItemShowInChart.StartDate = myPlannedChangeProperties.TerminationDate
                            ' A termination on 10 March gives a bar from 10 to 11 March.
                            ciItemShowInChart.FinishDate = myPlannedChangeProperties.TerminationDate.AddDays(1)
                            If myPlannedChangeProperties.ParentScenario.IsActiveScenario Then
                                lstChartItems.Add(ciItemShowInChart)
                            End If
                        Else
                            ' It only makes sense to show items for the active scenario
                            ciItemShowInChart.ciWorkItem = myPlannedChangeProperties.ImplementationWork
                            ciItemShowInChart.ciScenario = Nothing
                            ' With implementation work, the bar takes the work item's color, dates
                            ' and name, and the active check goes through the work item's parent
                            ' sequence scenario.
                            ciItemShowInChart.ChartItemColor = ciItemShowInChart.ciWorkItem.ItemColorInChart
                            ciItemShowInChart.StartDate = ciItemShowInChart.ciWorkItem.StartDate
                            ciItemShowInChart.FinishDate = ciItemShowInChart.ciWorkItem.FinishDate
                            ciItemShowInChart.ChartItemName = ciItemShowInChart.ciWorkItem.Name

                            If ciItemShowInChart.ciWorkItem.ParentSequenceProperties.ParentScenario.IsActiveScenario Then
                                lstChartItems.Add(ciItemShowInChart)
                            End If

                        End If
                    End If
                    ' The same two cases for WellProperties: no implementation work gives a
                    ' one-day black bar at TerminationDate, otherwise the work item's own dates
                    ' are used.
                    If TypeOf (myEntity) Is WellProperties Then
                        myWellProperties = myEntity
                        If myWellProperties.ImplementationWork Is Nothing Then
                            ' Non-execution of DS
                            ciItemShowInChart.ciWorkItem = Nothing
                            ciItemShowInChart.ciScenario = myEntity
                            ciItemShowInChart.StartDate = myWellProperties.TerminationDate
                            ciItemShowInChart.FinishDate = myWellProperties.TerminationDate.AddDays(1)
                            ciItemShowInChart.ChartItemColor = Color.Black
                            ciItemShowInChart.ChartItemName = myWellProperties.Name
                            If myWellProperties.ParentScenario.IsActiveScenario Then
                                lstChartItems.Add(ciItemShowInChart)
                            End If
                        Else
                            ' It only makes sense to show items for the active scenario
                            ciItemShowInChart.ciWorkItem = myWellProperties.ImplementationWork
                            ciItemShowInChart.ciScenario = Nothing
                            ciItemShowInChart.ChartItemColor = ciItemShowInChart.ciWorkItem.ItemColorInChart
                            ciItemShowInChart.StartDate = ciItemShowInChart.ciWorkItem.StartDate
                            ciItemShowInChart.FinishDate = ciItemShowInChart.ciWorkItem.FinishDate
                            ciItemShowInChart.ChartItemName = ciItemShowInChart.ciWorkItem.Name
                            If ciItemShowInChart.ciWorkItem.ParentSequenceProperties.ParentScenario.IsActiveScenario Then
                                lstChartItems.Add(ciItemShowInChart)
                            End If
                        End If
                    End If
                Next
            Next

            ' Sort the list by start date
            lstChartItems.Sort(AddressOf CompareChartItemsByStartDate)

            With ProjectItems
                ' Set the height of the original gantt - according to the number of lines in the chart
                ' Change the height of the Pointer object according to the number of Gantt series
                TotCount = lstChartItems.Count
                ' Bar height shrinks as rows are added; for example 12 items give 5, and 0 or more
                ' than 30 items fall into Case Else and give 2.
                Select Case TotCount
                    Case 1 To 5
                        .Pointer.VertSize = 10
                    Case 6 To 10
                        .Pointer.VertSize = 8
                    Case 11 To 20
                        .Pointer.VertSize = 5
                    Case 21 To 30
                        .Pointer.VertSize = 3
                    Case Else
                        .Pointer.VertSize = 2
                End Select

                ' Then we run through the collection and add new data to this
                For intIndex = 0 To TotCount - 1
                    ' intIndex is passed as the Y value, so each item gets its own row, in
                    ' start-date order.
                    ciItemShowInChart = lstChartItems(intIndex)
                    clrItem = ciItemShowInChart.ChartItemColor

                    'Set scale and extent
                    If DateTime.Compare(dtStartDate, Date.MinValue) = 0 OrElse DateTime.Compare(dtStartDate, ciItemShowInChart.StartDate) > 0 Then
                        dtStartDate = ciItemShowInChart.StartDate
                    End If
                    If DateTime.Compare(dtEndDate, Date.MinValue) = 0 OrElse DateTime.Compare(dtEndDate, ciItemShowInChart.FinishDate) < 0 Then
                        dtEndDate = ciItemShowInChart.FinishDate
                    End If
                    ' White is taken to mean the color is unset. Next(1, 11) returns 1 to 10, so
                    ' one of the ten colors is picked, and the same item may get a different color
                    ' on each rebuild.
                    If clrItem = Color.White Then
                        'if the work item color is not properly set, give it a random color
                        Select Case m_RandomColors.Next(1, 11)
                            Case 1
                                clrItem = Color.Cyan
                            Case 2
                                clrItem = Color.IndianRed
                            Case 3
                                clrItem = Color.BlueViolet
                            Case 4
                                clrItem = Color.Lime
                            Case 5
                                clrItem = Color.Orange
                            Case 6
                                clrItem = Color.Maroon
                            Case 7
                                clrItem = Color.Red
                            Case 8
                                clrItem = Color.Yellow
                            Case 9
                                clrItem = Color.Salmon
                            Case 10
                                clrItem = Color.SkyBlue
                        End Select
                    End If
                    ' Add returns the new point's index, which becomes the dictionary key that
                    ' mouse events map back through.
                    intCount = .Add(ciItemShowInChart.StartDate, ciItemShowInChart.FinishDate, intIndex, ciItemShowInChart.ChartItemName,
                                    clrItem)
                    m_ChartItemCollecton.Add(intCount.ToString("000"), ciItemShowInChart)
                Next

                'Change the end width of the Gantt chart, just fixed chart up a bit.
                dtStartDate = Core.Utilities.BeginningOfMonth(dtStartDate)
                ' The latest finish is padded by 30 days before rounding, so a finish on 20 June
                ' is passed on as 20 July.
                dtEndDate = Core.Utilities.BeginningOfNextMonth(dtEndDate + dtsExtraLength)
                dtsTotalLength = dtEndDate - dtStartDate
            End With

            ' Set the end width of the chart
            If TotCount > 0 Then
                ' The axes are set only when there is at least one bar; with none, the previous
                ' range stays. The bottom axis works in OLE Automation date values and the left
                ' axis gets one unit per row.
                With GanttChartSequences
                    .Axes.Bottom.Minimum = dtStartDate.ToOADate
                    ' Adding the total length to the start gives the rounded end date again.
                    .Axes.Bottom.Maximum = dtStartDate.Add(dtsTotalLength).ToOADate
                    .Axes.Left.Maximum = TotCount
                End With
            End If

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub EditChartToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditChartToolStripButton.Click
        Try
            ' Opens the TeeChart editor on the chart so the user can change its appearance.
            Steema.TeeChart.Editor.Show(GanttChartSequences)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub GanttChartSequences_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GanttChartSequences.MouseDown
        Try
            ' Clicked returns the index of the point under the mouse, or -1 when there is none.
            m_SeriesIndex = ProjectItems.Clicked(e.Location)
            If m_SeriesIndex >= 0 Then
                ' The dates are read from the series before any drag so the mouse-up handler can
                ' restore them.
                m_OrigStartDate = Date.FromOADate(ProjectItems.StartValues(m_SeriesIndex))
                m_OrigEndDate = Date.FromOADate(ProjectItems.EndValues(m_SeriesIndex))
                m_MouseLocation = e.Location
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ProjectItems_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProjectItems.MouseEnter
        Try
            Dim SeriesIndex As Integer
            Dim ciItemShowInChart As ChartItem = New ChartItem
            ' The index comes from the NearestItem tool; dragging is enabled only while the
            ' pointer is over a bar.
            SeriesIndex = NearestItem.Point
            If SeriesIndex >= 0 Then
                MoveResizeTool.Active = True
                If m_ChartItemCollecton.TryGetValue(SeriesIndex.ToString("000"), ciItemShowInChart) Then
                    ciItemShowInChart = m_ChartItemCollecton.Item(SeriesIndex.ToString("000"))
                    With ciItemShowInChart
                        ' The tooltip shows the work item name, or the scenario entity name with a
                        ' short prefix for its type.
                        If Not .ciWorkItem Is Nothing Then
                            tooltipWorkItem.Show(.ciWorkItem.Name, GanttChartSequences)
                        End If
                        If Not .ciScenario Is Nothing Then
                            If TypeOf (.ciScenario) Is PlannedChangeProperties Then
                                Dim myPlannedChangeProperties As PlannedChangeProperties = .ciScenario
                                tooltipWorkItem.Show("PC " + myPlannedChangeProperties.Name, GanttChartSequences)
                            End If
                            If TypeOf (.ciScenario) Is WellProperties Then
                                Dim myWellProperties As WellProperties = .ciScenario
                                tooltipWorkItem.Show("WL " + myWellProperties.Name, GanttChartSequences)
                            End If
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub GanttChartSequences_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GanttChartSequences.MouseMove
        Try
            ' With no button held and no bar under the pointer, dragging is disabled and the
            ' tooltip hidden; this undoes what ProjectItems_MouseEnter turned on.
            If e.Button = MouseButtons.None Then
                If ProjectItems.Clicked(e.Location) = -1 Then
                    MoveResizeTool.Active = False
                    tooltipWorkItem.Hide(GanttChartSequences)
                End If
            End If
            ' Any pointer movement while the left button is down counts as a drag.
            If e.Button = MouseButtons.Left AndAlso Not e.Location = m_MouseLocation Then m_ItemHaveMoved = True
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ProjectItems_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProjectItems.MouseLeave
        Try
            tooltipWorkItem.Hide(GanttChartSequences)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub GanttChartSequences_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GanttChartSequences.MouseUp
        Try
            ' A plain click, or a press that found no bar, asks nothing.
            If m_SeriesIndex >= 0 AndAlso m_ItemHaveMoved Then
                Dim dlgAns As DialogResult = EvvezoTaskDialog.EvvezoMessageBox.Show("Are you sure you want to move this item?", "Changing item position",
                                                                                      MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                                                                      MessageBoxDefaultButton.Button2)
                Select Case dlgAns
                    Case DialogResult.Yes
                        Dim ciItemShowInChart As ChartItem
                        Dim CurrentWorkSeq As WorkSequenceProperties
                        Dim intItemIndex As Integer
                        Dim intSkips As Integer
                        Dim intNewIndex As Integer
                        Dim wiNewWI As WorkItem
                        Dim wiNewTmp As WorkItem
                        ' The new start is read from the series after MoveResizeTool has moved the
                        ' bar, and is compared with m_OrigStartDate.
                        Dim NewDateForWorkItem As Date = Date.FromOADate(ProjectItems.StartValues(m_SeriesIndex))
                        Dim myWellProperties As WellProperties
                        If m_ChartItemCollecton.TryGetValue(m_SeriesIndex.ToString("000"), ciItemShowInChart) Then
                            If Not ciItemShowInChart.ciWorkItem Is Nothing Then
                                ' For work items the date is not set directly; the item's position
                                ' in its sequence is changed with Move, and the direction comes
                                ' from comparing the new start with the original one.
                                Dim blnDirectionToRight As Boolean = NewDateForWorkItem > m_OrigStartDate
                                CurrentWorkSeq = ciItemShowInChart.ciWorkItem.ParentSequenceProperties
                                intItemIndex = CurrentWorkSeq.WorkItems.IndexOf(ciItemShowInChart.ciWorkItem)
                                If blnDirectionToRight Then
                                    If intItemIndex = CurrentWorkSeq.WorkItems.Count - 1 Then
                                        'Cannot move this workitem to the right
                                        wiNewTmp = Nothing
                                        EvvezoTaskDialog.EvvezoMessageBox.Show("The work item is the last item in a sequence and cannot be moved to right",
                                                                                 "Moving workitem to right",
                                                                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Else
                                        ' Right displacement is possible, step forward to a work item with start-date, after the new date
                                        intSkips = 1
                                        ' Counts forward while the following items start on or
                                        ' before the new date. For example, at index 2, if items 3
                                        ' and 4 start on or before it and item 5 starts after it,
                                        ' intSkips ends at 3 and Move(3) is called. Running past
                                        ' the end of the list also stops the loop.
                                        Do
                                            intNewIndex = intItemIndex + intSkips
                                            If intNewIndex >= CurrentWorkSeq.WorkItems.Count Then
                                                'Exceeded
                                                wiNewTmp = Nothing
                                            Else
                                                wiNewTmp = CurrentWorkSeq.WorkItems.Item(intNewIndex)
                                                If wiNewTmp.StartDate <= NewDateForWorkItem Then intSkips += 1
                                            End If
                                        Loop While (Not wiNewTmp Is Nothing AndAlso wiNewTmp.StartDate <= NewDateForWorkItem)
                                        ciItemShowInChart.ciWorkItem.Move(intSkips)
                                    End If

                                Else
                                    ' Direction a left
                                    If intItemIndex = 0 Then
                                        'Cannot move this workitem to the left
                                        wiNewTmp = Nothing
                                        EvvezoTaskDialog.EvvezoMessageBox.Show("The work item is the first item in a sequence and cannot be moved to left",
                                                                                 "Moving workitem to left",
                                                                                 MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    Else
                                        ' Left displacement is possible, step backwards to a work item with start-date, after the new date
                                        intSkips = 1
                                        ' Counts backward while the earlier items start on or
                                        ' after the new date, and stops on reaching index 0
                                        ' without reading it. For example, at index 4, if items 3
                                        ' and 2 start on or after it and item 1 starts before it,
                                        ' Move(-3) is called.
                                        Do
                                            intNewIndex = intItemIndex - intSkips
                                            If intNewIndex = 0 Then
                                                ' Exceeded
                                                wiNewTmp = Nothing
                                            Else
                                                wiNewTmp = CurrentWorkSeq.WorkItems.Item(intNewIndex)
                                                If wiNewTmp.StartDate >= NewDateForWorkItem Then intSkips += 1
                                            End If
                                        Loop While (Not wiNewTmp Is Nothing AndAlso wiNewTmp.StartDate >= NewDateForWorkItem)
                                        ciItemShowInChart.ciWorkItem.Move(-intSkips)
                                    End If

                                End If
                            End If

                            ' Scenario entities get the new start as their TerminationDate. Wells
                            ' with historical production at run start are refused with a message
                            ' instead.
                            If Not ciItemShowInChart.ciScenario Is Nothing Then
                                If TypeOf (ciItemShowInChart.ciScenario) Is WellProperties Then
                                    myWellProperties = ciItemShowInChart.ciScenario
                                    If myWellProperties.Well.HistoricalProductionExistsAtRunStart Then
                                        EvvezoTaskDialog.EvvezoMessageBox.Show("Drilling and start-up (fixed from HISTORICAL data) - " &
                                                                         "cannot be moved", "Moving of date of production", MessageBoxButtons.OK,
                                                                         MessageBoxIcon.Error)
                                    Else
                                        myWellProperties.TerminationDate = NewDateForWorkItem
                                    End If
                                End If
                                If TypeOf (ciItemShowInChart.ciScenario) Is PlannedChangeProperties Then
                                    Dim myPlannedChangeProperties As PlannedChangeProperties
                                    myPlannedChangeProperties = ciItemShowInChart.ciScenario
                                    myPlannedChangeProperties.TerminationDate = NewDateForWorkItem
                                End If


                            End If
                        End If

                        ' Runs for every Yes, including when the change was refused by one of the
                        ' messages above; it marks the model unsaved and notifies listeners.
                        ParentModel.ChangesMadeButNotSaved = True
                        ParentModel.RaiseUserActionCompletedEvent(Me)

                    Case DialogResult.No
                        ' On No, the saved dates are written back to the bar and the chart is
                        ' repainted.
                        ProjectItems.StartValues(m_SeriesIndex) = m_OrigStartDate.ToOADate
                        ProjectItems.EndValues(m_SeriesIndex) = m_OrigEndDate.ToOADate
                        ProjectItems.Repaint()

                End Select
            End If
            ' Reset so the next press starts with no drag recorded.
            m_ItemHaveMoved = False
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub GanttChartSequences_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GanttChartSequences.MouseClick
        'Cut and paste AM code
        Try
            ' On a bar, the menu offers Cut and Edit labelled with the entity name; on empty
            ' space, only Paste. m_SeriesIndex is set to the clicked index, or -1, for the menu
            ' handlers.
            If (e.Button = MouseButtons.Right) Then
                Dim CurSeriesIndex As Integer
                Dim strMsEntityName As String
                CurSeriesIndex = ProjectItems.Clicked(e.Location)
                If CurSeriesIndex >= 0 Then
                    strMsEntityName = m_ChartItemCollecton.Item(m_SeriesIndex.ToString("000")).ciEntityInModel.Name
                    mnitEntityCut.Text = "Cut " + strMsEntityName
                    mnitEntityCut.Visible = True
                    mnitEntityPaste.Visible = False
                    mnitEntityEdit.Text = "Edit " + strMsEntityName
                    mnitEntityEdit.Visible = True
                    m_SeriesIndex = CurSeriesIndex
                Else
                    mnitEntityCut.Visible = False
                    mnitEntityPaste.Visible = True
                    mnitEntityEdit.Visible = False
                    m_SeriesIndex = -1
                End If
                pmnuCutAndPaste.Show(GanttChartSequences, e.Location)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Cuts the model entity behind the bar; a negative index does nothing.
    ''' </summary>
    Private Sub CutEntity(ByVal SeriesIndex As Integer)

        If SeriesIndex >= 0 Then m_ChartItemCollecton.Item(SeriesIndex.ToString("000")).ciEntityInModel.Cut()

    End Sub
    Private Sub mnitEntityCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnitEntityCut.Click
        Try
            ' When the clipboard already holds entities, Yes clears it and then cuts; No leaves
            ' the clipboard as it is and cuts nothing.
            If FUTUREApplication.Instance.EntitiesInClipboard.Count > 0 Then
                ' Replace already entity?
                Dim dlgAnswer As Windows.Forms.DialogResult = EvvezoTaskDialog.EvvezoMessageBox.Show("The clipboard already contains an item - do you want to replace this item from the clipboard?",
                                                          "Cutting chart item",
                                                          MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation,
                                                          MessageBoxDefaultButton.Button2)
                If dlgAnswer = Windows.Forms.DialogResult.Yes Then
                    FUTUREApplication.Instance.EntitiesInClipboard.Clear()
                    Call CutEntity(m_SeriesIndex)
                End If
            Else
                Call CutEntity(m_SeriesIndex)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub mnitEntityPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnitEntityPaste.Click

    End Sub

    Private Sub mnitEntityEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnitEntityEdit.Click
        Try
            Dim lstEntitiesForEditing As List(Of EntityInModel) = New List(Of EntityInModel)

            ' The clipboard is emptied before editing, and the single entity behind the selected
            ' bar is passed to the main form's edit routine.
            FUTUREApplication.Instance.EntitiesInClipboard.Clear()

            If m_SeriesIndex >= 0 Then
                Dim udtChartItem As ChartItem = New ChartItem
                udtChartItem = m_ChartItemCollecton.Item(m_SeriesIndex.ToString("000"))
                lstEntitiesForEditing.Add(udtChartItem.ciEntityInModel)
                frmMainV2.Instance.GUIEditEntities(lstEntitiesForEditing, False, False)
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

#End Region

End Class
