' This part of the main ribbon form routes selected model entities to their edit dialogs and
' forwards cut, copy and paste to whichever docked control is active. It also creates new database
' files and opens several tool and export dialogs. GUIEditSpecificEntity wraps one entity in a
' list and passes it to GUIEditEntities. That method sorts the list by name, requires every item
' to share one runtime type, and then uses either a fresh table form from GetEditTableForm or a
' cached per-type form from GetEditEntityForm. The cached _Edit... fields are the shared state,
' reused across calls until disposed. Each event handler reports exceptions through ErrorsFromGUI
' and puts the cursor and status bar back in a Finally block.
Option Strict On

Imports FUTURES.Core.NumberFunctions
Imports FUTURES.Core
Imports FUTURES.Core.ExtensionMethods
Imports EvvezoTaskDialog
Imports System.Threading
Imports System.Data.Common
Imports System.IO
Imports Syncfusion.DataSource.Extensions
Imports Syncfusion.Windows.Forms.Tools

Partial Public Class frmMainV2
    Inherits Syncfusion.Windows.Forms.Tools.RibbonForm

#Region "Parts shared with frmMain"
    '----------------------------------------------------------------------------------------------------------------------------------
    ' Settings that do not vary between one Windows session and the next
    '----------------------------------------------------------------------------------------------------------------------------------


    Private Function GetEditEntityForm(entityType As Type) As EditRunEntityForm
        ' Each branch lazily creates one form per entity type, keeps it in a field, and hands back
        ' the same instance on later calls unless it is Nothing or disposed. Matching uses exact
        ' type identity with Is, so a subclass of a listed type falls through to Nothing.
        If entityType Is GetType(Network) Then
            If _EditNetworkForm Is Nothing _
                OrElse _EditNetworkForm.IsDisposed _
                Then _EditNetworkForm = New EditNetworkForm()
            Return _EditNetworkForm

        ElseIf entityType Is GetType(Node) Then
            If _EditNodeForm Is Nothing _
                OrElse _EditNodeForm.IsDisposed _
                Then _EditNodeForm = New EditNodeForm()
            Return _EditNodeForm

        ElseIf entityType Is GetType(Reservoir) Then
            If _EditReservoirForm Is Nothing _
                OrElse _EditReservoirForm.IsDisposed _
                Then _EditReservoirForm = New EditReservoirForm()
            Return _EditReservoirForm

        ElseIf entityType Is GetType(Well) Then
            If _EditWellForm Is Nothing _
                OrElse _EditWellForm.IsDisposed _
                Then _EditWellForm = New EditWellForm()
            Return _EditWellForm

        ElseIf entityType Is GetType(PlannedChange) _
                Or entityType Is GetType(Curb) Then
            ' PlannedChange and Curb share this one cached instance, so editing either type reuses
            ' the same form object.
            If _EditModificationForm Is Nothing _
                OrElse _EditModificationForm.IsDisposed _
                Then _EditModificationForm = New EditModificationForm()
            Return _EditModificationForm

        ElseIf entityType Is GetType(ActivityGroup) Then
            If _EditActivityGroupForm Is Nothing _
                OrElse _EditActivityGroupForm.IsDisposed _
                Then _EditActivityGroupForm = New EditActivityGroupForm()
            Return _EditActivityGroupForm

        ElseIf entityType Is GetType(RecurrentPayment) Then
            If _EditRecurrentPaymentForm Is Nothing _
                OrElse _EditRecurrentPaymentForm.IsDisposed _
                Then _EditRecurrentPaymentForm = New EditRecurrentPaymentForm()
            Return _EditRecurrentPaymentForm

        ElseIf entityType Is GetType(WorkSequence) Then
            If _EditWorkSequenceForm Is Nothing _
                OrElse _EditWorkSequenceForm.IsDisposed _
                Then _EditWorkSequenceForm = New EditWorkSequenceForm()
            Return _EditWorkSequenceForm

        ElseIf entityType Is GetType(ReportingGroup) Then
            If _EditReportingGroupForm Is Nothing _
                OrElse _EditReportingGroupForm.IsDisposed _
                Then _EditReportingGroupForm = New EditReportingGroupForm()
            Return _EditReportingGroupForm

        ElseIf entityType Is GetType(HCField) Then
            If _EditHCFieldForm Is Nothing _
                OrElse _EditHCFieldForm.IsDisposed _
                Then _EditHCFieldForm = New EditHCFieldForm()
            Return _EditHCFieldForm

        ElseIf entityType Is GetType(SpreadsheetCalculation) Then
            If _EditSpreadsheetCalculation Is Nothing _
                OrElse _EditSpreadsheetCalculation.IsDisposed _
                Then _EditSpreadsheetCalculation = New EditSpreadsheetCalculationForm()
            Return _EditSpreadsheetCalculation

        ElseIf entityType Is GetType(Categorisation) Then
            If _EditCategorisationForm Is Nothing _
                OrElse _EditCategorisationForm.IsDisposed _
                Then _EditCategorisationForm = New EditCategorisationForm()
            Return _EditCategorisationForm

        ElseIf entityType Is GetType(InterTankFlow) Then
            If _EditInterTankFlowForm Is Nothing _
                OrElse _EditInterTankFlowForm.IsDisposed _
                Then _EditInterTankFlowForm = New EditInterTankFlow
            Return _EditInterTankFlowForm

        ElseIf entityType Is GetType(MapLabel) _
             Or entityType Is GetType(MapContainerLabel) Then
            ' MapLabel and MapContainerLabel share one cached form, just as PlannedChange and Curb
            ' do above.
            If _EditMapLabelOrContainerForm Is Nothing _
                OrElse _EditMapLabelOrContainerForm.IsDisposed _
                Then _EditMapLabelOrContainerForm = New EditMapLabelOrContainerForm
            Return _EditMapLabelOrContainerForm

        ElseIf entityType Is GetType(Connector) Then
            If _EditConnectorForm Is Nothing _
                OrElse _EditConnectorForm.IsDisposed _
                Then _EditConnectorForm = New EditConnectorForm
            Return _EditConnectorForm

        Else
            ' GUIEditEntities turns a Nothing result into DialogResult.Abort, so unlisted types
            ' are refused without any message.
            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Unlike GetEditEntityForm, this builds a new form on every call, bound to parentRun, because
    ''' the caller disposes it after one use. Fewer types are covered here than in the single-entity
    ''' editor (for example RecurrentPayment has none), and an unlisted type throws instead of
    ''' returning Nothing.
    ''' </summary>
    Private Function GetEditTableForm(entityType As Type, parentRun As Model) As ITableEditForm
        If entityType Is GetType(Network) Then
            ' Each table form receives the parent model at construction, so every entity shown in
            ' one table belongs to a single model.
            Return New TableEditNetworkForm(parentRun)

        ElseIf entityType Is GetType(Node) Then
            Return New TableEditNodeForm(parentRun)

        ElseIf entityType Is GetType(Reservoir) Then
            Return New TableEditReservoirForm(parentRun)

        ElseIf entityType Is GetType(Well) Then
            ' Wells are edited in a table through a segment-based form rather than one named after
            ' the entity.
            Return New TableEditWellSegmentForm(parentRun)

        ElseIf entityType Is GetType(PlannedChange) Then
            Return New TableEditPlannedChangeForm(parentRun)

        ElseIf entityType Is GetType(Curb) Then
            Return New TableEditCurbForm(parentRun)

        ElseIf entityType Is GetType(InterTankFlow) Then
            Return New TableEditInterTankFlowForm(parentRun)

        ElseIf entityType Is GetType(ActivityGroup) Then
            Return New TableEditActivityGroupForm(parentRun)

        ElseIf entityType Is GetType(WorkSequence) Then
            Return New TableEditWorkSequenceForm(parentRun)

        ElseIf entityType Is GetType(Connector) Then
            Return New TableEditConnectorForm(parentRun)

        ElseIf entityType Is GetType(HCField) Then
            Return New TableEditHCFieldForm(parentRun)

        Else
            ' GUIEditEntities has no Try around the table path, so this exception propagates to
            ' its caller.
            Throw New FUTUREException("GetEditTableForm Is Not yet defined For - " + entityType.ToString)

        End If

    End Function

    ''' <summary>
    ''' Comparison delegate for List.Sort. Nothing sorts before any entity and two Nothings compare
    ''' equal. Non-null entities compare by Name with String.CompareTo, so names "Beta" and "Alpha"
    ''' end up in the order Alpha, Beta.
    ''' </summary>
    Public Function CompareEntityInRunByName(EntityInRun_A As EntityInModel, EntityInRun_B As EntityInModel) As Integer
        'Compare on Name
        If EntityInRun_A Is Nothing Then
            If EntityInRun_B Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If EntityInRun_B Is Nothing Then
                Return 1
            Else
                Return EntityInRun_A.Name.CompareTo(EntityInRun_B.Name)
            End If
        End If
    End Function

    ''' <summary>
    ''' The caller's list is sorted in place and then copied into the edit form. The result is Abort
    ''' when the list is empty, holds mixed types, or has no matching form; otherwise it is whatever
    ''' the dialog returns.
    ''' </summary>
    Public Function GUIEditEntities(entitiesCollection As List(Of EntityInModel), Optional useTableEdit As Boolean = False, Optional newEntityFlag As Boolean = False) _
                       As System.Windows.Forms.DialogResult

        Dim userChoice As DialogResult

        ' A null or empty selection is reported to the user and stops here, before Item(0) is read
        ' below.
        If entitiesCollection Is Nothing OrElse entitiesCollection.Count = 0 Then
            EvvezoMessageBox.Show("There are no selected entities to edit.", "Edit Entity")
            Return DialogResult.Abort
        End If

        '-------------------------
        '----SORT Entities by Name
        '-------------------------
        entitiesCollection.Sort(AddressOf CompareEntityInRunByName)

        Dim editForm As EditRunEntityForm
        Dim editTableForm As ITableEditForm

        '----------------------------------------------------------------------------------
        'Open a table form if requested, with the full set of items of the correct type
        '----------------------------------------------------------------------------------
        Dim typeOfEntity As System.Type = entitiesCollection.Item(0).GetType
        ' Starting at index 1, every item's exact runtime type is compared with the first item's.
        ' For example, a Node followed by a Reservoir produces a warning naming "Nodes" and
        ' "Reservoirs", and the method returns Abort.
        For i As Integer = 1 To entitiesCollection.Count - 1
            If entitiesCollection.Item(i).GetType IsNot typeOfEntity Then
                EvvezoMessageBox.Show("Selection contains a combination of " & typeOfEntity.Name & "s " _
                        & " and " _
                        & entitiesCollection.Item(i).GetType.Name & "s.",
                        "Cannot edit multiple entities of different types",
                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return DialogResult.Abort
            End If
        Next

        If useTableEdit Then
            ' The parent model of the first entity is used for the whole table, which relies on
            ' the type check above having passed.
            editTableForm = GetEditTableForm(typeOfEntity, entitiesCollection.Item(0).ParentModel)
            If editTableForm Is Nothing Then
                Return DialogResult.Abort
            End If
            With editTableForm
                ' The form's collection is cleared before refilling, and scenario selection runs
                ' before the dialog is shown.
                .EntitiesCollection.Clear()
                .EntitiesCollection.AddRange(entitiesCollection)
                .UserSelectsScenarios()
                userChoice = .ShowDialog(Me)
                ' The table form is disposed straight after use, since GetEditTableForm builds a
                ' new one on every call.
                .Dispose()
            End With
            editTableForm = Nothing
        Else
            ' This is a cached form that may still hold entities and undo history from a previous
            ' edit, so the steps below reset it.
            editForm = GetEditEntityForm(typeOfEntity)
            If editForm Is Nothing Then
                Return DialogResult.Abort
            End If
            With editForm
                ' Order matters here: entities are loaded, their starting count is recorded and
                ' the undo history cleared, all before SetModelEntity binds the form to the first
                ' entity, which after sorting is the alphabetically first one.
                .NewEntityFlag = newEntityFlag
                .GUIEntities.Clear()
                .GUIEntities.AddRange(entitiesCollection)
                .TakeNoteOfCountOfGuiEntitiesAtStartOfEdits()
                .ResetUserUndo()
                .SetModelEntity(.GUIEntities.Item(0))
                Try
                    ' The cached form may have been disposed during SetModelEntity or earlier. If
                    ' so, no dialog is shown and userChoice stays at its default,
                    ' DialogResult.None (0).
                    If Not .IsDisposed Then
                        userChoice = .ShowDialog(Me)
                        ' Cancel closes the form, while any other result only hides it, so the
                        ' cached instance keeps its state until the next edit resets it.
                        If userChoice = DialogResult.Cancel Then
                            .Close()
                        Else
                            .Hide()
                        End If
                    End If
                Catch ex As Exception
                    ' When the dialog throws, all user edits are undone and the form is shut down
                    ' before the user is told. If that cleanup also fails, the second error is
                    ' reported instead. Either way the method returns DialogResult.None.
                    Try
                        .UndoAllUserEdits()
                        .ShutdownAfterException()
                        EvvezoMsgBox("Error encountered. Edits have been cancelled.", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                    Catch ex2 As Exception
                        ErrorsFromGUI(True, ex2, "", Nothing)
                    End Try
                End Try
            End With
            editForm = Nothing
        End If

        Return userChoice
    End Function

    ''' <summary>
    ''' A single entity always goes to the single-entity editor, never the table editor. A Nothing
    ''' entity returns Abort without any message.
    ''' </summary>
    Public Function GUIEditSpecificEntity(EntityToEdit As EntityInModel, newEntityFlag As Boolean) As DialogResult
        If EntityToEdit Is Nothing Then
            Return DialogResult.Abort
        Else
            Dim noOfEntitiesToEditCollection As New List(Of EntityInModel)
            noOfEntitiesToEditCollection.Add(EntityToEdit)
            Return GUIEditEntities(noOfEntitiesToEditCollection, False, newEntityFlag)
        End If
    End Function

    ''' <summary>
    ''' Searches the databases dock page for an Explorer whose DatabaseAddress equals the given
    ''' string, using String.Equals, which is case-sensitive and ordinal. If none is found, a new
    ''' Explorer is created. An empty DatabaseAddress after construction is treated as a failed
    ''' open: that window is closed and Nothing is returned. Otherwise the new window is docked and
    ''' returned.
    ''' </summary>
    Friend Function FindExplorerInMDI(DBAddress As String) As Explorer
        For Each df As FutureGUIDockableControl In DatabasesDockPage.GetDockedControls()
            Dim exp As Explorer = TryCast(df, Explorer)
            If exp IsNot Nothing Then
                If DBAddress.Equals(exp.DatabaseAddress) Then
                    Return exp
                End If
            End If
        Next
        'If the Database explorer window doesn't exist, create it
        Dim dbExplorer As New Explorer(DBAddress)
        If dbExplorer.DatabaseAddress = "" Then
            dbExplorer.Close()
            Return Nothing
        Else
            dbExplorer.ShowOnMainForm(DatabasesDockPage)
            Return dbExplorer
        End If

    End Function


    Private Sub CompareNamesToHistoricalToolStripButton_Click(sender As Object, e As EventArgs) _
        Handles CompareNamesToHistoricalToolStripButton.Click
        Try
            SetMicePointers(Cursors.WaitCursor)
            ' The wait cursor covers only the form's construction and is reset before the modal
            ' dialog appears. Finally resets it again in case construction throws.
            Using f As New CheckAgainstHistoricals
                SetMicePointers(Cursors.Default)
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            SetMicePointers(Cursors.Default)
        End Try

    End Sub

    Friend Sub CutSelected(sender As Object, e As EventArgs) Handles CutToolStripButton.Click
        Try
            SetMicePointers(Cursors.WaitCursor)
            UpdateStatusBarText("Cutting...")
            ' The null-conditional call makes cut a no-op when no docked control is active. The
            ' other clipboard handlers below follow the same pattern.
            ActiveDockedControl?.CutSelectedItems()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            UpdateStatusBarText("Ready")
            SetMicePointers(Cursors.Default)
        End Try

    End Sub


    Friend Sub CopySelected(sender As Object, e As EventArgs) _
        Handles CopyToolStripSplitButton.ButtonClick, CopyToolStripMenuItem.Click
        Try
            SetMicePointers(Cursors.WaitCursor)
            UpdateStatusBarText("Copying...")
            ' Copy handles both the split button's main click and the menu item.
            ActiveDockedControl?.CopySelectedItems()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            UpdateStatusBarText("Ready")
            SetMicePointers(Cursors.Default)
        End Try

    End Sub


    Friend Sub PasteToSelected(sender As Object, e As EventArgs) _
        Handles PasteToolStripSplitButton.ButtonClick, PasteToolStripMenuItem.Click
        Try
            SetMicePointers(Cursors.WaitCursor)
            UpdateStatusBarText("Pasting...")
            ' Paste goes to the active docked control, which decides from its own selection where
            ' the clipboard contents land.
            ActiveDockedControl?.PasteFromClipboard()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            UpdateStatusBarText("Ready")
            SetMicePointers(Cursors.Default)
        End Try

    End Sub

    Friend Sub PasteWithoutChildNodesToolStripMenuItem_Click(sender As Object, e As EventArgs) _
        Handles PasteWithoutChildNodesToolStripMenuItem.Click
        Try
            SetMicePointers(Cursors.WaitCursor)
            UpdateStatusBarText("Pasting...")
            ' This calls PasteUnaccompanied on the active control rather than PasteFromClipboard,
            ' under the same cursor and status bar handling as a normal paste.
            ActiveDockedControl?.PasteUnaccompanied()
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            UpdateStatusBarText("Ready")
            SetMicePointers(Cursors.Default)
        End Try
    End Sub

    Friend Sub DeleteSelected(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' The extension chooses both the dialog title and how the file is created. An unrecognised
    ''' extension throws before any dialog opens, and the catch below reports it.
    ''' </summary>
    Private Sub CreateNewFutureDatabase(fileTypeExtension As String)

        Try

            Dim dbFileAddress As String
            Dim DialogBox As New SaveFileDialog
            DialogBox.FileName = ""

            Select Case fileTypeExtension
                Case ".ftrx"
                    DialogBox.Title = "Create empty .ftrx (SqlServerCe) database"
                Case ".ftrs"
                    DialogBox.Title = "Create empty .ftrs (SQLite) database"
                Case ".ftrl"
                    DialogBox.Title = "Create empty .ftrl database login"
                Case Else
                    Throw New FUTUREException("Unrecognized database file type '" & fileTypeExtension & "'")
            End Select

            DialogBox.CheckFileExists = False
            ' OverwritePrompt lets the user confirm replacing an existing file, which the code
            ' further down then deletes and recreates.
            DialogBox.OverwritePrompt = True
            DialogBox.Filter = "FUTURES files (*.ftrs, *.ftrl, *.ftrx)|*.ftr*|Access database (*.mdb*)|*.mdb*|ODBC data source name files (*.dsn)|*.dsn*|Universal data link files (*.udl)|*.udl*|All files (*.*)|*.*"

            DialogBox.ShowDialog(Me)
            ' FileName was set to empty before showing the dialog, so it is still empty when the
            ' user cancels. The dialog's return value is not checked.
            If Len(DialogBox.FileName) = 0 Then
                Exit Sub
            End If

            dbFileAddress = Trim(DialogBox.FileName)
            DialogBox = Nothing

            ' InStr is 1-based and starts searching 6 characters from the end. For "C:\a\x.ftrs"
            ' (length 11) the search starts at 5 and finds ".ftr" at 7, so nothing is added. For
            ' "C:\a\data" (length 9) nothing is found from 3 onward, so the extension is appended.
            ' Any existing .ftr variant the user typed is kept as is.
            If InStr(Len(dbFileAddress) - 6, dbFileAddress.ToLower, ".ftr") <= 0 Then
                dbFileAddress += fileTypeExtension
            End If

            'If the file exists, Then delete it
            Dim futureDB As FUTUREDatabase
            ' An existing file is replaced. If a matching address is open as a FUTURES database,
            ' only that first match is disposed, followed by a one-second pause before the file is
            ' deleted.
            If IO.File.Exists(dbFileAddress) Then
                'If the database is Open in Future, close it First
                For i As Integer = 0 To FUTUREApplication.Instance.FutureDatabasesInUse.Count - 1
                    futureDB = FUTUREApplication.Instance.FutureDatabasesInUse.Item(i)
                    If futureDB.Address = dbFileAddress Then
                        futureDB.Dispose()
                        Thread.Sleep(1000)
                        Exit For
                    End If
                Next
                IO.File.Delete(dbFileAddress)
            End If

            Select Case fileTypeExtension

                Case ".ftrl"
                    ' A .ftrl login file is filled in through its own form. DialogResult is read
                    ' after Dispose, and a Cancel result leaves without opening an explorer.
                    Dim DbLoginSpecificationForm As New DbLoginSpecificationForm(dbFileAddress)
                    DbLoginSpecificationForm.ShowDialog()
                    DbLoginSpecificationForm.Dispose()
                    If DbLoginSpecificationForm.DialogResult = DialogResult.Cancel Then
                        Exit Sub
                    End If

                    '----------------------------------------------------------
                    '   Show future database window for this database
                    '----------------------------------------------------------
                    If EvvezoMsgBox("Is this a FUTURES database?" & vbCr & vbCr _
                                     & "Click 'Yes' if the database is to hold FUTURES models and you want to see the Database Explorer window. " & vbCr & vbCr _
                                     & "Click 'No' if you are creating a link to an external non-FUTURE database, e.g. a database of historical production data.",
                                     MsgBoxStyle.YesNo Or MsgBoxStyle.Question,
                                     "Display FUTURES Database Explorer Window?") = MsgBoxResult.No Then
                        ' Answering No means the login points at an external, non-FUTURES
                        ' database, so no Database Explorer is opened for it.
                        Exit Sub
                    End If
                Case ".ftrs"
                    ' .ftrs and .ftrx files are created empty by the application, after which
                    ' control falls through to open the explorer for the new file.
                    FUTUREApplication.Instance.CreateFtrsDatabase(dbFileAddress)
                Case ".ftrx"
                    FUTUREApplication.Instance.CreateFtrxDatabase(dbFileAddress)
                Case Else
                    Throw New FUTUREException("Unrecognized database file type '" & fileTypeExtension & "'")
            End Select

            '----------------------------------
            '   Open the new database window
            '----------------------------------
            OpenDBExplorer(dbFileAddress)

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub

    Private Sub PHDWinToolStripMenuItem_Click(sender As Object, e As EventArgs) _
            Handles PHDWinToolStripMenuItem.Click
        Try
            ' Each export or tool handler shows its modal form inside Using, so the form is
            ' disposed on close, and any exception is reported through ErrorsFromGUI.
            Using f As New ExportForPHDWin
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub GALMELIAToolStripMenuItem_Click(sender As Object, e As EventArgs) _
            Handles GALMELIAToolStripMenuItem.Click
        Try
            Using f As New ExportForGALMELIAForm()
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub ExportPaymentProfilesToolStripButton_Click(sender As Object, e As EventArgs) _
            Handles ExportPaymentProfilesToolStripButton.Click
        Try
            Using f As New ExportPaymentsForm
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub ModelSettingsToolStripButton_Click(sender As Object, e As EventArgs) _
            Handles ModelSettingsToolStripButton.Click
        Try
            ' The model-changed event is raised after the dialog closes whatever button the user
            ' pressed, so listeners refresh even when the settings were cancelled.
            Dim mdl As Model = GetActiveModel(True)
            If Not mdl Is Nothing Then
                Using f As New ModelSettingsForm(mdl)
                    f.ShowDialog(Me)
                    RaiseModelChanged(New FUTURESEventArgs(mdl))
                End Using
            Else
                EvvezoMessageBox.Show("Please select a Model to edit.")
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub PermissionsToolStripButton_Click(sender As Object, e As EventArgs) _
            Handles PermissionsToolStripButton.Click
        Try
            ' A model must be selected, but it is not passed to the permissions form.
            If Not GetActiveModel(True) Is Nothing Then
                Using f As New frmPermissionLists
                    f.ShowDialog(Me)
                End Using
            Else
                EvvezoMessageBox.Show("Please select a Model to edit.")
            End If
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub


    Private Sub ReadScenarioSettingsToolStripButton_Click(sender As Object, e As EventArgs) _
            Handles ReadScenarioSettingsToolStripButton.Click
        Try
            ' The active model goes straight to the form, without the Nothing check used by the
            ' settings and permissions handlers.
            Using f As New CopyRunToScenario(GetActiveModel(True))
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub RunMaintenanceNowToolStripButton_Click(sender As Object, e As EventArgs) _
            Handles RunMaintenanceNowToolStripButton.Click

        Try
            '----------------------------------------------------
            ' Opens a .ftr file and carries out maintenance on it
            '----------------------------------------------------


            Dim dbFileAddress As String
            Dim DialogBox As OpenFileDialog = New FutureOpenFileDialog().OFD

            DialogBox.FileName = ""
            DialogBox.Title = "Select Database Requiring Maintenance"

            ' The saved filter index is applied only when it lies between 1 and 4. After a file is
            ' chosen, the index the user picked is saved back for next time.
            Dim filterIndex As Integer = MyFutureUserSettings.FileOpenDialogFilterIndex
            If filterIndex > 0 And filterIndex < 5 Then DialogBox.FilterIndex = filterIndex
            DialogBox.ShowDialog(Me)
            If Len(DialogBox.FileName) = 0 Then
                ' Cancelling the dialog resets the cursor before leaving.
                SetMicePointers(Cursors.Default)
                Exit Sub
            End If

            dbFileAddress = DialogBox.FileName
            MyFutureUserSettings.FileOpenDialogFilterIndex = DialogBox.FilterIndex
            DialogBox = Nothing

            ' Files that look like SqlServerCe databases are checked for corruption before
            ' maintenance begins.
            If GenericDatabase.AddressAppearsToBeOfSqlServerCe(dbFileAddress) Then
                GenericDatabase.EnsureSqlServerCeUncorrupt(dbFileAddress)
            End If

            With FUTUREApplication.Instance.FutureDatabaseFromAddress(dbFileAddress)
                ' Maintenance starts asynchronously and this handler returns without waiting, so
                ' any failure after the start is not caught here.
                .CarryOutMaintainence_Async()
            End With

        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try


    End Sub


    Private Sub ImportSpreadsheetToolStripButton_Click(sender As Object, e As EventArgs) _
            Handles ImportSpreadsheetToolStripButton.Click
        Try
            Using f As New ImportSpreadsheetForCalculationsForm
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub DifferenceForecastToolStripButton_Click(sender As Object, e As EventArgs) _
            Handles DifferenceForecastToolStripButton.Click
        Try
            ' The currently active model is passed to the difference-forecast form, which is
            ' disposed when closed like the other tool dialogs.
            Using f As New DifferenceForecastsForm(GetActiveModel(True))
                f.ShowDialog(Me)
            End Using
        Catch ex As Exception
            ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

#End Region 'Parts shared with frmMain

End Class
