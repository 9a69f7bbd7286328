' Shared helpers for the Windows Forms front end. A central error reporter builds one message from
' an exception chain or from the VB Err object, limits how often dialogs appear, and writes a log
' entry. Other helpers set the cursor on every open form and fill combo boxes with the model
' entities that can still be assigned in a scenario. The rest scale fonts for DPI changes on
' standard and Syncfusion tool strips, tabs and ribbons, map toolbar text to entity types, read
' clipboard text as a grid and keep a scroll bar in step with a panned picture box.
Imports FUTURES.Core

Public Module Utilities

    ''' <summary> Topic IDs in FUTUREHelp.chm. The VFP loader and the projects list have no topic of their own, so they open the general topic (2000, the main window's). </summary>
    Public Enum HelpTopicIDs
        ''' <summary>
        ''' Both members share the value 2000, so converting 2000 back to a member name cannot tell
        ''' the two apart.
        ''' </summary>
        LoadVFPTabletoDatabase = 2000
        Projects = 2000
    End Enum

    ''' <summary>
    ''' Reports one error. It builds the text, classifies it as a bug, invalid input, solver problem
    ''' or plain error, and may show a dialog. It then logs the entry and resets the cursor.
    ''' Everything runs inside a Try whose Catch is empty, so a failure while reporting is never
    ''' passed back to the caller.
    ''' </summary>
    Public Sub ErrorsFromGUI(Optional ShowMessageBoxWithError As Boolean = True, Optional ex As Exception = Nothing, Optional AdditionalMessage As String = "", Optional EntityConcerned As EntityInModel = Nothing)
        'MAIN ERROR MESSAGE IS DEFINED BY ex.Message (or Err object if ex is not present), AND ALL INNER EXCEPTIONS (LAYERED AFTER A BLANK LINE)
        Dim strErrMsg As String, strErrStackTrace As String
        Dim strErrSource As String, lngErrNumber As Integer
        Dim EntryIsBug As Boolean, EntryIsInvalidInput As Boolean, EntryIsSolverNumericalError As Boolean

        Try
            ' The main text comes from ex.Message when ex is present, otherwise from
            ' Err.Description. From ex, the inner exception messages, the stack trace and the
            ' type checks are also used.
            If ex Is Nothing Then strErrMsg = Trim(Err.Description) Else strErrMsg = Trim(ex.Message)

            If Not ex Is Nothing Then

                'various checks
                If TypeOf ex Is NullReferenceException Then
                    ' A null reference gets a fixed support message and is logged as a bug. The
                    ' inner exception messages below are still appended after this text.
                    strErrMsg = "FUTURES is unexpectedly missing some information ('Object reference not set to an instance of an object'). Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. "
                    EntryIsBug = True
                ElseIf IsRoutineWarningException(ex) Then
                    EntryIsInvalidInput = True
                ElseIf TypeOf ex Is LinearSolverNumericalException Then
                    EntryIsSolverNumericalError = True
                End If

                'inner exceptions - more than one can exist...
                Dim iex As Exception = ex.InnerException
                ' Appends every nested message, each after a blank line. For example, "A" with
                ' inner "B" whose inner is "C" becomes "A", blank line, "B", blank line, "C".
                Do While Not iex Is Nothing
                    strErrMsg = strErrMsg & Environment.NewLine & Environment.NewLine & iex.Message
                    iex = iex.InnerException
                Loop

                ' Set only when ex is present. Otherwise the variable stays Nothing, which VB's &
                ' turns into an empty string in the dialog text.
                strErrStackTrace = "StackTrace: " & ex.StackTrace
            End If

            ' Read even when ex is given. The source is used by the empty-message fallback; source
            ' and number are logged only when ex is Nothing.
            strErrSource = Err.Source
            lngErrNumber = Err.Number

            'forget displaying all errors if there is no main form anymore (when closing the application, sometimes derived errors are shown when execution of calling code continues)...
            Dim mainFormAvailable As Boolean = Not (frmMainV2.Instance Is Nothing OrElse frmMainV2.Instance.IsClosing)

            ' Catches the null-reference text that arrives through Err.Description or through an
            ' exception of another type. The NullReferenceException branch above has already
            ' replaced its own text.
            If strErrMsg = "Object reference not set to an instance of an object." Then
                strErrMsg = "FUTURES has encountered an error ('" & strErrMsg & "'). Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. "
                EntryIsBug = True
            End If

            ' Gives an empty description a readable message that names Err.Source when one is set.
            If Len(strErrMsg) = 0 Then
                'no message defined
                If Len(strErrSource) = 0 Then
                    strErrMsg = "FUTURES encountered an unknown problem with an external library. Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. "
                Else
                    strErrMsg = "FUTURES encountered a problem in  " & strErrSource & ". Please contact Evvezo - tel +00 00 0000 0000 or email support@vendor.example. "
                End If
            End If

            If AdditionalMessage <> "" Then strErrMsg = strErrMsg & " " & Environment.NewLine & Environment.NewLine & AdditionalMessage

            If ShowMessageBoxWithError Then

                ' m_TimesOfLastThreeErrorsWithMsgBox holds the last three report times, oldest
                ' first. A dialog appears only if the oldest is more than ten seconds back.
                ' Reports at 0s, 1s and 2s fill the slots; one at 3s finds slot 0 at 0s, so it
                ' stays silent.
                If mainFormAvailable AndAlso (Now - m_TimesOfLastThreeErrorsWithMsgBox(0)).TotalSeconds > 10 Then

                    'display report to user only if three errors were not reported already within the last ten seconds

                    If EntryIsInvalidInput Then
                        EvvezoTaskDialog.EvvezoMsgBox(strErrMsg, MsgBoxStyle.Information, "Invalid input")
                    Else
                        Dim str As String = String.Format("Error encountered - {0} ({1})", My.Application.Info.ProductName, My.Application.Info.Version)
                        EvvezoTaskDialog.EvvezoMsgBox(strErrMsg & Environment.NewLine & Environment.NewLine & strErrStackTrace, MsgBoxStyle.Exclamation, str)
                    End If
                End If
                ' The times shift even when the dialog was suppressed. A steady stream of errors
                ' therefore keeps the dialogs quiet until ten seconds pass after the third-latest
                ' report.
                For iCount = 0 To 1
                    m_TimesOfLastThreeErrorsWithMsgBox(iCount) = m_TimesOfLastThreeErrorsWithMsgBox(iCount + 1)
                Next
                m_TimesOfLastThreeErrorsWithMsgBox(2) = Now
            Else
                ' Marks that an error went only to the log, with no dialog shown.
                FUTUREApplication.Instance.ErrorEncounteredAndReportedOnlyToLog = True
            End If

            'write error message to the log file
            Dim NewEntry As New LogEntry
            NewEntry.AboutEntity = EntityConcerned
            'need to set entry's type so the correct number of rows is written to log
            If EntryIsBug Then
                NewEntry.EntryType = LogEntryTypes.Bug
                NewEntry.TextOfEntry = "***BUG*** "
            ElseIf EntryIsInvalidInput Then
                NewEntry.EntryType = LogEntryTypes.Invalid_Input
                NewEntry.TextOfEntry = "Invalid input - "
            ElseIf EntryIsSolverNumericalError Then
                NewEntry.EntryType = LogEntryTypes.Calculation_Problem
                NewEntry.TextOfEntry = "Solver numerical problem - "
            Else
                NewEntry.EntryType = LogEntryTypes.ErrorMessage
                NewEntry.TextOfEntry = "ERROR - "
            End If
            ' Without ex there is no stack trace, so the Err source and number are logged instead.
            If ex Is Nothing Then
                NewEntry.TextOfEntry = NewEntry.TextOfEntry & "Description - " & strErrMsg & "; Source - " & strErrSource & "; Number - " & lngErrNumber
            Else
                NewEntry.TextOfEntry = NewEntry.TextOfEntry & "Description - " & strErrMsg & " " & Environment.NewLine & strErrStackTrace
            End If
            NewEntry.WriteAndClear()
            NewEntry = Nothing

            ' Restores the normal cursor in case the failing operation had set the wait cursor.
            SetMicePointers(Cursors.Default)

        Catch handlerEx As Exception
        End Try

    End Sub

    Public Sub SetToDefaultCursor()
        SetMicePointers(Cursors.Default)
    End Sub

    Public Sub SetToWaitCursor()
        SetMicePointers(Cursors.WaitCursor)
    End Sub

    ''' <summary>
    ''' Errors are ignored. Nothing happens if the main form is gone or if the call comes from a
    ''' thread other than the main form's. Each open form on the calling thread gets the cursor.
    ''' </summary>
    Public Sub SetMicePointers(ByRef IconCode As Cursor)
        On Error Resume Next

        If frmMainV2.Instance Is Nothing Then Exit Sub
        If frmMainV2.Instance.InvokeRequired Then Exit Sub

        Dim OneForm As Form
        For Each OneForm In My.Application.OpenForms
            If Not OneForm.InvokeRequired Then OneForm.Cursor = IconCode
        Next

    End Sub

    ''' <summary>
    ''' Lists only the planned changes that have no ImplementationWork in this work sequence's
    ''' scenario, plus the current selection even when it is already taken. Any other planned change
    ''' is left out of the list. Example: A is free, B is used by another sequence and C is the
    ''' current one; the list is A, C.
    ''' </summary>
    Public Sub FillPlannedChangeComboBox(ByVal xComboBox As ComboBox, ByVal currentSelection As String, ByVal currentWorkSequenceProps As WorkSequenceProperties)
        'decides which drop-down list elements should be active and which should be ghosted, and fills in the elements

        xComboBox.Items.Clear()

        For Each xPrChange As PlannedChange In currentWorkSequenceProps.ParentScenario.ParentModel.PlannedChanges
            Dim xPrChangeProps As PlannedChangeProperties = CType(xPrChange.ScenarioEntity(currentWorkSequenceProps.ParentScenario), PlannedChangeProperties)

            Dim shouldBeEnabled As Boolean = False
            'rule 1 - must be unused
            If xPrChangeProps.ImplementationWork Is Nothing Then shouldBeEnabled = True
            'rule 2 - if current assignment, must be active
            If xPrChange.Name = currentSelection Then shouldBeEnabled = True

            If shouldBeEnabled Then xComboBox.Items.Add(xPrChange.Name)
        Next xPrChange

    End Sub

    ''' <summary>
    ''' The first item is always a blank entry. With more than 15 projects the list is sorted, and
    ''' the blank still sorts to the top. With no projects the box is disabled and the label reads
    ''' "Project (none)".
    ''' </summary>
    Friend Sub FillProjectComboBox(ByVal ProjectsComboBox As ComboBox, ByVal ProjectLabel As Label, ByVal ForModel As Model)

        ProjectsComboBox.BeginUpdate()

        'fill the Project combo box
        ProjectsComboBox.Items.Clear()
        Dim projCount As Integer = ForModel.Projects.Count
        ProjectsComboBox.Items.Add("") 'add blank line in case user wants to remove assignment
        If projCount > 0 Then

            ProjectsComboBox.Enabled = True
            If projCount > 15 Then
                ProjectsComboBox.Sorted = True  'for easier searching
            Else
                ProjectsComboBox.Sorted = False
            End If

            'fill with Projects as they are defined at the Model level
            ProjectsComboBox.Items.AddRange(ForModel.Projects.Select(Function(xProj) xProj.Name).ToArray)

            ProjectLabel.Text = "Project"

        Else

            ProjectsComboBox.Enabled = False
            ProjectLabel.Text = "Project (none)"

        End If

        ProjectsComboBox.EndUpdate()

    End Sub

    ''' <summary>
    ''' The blank entry is added even when the model hides project-group overrides. In that case no
    ''' groups are added, and both the box and its label are hidden.
    ''' </summary>
    Friend Sub FillProjectGroupComboBox(ByVal ProjectGroupComboBox As ComboBox, ByVal ProjectGroupLabel As Label, ByVal ForModel As Model)

        ProjectGroupComboBox.BeginUpdate()

        'fill the ProjectGroup combo box
        ProjectGroupComboBox.Items.Clear()
        ProjectGroupComboBox.Items.Add("") 'add blank line in case user wants to remove assignment
        If ForModel.ShowProjectGroupOverridingControlsToUser Then

            ProjectGroupComboBox.Visible = True
            If ForModel.ProjectGroups.Count > 15 Then
                ProjectGroupComboBox.Sorted = True  'for easier searching
            Else
                ProjectGroupComboBox.Sorted = False
            End If

            'fill with ProjectGroups as they are defined at the Model level
            ProjectGroupComboBox.Items.AddRange(ForModel.ProjectGroups.Select(Function(xProjGrp) xProjGrp.Name).ToArray)

            ProjectGroupLabel.Visible = True

        Else

            ProjectGroupComboBox.Visible = False
            ProjectGroupLabel.Visible = False

        End If

        ProjectGroupComboBox.EndUpdate()

    End Sub

    ''' <summary>
    ''' Uses the same rules as the planned-change list: a curb is listed only if it has no
    ''' ImplementationWork in the scenario or is the current selection.
    ''' </summary>
    Public Sub FillCurbComboBox(ByVal xComboBox As ComboBox, ByVal currentSelection As String, ByVal currentWorkSequenceProps As WorkSequenceProperties)
        'decides which drop-down list elements should be active and which should be ghosted, and fills in the elements

        xComboBox.Items.Clear()

        For Each xCurb As Curb In currentWorkSequenceProps.ParentScenario.ParentModel.Curbs
            Dim xCurbProps As CurbProperties = CType(xCurb.ScenarioEntity(currentWorkSequenceProps.ParentScenario), CurbProperties)

            Dim shouldBeEnabled As Boolean = False
            'rule 1 - must be unused
            If xCurbProps.ImplementationWork Is Nothing Then shouldBeEnabled = True
            'rule 2 - if current assignment, must be active
            If xCurb.Name = currentSelection Then shouldBeEnabled = True

            If shouldBeEnabled Then xComboBox.Items.Add(xCurb.Name)
        Next xCurb

    End Sub

    ''' <summary>
    ''' A Nothing run leaves the list empty. Otherwise the list holds the keys of
    ''' EntitiesWithProfiles in the dictionary's own order.
    ''' </summary>
    Public Sub FillEntityNameComboBox(ByVal DbRun As DatabaseRun, ByVal NameBoxItems As ComboBox.ObjectCollection)

        If NameBoxItems.Count > 0 Then NameBoxItems.Clear()
        If Not DbRun Is Nothing Then
            NameBoxItems.AddRange(DbRun.EntitiesWithProfiles.Keys.ToArray)
        End If

    End Sub

    Public Sub FillEntityNameComboBoxCell(ByVal DbRun As DatabaseRun, ByVal CellObjectCollection As DataGridViewComboBoxCell.ObjectCollection)

        If CellObjectCollection.Count > 0 Then CellObjectCollection.Clear()
        If Not DbRun Is Nothing Then
            CellObjectCollection.AddRange(DbRun.EntitiesWithProfiles.Keys.ToArray)
        End If

    End Sub

    ''' <summary>
    ''' Resolves the database from its address, then the run from its long name. If no database is
    ''' found the list is only cleared. The run lookup's result goes to the overload above, which
    ''' ignores Nothing.
    ''' </summary>
    Public Sub FillEntityNameComboBox(ByVal DatabaseAddress As String, ByVal NameBoxItems As ComboBox.ObjectCollection, ByVal RunLongName As String)

        If NameBoxItems.Count > 0 Then NameBoxItems.Clear()

        Dim xDB As FUTUREDatabase = FUTUREApplication.Instance.FutureDatabaseFromAddress(DatabaseAddress)

        If Not xDB Is Nothing Then
            FillEntityNameComboBox(xDB.DatabaseRunFromLongName(RunLongName), NameBoxItems)
        End If


    End Sub

    ''' <summary>
    ''' The first DatabasePipeline only supplies the field list for the query. Each row then gets a
    ''' fresh pipeline that reads its properties, and its LongName is added after the leading blank
    ''' entry.
    ''' </summary>
    Public Sub FillPipelineNameComboBox(ByVal DB As FUTUREDatabase, ByVal NameBoxItems As System.Collections.IList)

        NameBoxItems.Clear()
        NameBoxItems.Add("")

        Dim Pipeline As New DatabasePipeline(DB)
        Dim rs As FutureRecordSet
        Dim sql As String = "SELECT " & Pipeline.SqlFieldsForReadPropertiesFromDatabase & " FROM PipelineTables"
        rs = DB.OpenReadOnlyRecordSet(sql)

        While Not rs.EOF
            Pipeline = New DatabasePipeline(DB)
            Pipeline.ReadPropertiesFromRecordSet(rs)
            NameBoxItems.Add(Pipeline.LongName)
            rs.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Walks every reservoir's WellSegments. A well is excluded if it already has
    ''' ImplementationWork, has historical production at the run start, or has a status below
    ''' ShutInForCurrentTimestep in the NodeStates order. The current selection is listed
    ''' regardless. Or evaluates all three tests, so none of them is skipped.
    ''' </summary>
    Public Sub FillWellComboBox(ByVal xComboBox As ComboBox, ByVal currentSelection As String, ByVal currentWorkSeqProps As WorkSequenceProperties)
        'decides which drop-down list elements should be active and which should be ghosted, and fills in the elements

        xComboBox.Items.Clear()

        For Each xReservoir As Reservoir In currentWorkSeqProps.ModelEntity.ParentModel.Reservoirs
            For Each xWell As Well In xReservoir.WellSegments
                Dim xWellProps As WellProperties = CType(xWell.ScenarioEntity(currentWorkSeqProps.ParentScenario), WellProperties)

                Dim shouldBeEnabled As Boolean
                If Not xWellProps.ImplementationWork Is Nothing Or xWell.HistoricalProductionExistsAtRunStart Or xWellProps.Status < NodeStates.ShutInForCurrentTimestep Then
                    shouldBeEnabled = False
                Else
                    shouldBeEnabled = True
                End If

                If xWell.Name = currentSelection Then shouldBeEnabled = True

                If shouldBeEnabled = True Then xComboBox.Items.Add(xWell.Name)
            Next xWell
        Next xReservoir

    End Sub

    ''' <summary>
    ''' Scales the point size by newDPI / oldDPI, keeping the name, style and unit; 9 at 96 to 144
    ''' DPI gives 13.5. oldDPI must be nonzero, because a zero gives an infinite size that the Font
    ''' constructor rejects.
    ''' </summary>
    Private Function GetResizedFont(originalFont As System.Drawing.Font, ByVal oldDPI As Integer, ByVal newDPI As Integer) As System.Drawing.Font
        Return New System.Drawing.Font(originalFont.Name, originalFont.Size * newDPI / oldDPI, originalFont.Style, originalFont.Unit)
    End Function

    ''' <summary>
    ''' Each call scales the current fonts again. Callers must pass the DPI the fonts were last set
    ''' for, or the sizes compound.
    ''' </summary>
    Friend Sub AdjustFontSize(xTabControlAdv As Syncfusion.Windows.Forms.Tools.TabControlAdv, ByVal oldDPI As Integer, ByVal newDPI As Integer)
        With xTabControlAdv.ThemeStyle.TabStyle
            .ActiveFont = GetResizedFont(.ActiveFont, oldDPI, newDPI)
            .InactiveFont = GetResizedFont(.InactiveFont, oldDPI, newDPI)
        End With
    End Sub

    Friend Sub AdjustFontSize(ByVal xToolStripItem As ToolStripItem, ByVal oldDPI As Integer, ByVal newDPI As Integer)
        xToolStripItem.Font = GetResizedFont(xToolStripItem.Font, oldDPI, newDPI)
    End Sub

    Friend Sub AdjustFontSize(ByVal xToolStripControlHost As ToolStripControlHost, ByVal oldDPI As Integer, ByVal newDPI As Integer)
        xToolStripControlHost.Font = GetResizedFont(xToolStripControlHost.Font, oldDPI, newDPI)
    End Sub

    ''' <summary>
    ''' The theme's ItemFont covers ordinary items. Only panel items are resized one by one: first
    ''' the panel itself, then each item inside it.
    ''' </summary>
    Friend Sub AdjustFontSize(xToolStripEx As Syncfusion.Windows.Forms.Tools.ToolStripEx, ByVal oldDPI As Integer, ByVal newDPI As Integer)
        With xToolStripEx
            .ThemeStyle.ItemFont = GetResizedFont(.ThemeStyle.ItemFont, oldDPI, newDPI)
            For Each tsi As ToolStripItem In .Items
                Dim tsPanel As Syncfusion.Windows.Forms.Tools.ToolStripPanelItem = TryCast(tsi, Syncfusion.Windows.Forms.Tools.ToolStripPanelItem)
                If Not tsPanel Is Nothing Then
                    AdjustFontSize(tsPanel, oldDPI, newDPI)
                    For Each tsi2 As ToolStripItem In tsPanel.Items
                        AdjustFontSize(tsi2, oldDPI, newDPI)
                    Next
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' The height is scaled with CInt, which rounds half to even; 150 at 96 to 120 DPI gives 187.5
    ''' and becomes 188.
    ''' </summary>
    Friend Sub AdjustFontSize(xRibbonControlAdv As Syncfusion.Windows.Forms.Tools.RibbonControlAdv, ByVal oldDPI As Integer, ByVal newDPI As Integer)
        With xRibbonControlAdv
            .TitleFont = GetResizedFont(.TitleFont, oldDPI, newDPI)
            .Height = CInt(.Height * newDPI / oldDPI)
            With .ThemeStyle
                .ContextMenuItemFont = GetResizedFont(.ContextMenuItemFont, oldDPI, newDPI)
                .TitleBarFont = GetResizedFont(.TitleBarFont, oldDPI, newDPI)
                .TabFont = GetResizedFont(.TabFont, oldDPI, newDPI)
                .ContextMenuHeaderFont = GetResizedFont(.ContextMenuHeaderFont, oldDPI, newDPI)
                .BackStageStyle.ItemFont = GetResizedFont(.BackStageStyle.ItemFont, oldDPI, newDPI)
                .BackStageStyle.TitleBarFont = GetResizedFont(.BackStageStyle.TitleBarFont, oldDPI, newDPI)
                .MoreCommandsStyle.ItemFont = GetResizedFont(.MoreCommandsStyle.ItemFont, oldDPI, newDPI)
            End With
            For Each tabItem As Syncfusion.Windows.Forms.Tools.ToolStripTabItem In .Header.MainItems
                For Each ctrl In tabItem.Panel.Controls
                    ' DirectCast throws if a tab panel holds any control other than a ToolStripEx,
                    ' so every ribbon tab panel must contain only ToolStripEx controls.
                    AdjustFontSize(DirectCast(ctrl, Syncfusion.Windows.Forms.Tools.ToolStripEx), oldDPI, newDPI)
                Next
            Next tabItem
        End With
    End Sub

    ''' <summary>
    ''' A sender that is not a ToolStripItem becomes Nothing, which the overload below turns into a
    ''' Nothing result.
    ''' </summary>
    Friend Function GetEntityTypeFromToolStripItemText(ByVal sender As Object) As System.Type
        Return GetEntityTypeFromToolStripItemText(TryCast(sender, ToolStripItem))
    End Function

    ''' <summary>
    ''' Matches keywords in the upper-cased text with spaces removed, so "Tank flow" matches
    ''' "TANKFLOW". The first match in the order below wins: "Well node" gives Node, because NODE is
    ''' tested before WELL. The result is Nothing when no keyword matches.
    ''' </summary>
    Friend Function GetEntityTypeFromToolStripItemText(ByVal senderToolStripItem As ToolStripItem) As System.Type
        If Not senderToolStripItem Is Nothing Then
            Dim senderTxt = senderToolStripItem.Text.ToUpper.Replace(" ", "")
            Dim containsSpelling = senderTxt.Contains("CATEGORIZATION") 'because of field in EvvezoTaskDialog class
            Dim containsEnglishSpelling = senderTxt.Contains("CATEGORISATION") 'used for list toolbar etc.
            If containsSpelling OrElse containsEnglishSpelling Then
                Return GetType(Categorisation)
            ElseIf senderTxt.Contains("ACTIVITYGROUP") Then
                Return GetType(ActivityGroup)
            ElseIf senderTxt.Contains("FIELD") Then
                Return GetType(HCField)
            ElseIf senderTxt.Contains("RESERVOIR") Then
                Return GetType(Reservoir)
            ElseIf senderTxt.Contains("TANKFLOW") Then
                Return GetType(InterTankFlow)
            ElseIf senderTxt.Contains("NETWORK") Then
                Return GetType(Network)
            ElseIf senderTxt.Contains("INJECTIONLINK") Then
                Return GetType(Connector)
            ElseIf senderTxt.Contains("NODE") Then
                Return GetType(Node)
            ElseIf senderTxt.Contains("WELL") Then
                Return GetType(Well)
            ElseIf senderTxt.Contains("PLANNEDCHANGE") Then
                Return GetType(PlannedChange)
            ElseIf senderTxt.Contains("CURB") Then
                Return GetType(Curb)
            ElseIf senderTxt.Contains("REPORTINGGROUP") Then
                Return GetType(ReportingGroup)
            ElseIf senderTxt.Contains("SEQUENCE") Then
                Return GetType(WorkSequence)
            ElseIf senderTxt.Contains("PAYMENT") Then
                Return GetType(RecurrentPayment)
            ElseIf senderTxt.Contains("SPREADSHEETCALCULATION") Then
                Return GetType(SpreadsheetCalculation)
            ElseIf senderTxt.Contains("CATEGORY") OrElse senderTxt.Contains("CATEGORIES") Then
                Return GetType(Category)
            ElseIf senderTxt.Contains("PROJECT") Then
                ' PROJECTGROUP also contains PROJECT, so the group test has to come first inside
                ' this branch.
                If senderTxt.Contains("PROJECTGROUP") Then
                    Return GetType(ProjectGroup)
                Else
                    Return GetType(Project)
                End If
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' When the clipboard has no text, a 1×1 array holding an empty string is returned, so callers
    ''' always get at least one cell.
    ''' </summary>
    Friend Function GetClipboardTextAs2DStringArray() As String(,)

        If Clipboard.ContainsText() Then
            Return ParseStringTo2DArray(Clipboard.GetText())
        Else
            Dim strArray(0, 0) As String
            strArray(0, 0) = ""
            Return strArray
        End If
    End Function

    ''' <summary>
    ''' Keeps the scroll value in step with the picture box's negative Top, clamped to the range a
    ''' user can reach. With Minimum 0, Maximum 100 and LargeChange 10, the highest value is 91: a
    ''' Top of -120 gives 91, a Top of 5 gives 0 and a Top of -40 gives 40.
    ''' </summary>
    Public Sub SetScrolls(ByRef frame As PictureBox, ByRef scr As VScrollBar)
        If frame.Top < -(scr.Maximum - scr.LargeChange + 1) Then
            scr.Value = scr.Maximum - scr.LargeChange + 1
        Else
            If frame.Top > scr.Minimum Then
                scr.Value = scr.Minimum
            Else
                scr.Value = -frame.Top
            End If
        End If
    End Sub

End Module
