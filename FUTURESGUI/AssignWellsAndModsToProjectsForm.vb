''' <summary>
''' Lets the user move a model's wells and modifications between an "unassigned" pair of list boxes
''' and one pair of list boxes per project, and only writes the result back to the model when OK is
''' pressed. The constructor builds a well column and a modification column for each project, then
''' fills every box from each item's current Project. Cut/paste from the context menu and mouse
''' drag-and-drop share one pending-move state: a source box, the items taken from it, and a cut or
''' copy mode. Only columns inside the visible area are shown; a separate horizontal scroll bar sets
''' which ones and where.
''' </summary>
Public Class AssignWellsAndModsToProjectsForm
    Inherits EditNonEntityInModelForm

    ''' <summary>
    ''' Stored in each list box's Tag, so moves are only allowed between boxes holding the same kind
    ''' of item.
    ''' </summary>
    Private Enum ProjectItemType
        ftWells
        ftModifications
    End Enum

    ''' <summary>
    ''' Gap in pixels between columns. Together with the width below, each column takes 160 pixels
    ''' of horizontal space.
    ''' </summary>
    Private Const CONST_ListBoxSpacing As Integer = 10
    Private Const CONST_ListBoxWidth As Integer = 150
    ''' <summary>
    ''' Sentinel meaning "no value". UpdateControlVisibility leaves a property unchanged when given
    ''' it, and UpdateDisplayedListBoxes treats it as "use the scroll bar's current value".
    ''' </summary>
    Private Const CONST_OutOfBounds As Integer = -99999
    ''' <summary>
    ''' The model being edited. The Projects, Reservoirs and GetModifications members are read from
    ''' it here and are changed only by OK.
    ''' </summary>
    Private m_Run As Core.Model
    Private m_NumProjects As Integer
    ''' <summary>
    ''' One entry per project, in the order of m_Run.Projects. The well and modification box lists
    ''' are indexed directly by Project.Index.
    ''' </summary>
    Private WellsListBoxes As Generic.List(Of ListBox)
    Private ModificationsListBoxes As Generic.List(Of ListBox)
    Private WellsLabels As Generic.List(Of Label)
    Private ModificationsLabels As Generic.List(Of Label)
    ''' <summary>
    ''' Left edge of each project column in virtual coordinates, before the scroll offset is
    ''' subtracted.
    ''' </summary>
    Private LeftCoordinates As Generic.List(Of Integer)

    ''' <summary>
    ''' Pending-move state. ftNothing means there is nothing to paste or drop.
    ''' </summary>
    Private Enum CutCopyStates
        ftNothing
        ftCut
        ftCopy
    End Enum
    ''' <summary>
    ''' Items taken from CutCopySource when the cut or drag started. The list boxes themselves
    ''' change only when a paste or drop happens.
    ''' </summary>
    Private CutCopyCollection As Microsoft.VisualBasic.Collection
    Private CutCopyState As CutCopyStates = CutCopyStates.ftNothing
    ''' <summary>
    ''' Box the pending items came from. Its Tag is compared with the target's Tag to block moving
    ''' wells into modification boxes and the reverse.
    ''' </summary>
    Private CutCopySource As ListBox

    ''' <summary>
    ''' True while the constructor runs, so the Resize handler does nothing before the project
    ''' controls exist.
    ''' </summary>
    Private m_initializing As Boolean
    ''' <summary>
    ''' These tops and m_ListBoxHeight stay zero until RecalculateMidPoint runs. They split the
    ''' group box into an upper wells band and a lower modifications band.
    ''' </summary>
    Private m_ModHeaderTop As Integer
    Private m_ModLabelsTop As Integer
    Private m_ModListBoxesTop As Integer

    ''' <summary>
    ''' Height given to every list box, measured from the unassigned well box's top down to the
    ''' split point.
    ''' </summary>
    Private m_ListBoxHeight As Integer

    ''' <summary>
    ''' Builds every project column before filling the boxes, because items are placed by
    ''' WellsListBoxes(Project.Index). Each project's Index must therefore match its position in
    ''' m_Run.Projects.
    ''' </summary>
    Sub New(ParentRun As Core.Model)

        ' This method is used to initialize the form
        m_initializing = True
        InitializeComponent()
        ' The two header labels are passed separately from the form.
        FormTools.ApplyOSFontFiltered(Me, WellsHeaderLabel, ModificationsHeaderLabel)

        m_Run = ParentRun
        ' Fixed at construction. Projects added to the model later get no column on this form.
        m_NumProjects = m_Run.Projects.Count

        'make sure the label widths are set properly
        Me.UnassignedWellsLabel.Width = CONST_ListBoxWidth
        Me.UnassignedWellsListBox.Width = CONST_ListBoxWidth
        Me.UnassignedModsLabel.Width = CONST_ListBoxWidth
        Me.UnassignedModsListBox.Width = CONST_ListBoxWidth

        'prepare collections and references to the needed controls
        WellsListBoxes = New Generic.List(Of ListBox)(m_NumProjects)
        ModificationsListBoxes = New Generic.List(Of ListBox)(m_NumProjects)
        WellsLabels = New Generic.List(Of Label)(m_NumProjects)
        ModificationsLabels = New Generic.List(Of Label)(m_NumProjects)
        LeftCoordinates = New Generic.List(Of Integer)(m_NumProjects)

        'arrange the controls on the form

        'calculate the valid domain of the virtual scroll bar
        CutCopyCollection = New Microsoft.VisualBasic.Collection
        CutCopyState = CutCopyStates.ftNothing

        With VirtualScrollBar
            .Minimum = 0
            ' One 160-pixel slot for the unassigned column plus one per project. For example, 3
            ' projects give a range of 0 to 640.
            .Maximum = (m_NumProjects + 1) * (160) 'space for the virtual pane with unassigned + space for each project
            .SmallChange = CONST_ListBoxSpacing
            .LargeChange = 100
        End With

        'project #0 = unassigned wells
        UnassignedWellsListBox.Tag = ProjectItemType.ftWells
        ' The unassigned boxes get their Tag here; project boxes get theirs in AddProjectToForm.
        UnassignedModsListBox.Tag = ProjectItemType.ftModifications

        ' Column i is placed at 10 + 160 × (i + 1), to the right of the unassigned column.
        For ProjectNumber As Integer = 0 To m_NumProjects - 1
            AddProjectToForm(m_Run.Projects(ProjectNumber).Name, ProjectNumber)
        Next ProjectNumber

        Dim rwell As Core.Well
        ' Wells are collected from each reservoir's WellSegments. A well with no project goes to
        ' the unassigned box.
        For Each segment In m_Run.Reservoirs
            For Each rwell In segment.WellSegments

                If rwell.Project Is Nothing Then
                    'unassigned well
                    UnassignedWellsListBox.Items.Add(rwell)
                Else
                    'assigned well
                    WellsListBoxes(rwell.Project.Index).Items.Add(rwell)
                End If

            Next rwell
        Next segment

        'Loop through the modifications adding them to the list boxes
        Dim sMod As Core.Modification
        ' Modifications are sorted the same way as wells, into the unassigned box or the box of
        ' their project's Index.
        For Each sMod In m_Run.GetModifications

            If sMod.Project Is Nothing Then
                'unassigned mod
                UnassignedModsListBox.Items.Add(sMod)
            Else
                'assigned mod
                ModificationsListBoxes(sMod.Project.Index).Items.Add(sMod)
            End If

        Next sMod

        ' The flag is cleared before the width change so that the Resize it raises runs
        ' RecalculateMidPoint. Without that, heights and modification tops would still be zero
        ' when the columns are first laid out.
        m_initializing = False

        'now force the resize logic to beat into alignment
        Me.Width += 1

        'make the highest level determination of vis (-99999 means the value doesn't get updated)
        UpdateDisplayedListBoxes()

    End Sub

    ''' <summary>
    ''' On every resize, recomputes the upper and lower bands, repositions the columns and moves the
    ''' modifications header to its band.
    ''' </summary>
    Private Sub AssignWellsAndModsToProjectsForm_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' During construction the project lists are still partial, so the layout would index
            ' missing columns.
            If m_initializing Then Exit Sub

            RecalculateMidPoint()
            Call UpdateDisplayedListBoxes()
            ModificationsHeaderLabel.Top = m_ModHeaderTop
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Splits the space above the scroll bar into two halves. For example, a scroll bar top of 400
    ''' gives a midpoint of 200, a header at 212, labels at 227 and boxes at 260, and the box height
    ''' becomes 200 minus the unassigned well box's top.
    ''' </summary>
    Private Sub RecalculateMidPoint()
        Dim virtualScrollBarMidPoint As Integer
        ' Integer division, so an odd top rounds down.
        virtualScrollBarMidPoint = VirtualScrollBar.Top \ 2
        m_ListBoxHeight = virtualScrollBarMidPoint - UnassignedWellsListBox.Top
        m_ModHeaderTop = virtualScrollBarMidPoint + 12
        m_ModLabelsTop = virtualScrollBarMidPoint + 27
        m_ModListBoxesTop = virtualScrollBarMidPoint + 60
    End Sub

    ''' <summary>
    ''' Writes the on-screen assignment back to the model as one grouped, undoable edit, then closes
    ''' the form.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        Try

            IsClosingFromOkOrCancelButton = True
            ' Unassigned items are allowed, but the user must confirm. Choosing Cancel leaves the
            ' form open with nothing written.
            If UnassignedWellsListBox.Items.Count > 0 OrElse UnassignedModsListBox.Items.Count > 0 Then
                If EvvezoTaskDialog.EvvezoMessageBox.Show("There are still unassigned Wells/Modifications. These items will be included in all Forecasts.", "Assign wells/Modifications to projects", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                    Exit Sub
                End If

            End If

            ' Parent record that groups the per-item edits under one description.
            Dim ChangeRecord As New FUTURES.Core.UserEdit(m_Run, "Allocation of Wells/Modifications to Projects")
            Dim ctr As Integer
            Dim ActiveWellListBox As ListBox
            Dim ActiveModListBox As ListBox
            Dim ActiveProject As Core.Project
            ' Runs one step past the last project. The extra step handles the unassigned boxes
            ' with a Nothing project, so items dragged back to unassigned lose their project.
            For ctr = 0 To m_Run.Projects.Count
                If ctr = m_Run.Projects.Count Then
                    ActiveWellListBox = UnassignedWellsListBox
                    ActiveModListBox = UnassignedModsListBox
                    ActiveProject = Nothing
                Else
                    ActiveWellListBox = WellsListBoxes(ctr)
                    ActiveModListBox = ModificationsListBoxes(ctr)
                    ActiveProject = m_Run.Projects(ctr)
                End If
                For Each iWell As Core.Well In ActiveWellListBox.Items
                    ' Only items whose project actually changes get an edit record. That record is
                    ' created before Project is reassigned.
                    If iWell.Project IsNot ActiveProject Then
                        Dim ChangeRecordWell As New FUTURES.Core.UserEdit(iWell, ChangeRecord)
                        iWell.Project = ActiveProject
                    End If
                Next
                For Each iMod As Core.Modification In ActiveModListBox.Items
                    If iMod.Project IsNot ActiveProject Then
                        Dim ChangeRecordWell As New FUTURES.Core.UserEdit(iMod, ChangeRecord)
                        iMod.Project = ActiveProject
                    End If
                Next

            Next
            ' When nothing moved, the empty group is deleted instead of being submitted for undo.
            If ChangeRecord.LowerEdits.Count > 0 Then
                ChangeRecord.SubmitGroupToDbForUndoChanges()
            Else
                ChangeRecord.Delete()
            End If
            ' Marked as changed even when no item moved.
            m_Run.ChangesMadeButNotSaved = True
            m_Run.RaiseUserActionCompletedEvent(Me)
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Closes without touching the model, because only OK assigns projects. The list box contents
    ''' are simply thrown away.
    ''' </summary>
    Private Sub CancelChangesButton_Click(sender As Object, e As EventArgs) Handles CancelChangesButton.Click
        Try
            IsClosingFromOkOrCancelButton = True
            Me.Close()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Enables menu items for the list box that opened the menu. Cut needs a selection. Paste needs
    ''' pending items of the same kind.
    ''' </summary>
    Private Sub ProjectContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ProjectContextMenu.Opening
        Try
            Dim ActiveControl As Control = ProjectContextMenu.SourceControl
            If TypeOf ActiveControl Is ListBox Then
                Dim ActiveListBox As ListBox = CType(ActiveControl, ListBox)
                CutToolStripMenuItem.Enabled = True
                PasteToolStripMenuItem.Enabled = True
                ' Paste starts enabled and is turned off by each check below that fails.
                If CutCopyState = CutCopyStates.ftNothing Then
                    PasteToolStripMenuItem.Enabled = False
                End If
                ' Tags hold ProjectItemType values, so a pending well move cannot be pasted into a
                ' modification box.
                If CutCopySource IsNot Nothing Then
                    If CInt(CutCopySource.Tag) <> CInt(ActiveListBox.Tag) Then
                        PasteToolStripMenuItem.Enabled = False
                    End If
                End If
                If ActiveListBox.SelectedItems.Count = 0 Then
                    CutToolStripMenuItem.Enabled = False
                End If
                ' Copying into unassigned is blocked, since the item would then show both in a
                ' project and as unassigned.
                If ActiveListBox Is UnassignedWellsListBox OrElse ActiveListBox Is UnassignedModsListBox Then
                    If CutCopyState = CutCopyStates.ftCopy Then
                        PasteToolStripMenuItem.Enabled = False
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Replaces any earlier pending move with the current selection of SourceListBox. If nothing is
    ''' selected, the state returns to ftNothing even though the source is still recorded.
    ''' </summary>
    Private Sub AddToCutCopyCollection(ByVal SourceListBox As ListBox, CutOrCopy As CutCopyStates)
        CutCopySource = SourceListBox
        CutCopyCollection.Clear()
        Dim ActiveItem As Object
        For Each ActiveItem In SourceListBox.SelectedItems
            CutCopyCollection.Add(ActiveItem)
        Next ActiveItem
        ' The state tracks whether anything was actually taken, which is what the context menu's
        ' Paste check relies on.
        If CutCopyCollection.Count > 0 Then
            CutCopyState = CutOrCopy
        Else
            CutCopyState = CutCopyStates.ftNothing
        End If
    End Sub

    ''' <summary>
    ''' Completes a paste or drop. The move happens only here, not when the items were cut.
    ''' </summary>
    Private Sub MoveItemsFromCutCopyCollection(ByVal TargetListBox As ListBox)
        If CutCopyState = CutCopyStates.ftNothing Then Exit Sub
        ' A mismatched kind exits without clearing, so the pending items stay available for a
        ' valid target.
        If CInt(TargetListBox.Tag) <> CInt(CutCopySource.Tag) Then Exit Sub
        Dim ActiveItem As Object
        For Each ActiveItem In CutCopyCollection
            ' Cut removes each item from the source, while copy leaves it there.
            If CutCopyState = CutCopyStates.ftCut Then
                CutCopySource.Items.Remove(ActiveItem)
            End If
            ' Skips items already in the target. Dropping onto the source box after a cut removes
            ' the items and then adds them back.
            If TargetListBox.Items.Contains(ActiveItem) = False Then
                TargetListBox.Items.Add(ActiveItem)
            End If
        Next ActiveItem
        ' Clears everything so the same items cannot be pasted a second time.
        CutCopySource = Nothing
        CutCopyCollection.Clear()
        CutCopyState = CutCopyStates.ftNothing
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutToolStripMenuItem.Click
        Try
            AddToCutCopyCollection(ProjectContextMenu.SourceControl, CutCopyStates.ftCut)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripMenuItem.Click
        Try

            Dim ActiveListBox As ListBox = ProjectContextMenu.SourceControl
            MoveItemsFromCutCopyCollection(ActiveListBox)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a drag only when a button is held and the pointer has left the box. Clicking and
    ''' dragging inside the box keeps normal multi-selection.
    ''' </summary>
    Private Sub ListBoxMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UnassignedModsListBox.MouseMove, UnassignedWellsListBox.MouseMove

        Try
            Dim ActiveListBox As ListBox = sender

            ' Plain hovering does nothing.
            If e.Button = System.Windows.Forms.MouseButtons.None Then Exit Sub
            If ActiveListBox.Items.Count = 0 Then Exit Sub

            'make sure the mouse moved outside of the listbox's bounds
            If e.X >= 0 AndAlso e.X < ActiveListBox.Width AndAlso _
               e.Y >= 0 AndAlso e.Y < ActiveListBox.Height Then Exit Sub

            ' The drag takes the current selection as a cut. The string passed to DoDragDrop is
            ' never read; the drop handler uses the pending collection instead.
            AddToCutCopyCollection(ActiveListBox, CutCopyStates.ftCut)

            'And then kick off the drag/drop
            DoDragDrop("Unused", DragDropEffects.Move) 'icon doesn't show the selection count

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Dropping uses the same path as Paste, including the check that both boxes hold the same kind
    ''' of item.
    ''' </summary>
    Private Sub ListBoxDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles UnassignedModsListBox.DragDrop, UnassignedWellsListBox.DragDrop
        Try
            Dim ActiveListBox As ListBox = sender
            MoveItemsFromCutCopyCollection(ActiveListBox)
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the move cursor only over a different box of the same kind. Everywhere else it shows
    ''' no-drop.
    ''' </summary>
    Private Sub ListBoxDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles UnassignedModsListBox.DragOver, UnassignedWellsListBox.DragOver
        Try
            Dim ActiveListBox As ListBox = sender
            If CutCopySource IsNot Nothing AndAlso CInt(ActiveListBox.Tag) = CInt(CutCopySource.Tag) AndAlso ActiveListBox IsNot CutCopySource Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a hidden label and list box for each ProjectItemType, modelled on the unassigned
    ''' controls, and inserts them at LocationZeroIndex in every per-project list. For example,
    ''' index 2 gets a virtual left of 10 + 160 × 3 = 490.
    ''' </summary>
    Friend Sub AddProjectToForm(ByVal ProjectName As String, ByVal LocationZeroIndex As Integer)
        'add in a project
        Dim NewProjectLeft = CONST_ListBoxSpacing + (CONST_ListBoxSpacing + CONST_ListBoxWidth) * (LocationZeroIndex + 1)
        ' Insert rather than Add, so all five lists stay aligned by project position.
        LeftCoordinates.Insert(LocationZeroIndex, NewProjectLeft)

        ' Runs once for wells and once for modifications.
        For Each itm As ProjectItemType In System.Enum.GetValues(GetType(ProjectItemType))
            Dim NewLabel As Label
            Dim NewListBox As ListBox
            Dim TemplateLabel As Label
            Dim TemplateListBox As ListBox
            Dim ListBoxList As Generic.List(Of ListBox)
            Dim LabelList As Generic.List(Of Label)
            Select Case itm
                Case ProjectItemType.ftWells
                    TemplateLabel = UnassignedWellsLabel
                    TemplateListBox = UnassignedWellsListBox
                    ListBoxList = WellsListBoxes
                    LabelList = WellsLabels
                Case ProjectItemType.ftModifications
                    TemplateLabel = UnassignedModsLabel
                    TemplateListBox = UnassignedModsListBox
                    ListBoxList = ModificationsListBoxes
                    LabelList = ModificationsLabels
            End Select

            ' Starts hidden. UpdateDisplayedListBoxes decides visibility and the left position, so
            ' Left is not set here.
            NewLabel = New Label
            With NewLabel
                .Visible = False
                .Top = TemplateLabel.Top
                .Width = TemplateLabel.Width
                .Height = TemplateLabel.Height
                .TextAlign = TemplateLabel.TextAlign
                .AutoEllipsis = True
                .AutoSize = False
                .Anchor = TemplateLabel.Anchor
                .Text = ProjectName
            End With

            ' Same size and anchor as the template box. The Tag records the kind for the cut,
            ' paste and drag checks.
            NewListBox = New ListBox
            With NewListBox
                .Visible = False
                .Tag = itm
                .Top = TemplateListBox.Top
                .Width = TemplateListBox.Width
                .Height = TemplateListBox.Height
                .HorizontalScrollbar = True
                ' Sorts items by their displayed Name. This also sorts items moved in from other
                ' boxes.
                .Sorted = True
                .SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
                .ContextMenuStrip = ProjectContextMenu
                .Anchor = TemplateListBox.Anchor
                .DisplayMember = "Name"
                .AllowDrop = True
                ' Wires the same drag handlers that the unassigned boxes get through their Handles
                ' clauses.
                AddHandler .MouseMove, AddressOf ListBoxMouseMove
                AddHandler .DragDrop, AddressOf ListBoxDragDrop
                AddHandler .DragOver, AddressOf ListBoxDragOver
            End With

            ' The box and label are added to GroupBox1, so their positions are relative to the
            ' group box.
            ListBoxList.Insert(LocationZeroIndex, NewListBox)
            LabelList.Insert(LocationZeroIndex, NewLabel)
            GroupBox1.Controls.AddRange({NewListBox, NewLabel})
        Next


    End Sub

    ''' <summary>
    ''' Shows each column whose virtual span overlaps the window [scroll, scroll + group width] and
    ''' places it at its virtual left minus the scroll offset. Every other column is hidden.
    ''' </summary>
    Private Sub UpdateDisplayedListBoxes(Optional ByVal scrollValue As Integer = CONST_OutOfBounds)
        ' The default sentinel is below Minimum 0, so a call with no argument uses the scroll
        ' bar's current value.
        If scrollValue < VirtualScrollBar.Minimum OrElse VirtualScrollBar.Maximum < scrollValue Then
            scrollValue = VirtualScrollBar.Value
        End If
        ' Suspends layout while many controls move, then resumes it at the end.
        Me.SuspendLayout()

        Dim inView As Boolean
        Dim nextLeft As Integer
        Dim windowLeft = scrollValue
        Dim windowRight = scrollValue + GroupBox1.Width
        ' The unassigned column occupies virtual 0 to 160. At scroll 200 it is hidden; at scroll
        ' 50 its left becomes 10 − 50 = −40, partly off the left edge.
        If windowLeft < 160 Then
            inView = True
            nextLeft = CONST_ListBoxSpacing - scrollValue
        Else
            inView = False
            nextLeft = CONST_OutOfBounds
        End If

        UpdateControlVisibility(UnassignedWellsLabel, inView, CONST_OutOfBounds, nextLeft, CONST_OutOfBounds) 'boxes can't go off top/left but can taller than window; label moves
        UpdateControlVisibility(UnassignedWellsListBox, inView, CONST_OutOfBounds, nextLeft, m_ListBoxHeight) 'boxes can't go off top/left but can taller than window; label moves

        'mods: both label and boxes can go off the left/top and left; name and box are nice and square
        UpdateControlVisibility(UnassignedModsLabel, inView, m_ModLabelsTop, nextLeft, CONST_OutOfBounds) 'name can go off bottom/left but not taller than window; lock in location
        UpdateControlVisibility(UnassignedModsListBox, inView, m_ModListBoxesTop, nextLeft, m_ListBoxHeight) 'boxes can't go off top/left but can taller than window; location set already

        ' Projects use the same overlap test. For example, with scroll 200 and group width 500,
        ' column 0 spans 170 to 320, which overlaps 200 to 700, so it is shown at left −30.
        For ctr = 0 To m_NumProjects - 1

            ' A column that only partly overlaps still counts as in view, so it can sit partly off
            ' either edge.
            If windowLeft < LeftCoordinates(ctr) + CONST_ListBoxWidth AndAlso LeftCoordinates(ctr) < windowRight Then
                inView = True
                nextLeft = LeftCoordinates(ctr) - scrollValue
            Else
                inView = False
                nextLeft = CONST_OutOfBounds
            End If

            'wells: label and box move together; as soon as top is covered, they move top; only the bottom of box bounds
            UpdateControlVisibility(WellsLabels(ctr), inView, CONST_OutOfBounds, nextLeft, CONST_OutOfBounds) 'boxes can't go off top/left but can taller than window; label moves
            UpdateControlVisibility(WellsListBoxes(ctr), inView, CONST_OutOfBounds, nextLeft, m_ListBoxHeight) 'boxes can't go off top/left but can taller than window; label moves

            'mods: both label and boxes can go off the left/top and left; name and box are nice and square
            UpdateControlVisibility(ModificationsLabels(ctr), inView, m_ModLabelsTop, nextLeft, CONST_OutOfBounds) 'name can go off bottom/left but not taller than window; lock in location
            UpdateControlVisibility(ModificationsListBoxes(ctr), inView, m_ModListBoxesTop, nextLeft, m_ListBoxHeight) 'boxes can't go off top/left but can taller than window; location set already
        Next
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Sets only the properties given a value other than the sentinel, and only when they differ,
    ''' so unchanged controls cause no extra layout. Well labels and boxes keep their design-time
    ''' top, while modification controls get the lower-band tops.
    ''' </summary>
    Private Sub UpdateControlVisibility(controlToUpdate As Control, isVisible As Boolean, Optional newTop As Integer = CONST_OutOfBounds, Optional newLeft As Integer = CONST_OutOfBounds, Optional newHeight As Integer = CONST_OutOfBounds)
        If isVisible Then
            If newTop <> CONST_OutOfBounds AndAlso controlToUpdate.Top <> newTop Then controlToUpdate.Top = newTop
            If newLeft <> CONST_OutOfBounds AndAlso controlToUpdate.Left <> newLeft Then controlToUpdate.Left = newLeft
            If newHeight <> CONST_OutOfBounds AndAlso controlToUpdate.Height <> newHeight Then controlToUpdate.Height = newHeight
            ' A hidden control is moved while still hidden and shown only after it is in place.
            If controlToUpdate.Visible = False Then controlToUpdate.Visible = True 'do this last, in case everything jumps before it shows up
        Else
            If controlToUpdate.Visible = True Then controlToUpdate.Visible = False 'doing this will prevent the flickering that comes from moving non-visible control
        End If
    End Sub

    ''' <summary>
    ''' Uses the new value directly rather than the sentinel default.
    ''' </summary>
    Private Sub VirtualScrollBar_ValueChanged(sender As Object, e As EventArgs) Handles VirtualScrollBar.ValueChanged
        Try

            'check if the new position means a couple of the controls have to become visible.
            UpdateDisplayedListBoxes(Me.VirtualScrollBar.Value)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
