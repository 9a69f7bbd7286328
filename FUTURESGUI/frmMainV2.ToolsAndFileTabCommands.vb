' Holds the main ribbon form's click handlers for the Tools tab, the File tab and the backstage
' view. Most handlers open a modal dialog or call a shared form routine such as SaveActiveModel,
' CreateNewFutureDatabase or OpenDatabase. Each handler wraps its work in Try and sends any
' exception to Utilities.ErrorsFromGUI. Backstage commands call CloseBackStageIfOpen in Finally,
' so the backstage closes even when the command fails. The open and save-as drop-downs rebuild
' their items each time they open, using UpdateToolStripWithCurrentDatabase for the
' current-database entry and the recent-database list for the save targets.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports FUTURES.Core
Imports FUTURES.Legacy
Imports Syncfusion.Licensing
Imports Syncfusion.Windows.Forms.Tools
Imports MathNet.Numerics
Imports MathNet.Numerics.Distributions
Imports MathNet.Numerics.ProbabilityDistributions
Imports MathNet.Numerics.Random
Imports EvvezoTaskDialog

Partial Public Class frmMainV2
    Inherits RibbonForm

#Region "Events"

    ''' <summary>
    ''' Builds a spectre of reservoir, node and field aggregates from the active model's historical
    ''' well profiles. It asks the user for a target name, reuses or creates the matching database
    ''' run, has the model write the sums into it, and then stores dates, description, source and
    ''' size before refreshing the GUI.
    ''' </summary>
    Private Sub AggregateProfilesToolStripButton_Click(sender As Object, e As EventArgs) Handles AggregateProfilesToolStripButton.Click
        Try
            ' OrElse stops evaluation when there is no active model, so HistoricalSpectre is never
            ' read from Nothing.
            If (GetActiveModel(True) Is Nothing) OrElse GetActiveModel(True).HistoricalSpectre Is Nothing Then
                EvvezoMsgBox("No aggregate (reservoir, node, field etc) historical profiles available. You need to open a Model that uses a Historical Spectre containing well historicals.", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
                Exit Sub
            End If

            Dim currentDatabase As FUTUREDatabase = GetActiveModel(True).Database
            ' The explorer opens at the model's own database and uses the recent-folder slot kept
            ' for saving spectres.
            Dim boxSaveAsExplorer As New frmSaveAsExplorer(currentDatabase.Address, FUTUREDatabase.RecentFolderTypes.SaveSpectre)

            With boxSaveAsExplorer
                ' The suggested name is the source spectre name plus "_Aggregate", so "Hist2019"
                ' becomes "Hist2019_Aggregate". Disabling the type box leaves the user only the
                ' name and location to choose.
                .NameTextBox.Text = GetActiveModel(True).HistoricalSpectre.Name + "_Aggregate"
                .TypeComboBox.Enabled = False
                .ShowDialog(Me)
                ' Any result other than OK, such as Cancel or closing the window, returns before
                ' anything is written to the database.
                If Not .DialogResult = DialogResult.OK Then
                    boxSaveAsExplorer.Close()
                    boxSaveAsExplorer = Nothing
                    Exit Sub
                End If
            End With

            ' The chosen long name is read before the explorer is closed and released.
            Dim newname As String = boxSaveAsExplorer.NewItemLongName
            boxSaveAsExplorer.Close()
            boxSaveAsExplorer = Nothing

            Dim aggregateSpectreForDatabase As DatabaseRun
            ' A run that already has the chosen name is reused only if it is a historical spectre
            ' or a forecast. Any other type, such as a Model, throws, and the Catch below reports
            ' it.
            Dim existingDBRun As DatabaseRun = currentDatabase.DatabaseRunFromLongName(newname)
            If existingDBRun IsNot Nothing Then
                If Not (existingDBRun.RunType = DatabaseRun.RunTypes.HistoricalSpectre Or
                        existingDBRun.RunType = DatabaseRun.RunTypes.Forecast) Then
                    Throw New ApplicationException($"'{newname}' exists in the database but is not a Spectre. ")
                End If
                aggregateSpectreForDatabase = existingDBRun
            Else
                ' A new run becomes a historical spectre and copies the source spectre's
                ' compression setting, so its profiles are written in the same format as the
                ' source.
                aggregateSpectreForDatabase = New DatabaseRun(currentDatabase, newname)
                aggregateSpectreForDatabase.SetRunTypetoHistoricalSpectre()
                aggregateSpectreForDatabase.UseCompressedProfiles = GetActiveModel(True).HistoricalSpectre.UseCompressedProfiles
            End If
            'Cursor hourglass on
            Utilities.SetMicePointers(Cursors.WaitCursor)

            ' The model writes the summed profiles into the target run and returns the number of
            ' variables it wrote, which is stored below as the spectre size.
            Dim numberOfVariables As Integer = GetActiveModel(True).SaveHistoricalAggragatesToSpectre(aggregateSpectreForDatabase)

            'Database and cursor tidy-up
            Dim dbDescription, DBSource As String
            ' An empty description means the target has no existing text. A full description is
            ' then built from the source spectre and the model's run names. Otherwise the existing
            ' description is extended and the existing source is kept, so the metadata of a reused
            ' spectre is not overwritten.
            If aggregateSpectreForDatabase.Description = "" Then
                dbDescription = "Historical aggregates for reservoirs, nodes etc, " &
                            "calculated from the sum of the well historicals from " &
                            GetActiveModel(True).HistoricalSpectre.LongName &
                            " using the Model " &
                            GetActiveModel(True).DatabaseRunOpenedFrom.LongName &
                            ". "
                DBSource = "Historical aggregates saved within FUTURE"
            Else
                dbDescription = aggregateSpectreForDatabase.Description &
                    " Also contains historical aggregates for reservoirs, nodes etc, " &
                    "calculated from the sum of the well historicals. "
                DBSource = aggregateSpectreForDatabase.Source

            End If

            ' The start and end dates come from the source historical spectre, so the aggregates
            ' cover the same period as the well data they were summed from.
            aggregateSpectreForDatabase.SetStartDate(GetActiveModel(True).HistoricalSpectre.StartDate)
            aggregateSpectreForDatabase.SetEndDate(GetActiveModel(True).HistoricalSpectre.EndDate)
            aggregateSpectreForDatabase.WriteSpectrePropertiesToDB(dbDescription, DBSource)
            ' The size is stored after the properties, and the write-complete command is submitted
            ' last, after all metadata for the run has been written.
            aggregateSpectreForDatabase.UpdateSizeOfSpectreOrForecastToDB(numberOfVariables)
            aggregateSpectreForDatabase.SubmitProfilesWriteCompleteCommand()
            ' Raising this event on the database lets the open views show the new or updated
            ' spectre without a manual refresh.
            currentDatabase.RaiseGuiNeedsUpdatingEvent(Me)
            Utilities.SetMicePointers(Cursors.Default)

        Catch ex As Exception
            ' Every handler in this region reports errors through this same call rather than
            ' letting them reach the message loop.
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ChangeSpectreGUIDToolStripButton_Click(sender As Object, e As EventArgs) Handles ChangeSpectreGUIDToolStripButton.Click
        Try
            ' Using disposes the dialog once the modal ShowDialog call returns.
            Using box As New ChangeDbItemGUID
                box.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    Private Sub SearchForModelToolStripButton_Click(sender As Object, e As EventArgs) Handles SearchForModelToolStripButton.Click
        Try
            Using box As New SearchRunForm
                box.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub StochasticToolStripButton_Click(sender As Object, e As EventArgs) Handles StochasticToolStripButton.Click
        Try
            ' The stochastic editor receives the active model as its context.
            Using box As New EditStochasticDataForm(GetActiveModel(True))
                box.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub UncompressProfileToolStripButton_Click(sender As Object, e As EventArgs) Handles UncompressProfileToolStripButton.Click
        Try
            Using box As New UncompressProfilesForm
                box.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies network map layouts from another Model saved in the same database into the active
    ''' model. It then notifies each network's map contents and updates the diagram maps shown in
    ''' the model's GUI.
    ''' </summary>
    Private Sub ReadNetworkLayoutToolStripButton_Click(sender As Object, e As EventArgs) Handles ReadNetworkLayoutToolStripButton.Click
        Try
            Dim myModel As Model = GetActiveModel(False)
            If myModel Is Nothing Then Exit Sub
            ' A model with no database, or one still in the application's database for new runs,
            ' has not been saved, so there is nowhere to browse for other models.
            If myModel.Database Is Nothing OrElse myModel.Database.Address = FUTUREApplication.Instance.DBForNewRuns.Address Then
                EvvezoMessageBox.Show("You need to save the Model before reading layouts. ", "Reading map layouts", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If


            ' The browser starts in the model's database and lists only Models.
            Dim pickSaveAsExplorer As New OpenRunExplorer(myModel.Database.Address,
                                                          FUTUREDatabase.RecentFolderTypes.OpenRun,
                                                          EvvezoBrowser.TypesToOpen.Models,
                                                   False)

            pickSaveAsExplorer.ShowDialog(Me)
            ' Only Cancel aborts. Any other dialog result carries on and reads the selected item.
            If pickSaveAsExplorer.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                Utilities.SetMicePointers(Cursors.Default)
                pickSaveAsExplorer.Dispose()
                Exit Sub
            End If

            ' The selection is resolved to the current database item with the same long name.
            ' Items that are not DatabaseRun objects are skipped without a message.
            Dim newDBItem As DatabaseItem = pickSaveAsExplorer.OpenRunEvvezoBrowser.SelectedDatabaseItem.GetCurrentDbItemWithMyLongName
            If GetType(DatabaseRun).IsAssignableFrom(newDBItem.GetType) Then
                Dim newDBRun As DatabaseRun = newDBItem
                ' Only runs of type Model carry network layouts. Other run types get an
                ' explanatory message and nothing is read.
                If newDBRun.RunType = DatabaseRun.RunTypes.Model Then
                    myModel.ReadNetworkLayoutsFromDbModel(newDBRun)
                Else
                    EvvezoMsgBox("Unable to read Network layouts from '" + newDBRun.LongName + "', since it is not a Model.", MsgBoxStyle.ApplicationModal, "Evvezo FUTURES")
                End If
            End If
            pickSaveAsExplorer.Dispose()
            pickSaveAsExplorer = Nothing
            ' Raising "MapContents" on every network makes any bound map views redraw with the
            ' layouts just read.
            For Each aNetwork As Network In myModel.Networks
                aNetwork.NotifyPropertyChanged("MapContents")
            Next
            Dim modelGUI As ModelMainGUIControl = GetModelGUI(myModel)

            ' The diagram maps are updated only when the model has an open GUI control.
            If modelGUI IsNot Nothing Then UpdateDiagramMapsLoadedFromOldDBFormat(modelGUI)


            Utilities.SetMicePointers(Cursors.Default)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Anonymizes the active model and then saves it. The model must have both a historical spectre
    ''' and a database run it was opened from, and the user must confirm first.
    ''' </summary>
    Private Sub AnonymizeModelToolStripButton_Click(sender As Object, e As EventArgs) Handles AnonymizeModelToolStripButton.Click
        Try
            Dim myModel As Model = GetActiveModel(False)
            If myModel IsNot Nothing AndAlso (myModel.HistoricalSpectre IsNot Nothing And myModel.DatabaseRunOpenedFrom(False) IsNot Nothing) Then
                If EvvezoMsgBox("Anonymization applies random multipliers to historical data, renames all Wells, Reservoirs, Nodes etc and then saves the Model under a new name. " & vbLf & vbLf & "Do you want to proceed? ", MsgBoxStyle.YesNo, "Evvezo FUTURES") = vbYes Then
                    Utilities.SetMicePointers(Cursors.WaitCursor)
                    myModel.Anonymize()
                    ' Raising ModelChanged before the save lets the open views pick up the renamed
                    ' entities.
                    RaiseModelChanged(New FUTURESEventArgs(myModel))
                    Utilities.SetMicePointers(Cursors.Default)
                    ' This uses the same save arguments as the quick-save button below. It runs
                    ' after the wait cursor is reset.
                    SaveActiveModel(False, False, "")
                End If
            Else
                EvvezoMsgBox("Anonymization can only be applied to a saved Model that uses a historical spectre.", MsgBoxStyle.Exclamation, "Evvezo FUTURES")
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub ImportPropertiesFromExcelToolStripButton_Click(sender As Object, e As EventArgs) Handles ImportPropertiesFromExcelToolStripButton.Click
        ' The GUI is fetched outside Try so the Finally block can see it and end the refresh
        ' suspension on every path.
        Dim modelGUI = GetActiveModelGUI(True)
        Try
            If modelGUI Is Nothing Then
                EvvezoMessageBox.Show("There is no active Model.", "Load Properties")
            Else
                Using box As New LoadEntityPropsFromExcel()
                    ' Refresh stays suspended while the loader dialog is open. The Finally block
                    ' turns it back on even if the dialog throws.
                    modelGUI.IsGUIRefreshSuspended = True
                    box.ShowDialog(Me)
                End Using
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            If modelGUI IsNot Nothing Then modelGUI.IsGUIRefreshSuspended = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs an auto-import definition read from an XML file against the active model. The file
    ''' dialog offers the "XMLFiles" recent list, and every step runs through the form's
    ''' ProgressReporter.
    ''' </summary>
    Private Sub RunAutoImportFromFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RunAutoImportFromFileToolStripMenuItem.Click
        ' The variable is declared before Try so Finally can test it. If GetActiveModelGUI throws,
        ' it stays Nothing and Finally skips the reset.
        Dim modelGUI As ModelMainGUIControl
        Try
            modelGUI = GetActiveModelGUI(False)
            If modelGUI IsNot Nothing Then
                Dim xmlFilePath As String = FileUtilities.ShowOpenFileDialog("Open AutoImport XML File", "", MyFutureUserSettings.GetMRU("XMLFiles"), True)
                ' A blank path means the file dialog was cancelled, so nothing is imported and
                ' refresh is never suspended.
                If Not String.IsNullOrWhiteSpace(xmlFilePath) Then
                    modelGUI.IsGUIRefreshSuspended = True
                    Dim loadedAutoImport = AutoImport.LoadFromXMLFile(xmlFilePath)
                    loadedAutoImport.ModelToApplyTo = modelGUI.ModelRepresented
                    ' CancellationToken.None means the run cannot be stopped from here once it
                    ' starts.
                    loadedAutoImport.RunAll(ProgressReporter, CancellationToken.None)
                    ShowInformationMessage(Me, String.Format("Successfully imported parameters using '{0}'", xmlFilePath), "", "", "")
                End If
            Else
                ShowInformationMessage(Me, "There is no active model.", "", "", "")
            End If

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            If modelGUI IsNot Nothing Then modelGUI.IsGUIRefreshSuspended = False
            ' The status bar is cleared on every exit path, whether the import succeeded, failed
            ' or was skipped.
            UpdateStatusBarText("")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the form that stores an auto-import file in a database. The form's database box is
    ''' pre-filled with the active model's database when the model was opened from a database run.
    ''' </summary>
    Private Sub LoadAutoImportToDatabaseToolStripMenuItem_CLick(sender As Object, e As EventArgs) Handles LoadAutoImportToDatabaseToolStripMenuItem.Click
        Try
            Using importItemToDatabaseForm = New ImportItemToDatabaseForm(Global.FUTURES.GUI.ImportItemToDatabaseForm.ImportFileType.AutoImportFile)
                Dim activeModel = GetActiveModel(False)
                ' The ?. operator turns a missing model into Nothing, which leaves the database
                ' box as the form set it.
                If activeModel?.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                    importItemToDatabaseForm.DatabaseBrowseControl.Text = activeModel.Database.Address
                End If
                importItemToDatabaseForm.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works like the file-based auto-import, but the XML comes from an auto-import item stored in
    ''' the active model's database.
    ''' </summary>
    Private Sub RunAutoImportFromDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RunAutoImportFromDatabaseToolStripMenuItem.Click
        Dim modelGUI As ModelMainGUIControl
        Try
            modelGUI = GetActiveModelGUI(False)
            ' The null-conditional chain falls through to the message when there is no GUI, no
            ' model, or a model that was never opened from a database run.
            If modelGUI?.ModelRepresented?.DatabaseRunOpenedFrom(False) IsNot Nothing Then
                ' Refresh is suspended before the picker opens, so the Finally reset also covers
                ' the case where the user cancels.
                modelGUI.IsGUIRefreshSuspended = True
                ' ?.LongName yields Nothing when the picker returns no item, and the blank check
                ' below then skips the import.
                Dim autoImportItemLongName As String = FileUtilities.ShowOpenDBItemDialog(modelGUI.ModelRepresented.Database, FUTUREDatabase.RecentFolderTypes.OpenAutoImport, EvvezoBrowser.TypesToOpen.AutoImports, "", "", False)?.LongName

                If Not String.IsNullOrWhiteSpace(autoImportItemLongName) Then
                    Dim autoImportRun = modelGUI.ModelRepresented.Database.DatabaseAutoImportFromLongName(autoImportItemLongName, True)
                    ' The stored item's XML string is parsed into a fresh AutoImport object before
                    ' it is bound to the model.
                    Dim loadedAutoImport = AutoImport.CreateFromXMLString(autoImportRun.XMLString)
                    loadedAutoImport.ModelToApplyTo = modelGUI.ModelRepresented
                    loadedAutoImport.RunAll(ProgressReporter, CancellationToken.None)
                    ShowInformationMessage(Me, String.Format("Successfully imported parameters using '{0}'", autoImportItemLongName), "", "", "")
                End If
            Else
                ShowInformationMessage(Me, "The active model must be saved to a database first.", "", "", "")
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            If modelGUI IsNot Nothing Then modelGUI.IsGUIRefreshSuspended = False
            UpdateStatusBarText("")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves both the oil and gas menu items. The sender decides which radio button is
    ''' preselected, and any sender other than the gas item selects oil.
    ''' </summary>
    Private Sub ReservesSummaryForSelectionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OilReservesSelectionToolStripMenuItem.Click, GasReservesSelectionToolStripMenuItem.Click
        Try
            Using box As New ReservesReportSelectionForm
                If sender Is GasReservesSelectionToolStripMenuItem Then
                    box.GasRadioButton.Checked = True
                Else
                    box.OilRadioButton.Checked = True
                End If
                box.ShowDialog(Me)
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    Private Sub AddEditSpreadsheetExportsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpreadsheetExportsToolStripButton.Click
        Try
            ' The export editor is built around the active model.
            Using spreadSheetExportBox As New EditSpreadsheetExportForm(GetActiveModel(True))
                spreadSheetExportBox.ShowDialog()
            End Using
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub OptionsButton_Click(sender As Object, e As EventArgs) Handles BackstageOptionsButton.Click
        Try
            ShowOptions()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The backstage is closed in Finally so it does not stay over the form after the
            ' options dialog or an error.
            CloseBackStageIfOpen()
        End Try
    End Sub

    ''' <summary>
    ''' Four buttons share this handler. Each one creates a new model with empty arguments.
    ''' </summary>
    Private Sub NewModelToolStripButton_Click(sender As Object, e As EventArgs) Handles NewModelToolStripButton.Click, BackstageNewModelButton.Click, BackstageHomeNewModelButton.Click, NewModelButton.Click
        Try
            CreateNewModel("", Nothing, "")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub

    Private Sub NewFTRSToolStripButton_Click(sender As Object, e As EventArgs) Handles NewFTRSToolStripButton.Click, BackstageHomeNewFTRSButton.Click, NewFTRSButton.Click
        Try
            ' The extension passed in sets the format of the new database, ".ftrs" here and
            ' ".ftrl" in the next handler.
            CreateNewFutureDatabase(".ftrs")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub

    Private Sub NewFTRLToolStripButton_Click(sender As Object, e As EventArgs) Handles NewFTRLToolStripButton.Click
        Try
            CreateNewFutureDatabase(".ftrl")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub

    Private Sub OpenDatabaseBrowseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackstageBrowseForDatabaseButton.Click, OpenDatabaseBrowseToolStripMenuItem.Click, OpenDatabaseButton.Click
        Try
            OpenDatabase()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub


    Private Sub SaveToolStripButton_Click(sender As Object, e As EventArgs) Handles QuickSaveToolStripButton.Click, BackstageSaveButton.Click
        Try
            ' Quick save passes False for both flags and no address. The save-as handlers below
            ' pass True as the second flag.
            SaveActiveModel(False, False, "")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the current-database entry each time the drop-down opens. Each separator is moved
    ''' before its item, so the current-database item ends above its separator at the top and the
    ''' browse item ends below its separator at the bottom.
    ''' </summary>
    Private Sub OpenModelToolStripDropDownButton_DropDownOpening(sender As Object, e As EventArgs) Handles OpenModelToolStripDropDownButton.DropDownOpening
        Try
            UpdateToolStripWithCurrentDatabase(OpenFromCurrentDatabaseToolStripMenuItem, "From current database: ")
            OpenFromCurrentDatabaseSeparator.MoveToTop
            OpenFromCurrentDatabaseToolStripMenuItem.MoveToTop
            OpenModelBrowseSeparator.MoveToBottom()
            OpenModelBrowseToolStripMenuItem.MoveToBottom()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub OpenDatabaseToolStripDropDownButton_DropDownOpening(sender As Object, e As EventArgs) Handles OpenDatabaseToolStripDropDownButton.DropDownOpening
        Try
            ' This follows the same refresh and reorder pattern as the open-model drop-down, using
            ' the database entries.
            UpdateToolStripWithCurrentDatabase(OpenCurrentDatabaseToolStripMenuItem, "Current database: ")
            OpenCurrentDatabaseSeparator.MoveToTop
            OpenCurrentDatabaseToolStripMenuItem.MoveToTop
            OpenDatabaseBrowseSeparator.MoveToBottom()
            OpenDatabaseBrowseToolStripMenuItem.MoveToBottom()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Rebuilds the save-as drop-down on each opening: the current-database entry, a separator, one
    ''' copy of each recent database, then the browse separator and item.
    ''' </summary>
    Private Sub SaveAsToolStripDropDownButton_DropDownOpening(sender As Object, e As EventArgs) Handles SaveAsToolStripDropDownButton.DropDownOpening
        Try
            ' Handlers added to earlier recent-database copies are removed before Clear so the
            ' discarded items no longer hold the handler. The current-database item is skipped
            ' because it is wired through its Handles clause and is added back below.
            For Each item As ToolStripItem In SaveAsToolStripDropDownButton.DropDownItems
                If Not (item Is SaveAsToCurrentDatabaseToolStripMenuItem) Then
                    RemoveHandler item.Click, AddressOf SaveAsToNamedDatabaseToolStripMenuItem_Click
                End If
            Next

            SaveAsToolStripDropDownButton.DropDownItems.Clear()

            Dim menuItemsToAdd As New List(Of ToolStripItem)
            ' Save as in current database
            UpdateToolStripWithCurrentDatabase(SaveAsToCurrentDatabaseToolStripMenuItem, "In current database: ")

            menuItemsToAdd.Add(SaveAsToCurrentDatabaseToolStripMenuItem)
            menuItemsToAdd.Add(SaveAsCurrentDBSeparator)

            ' Copies are made because a ToolStripItem can belong to only one strip at a time, and
            ' adding the originals would take them out of the recent-databases menu.
            For Each mruItem In m_MRUDatabases.MenuItems
                Dim newMenuitem As New ToolStripMenuItem
                With mruItem
                    newMenuitem.Text = .Text
                    ' The Tag carries the database address that
                    ' SaveAsToNamedDatabaseToolStripMenuItem_Click passes to SaveActiveModel.
                    newMenuitem.Tag = .Tag
                    newMenuitem.ToolTipText = .ToolTipText
                    newMenuitem.Enabled = .Enabled
                End With
                AddHandler newMenuitem.Click, AddressOf SaveAsToNamedDatabaseToolStripMenuItem_Click
                menuItemsToAdd.Add(newMenuitem)
            Next
            menuItemsToAdd.Add(SaveAsBrowseSeparator)
            menuItemsToAdd.Add(SaveAsBrowseToolStripMenuItem)

            ' All items are added in one AddRange call after the list has been built in display
            ' order.
            SaveAsToolStripDropDownButton.DropDownItems.AddRange(menuItemsToAdd.ToArray)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Points a menu item at the active model's database, or disables it. It compares the database
    ''' by reference with the application's database for new runs, so an unsaved model counts as
    ''' having no database.
    ''' </summary>
    Private Sub UpdateToolStripWithCurrentDatabase(itemToUpdate As ToolStripItem, prefixText As String)
        Dim activeModel As Model = GetActiveModel(False)
        If activeModel IsNot Nothing AndAlso activeModel.Database IsNot FUTUREApplication.Instance.DBForNewRuns Then
            Dim fullDBAddress As String = activeModel.Database.Address
            With itemToUpdate
                ' For example, the address "C:\Data\Fields.ftrs" with the prefix "Current
                ' database: " gives "Current database: Fields.ftrs  (in C:\Data)".
                .Text = prefixText & Path.GetFileName(fullDBAddress) & "  (in " & Path.GetDirectoryName(fullDBAddress) & ")"
                .Tag = fullDBAddress
                .ToolTipText = fullDBAddress
                .Enabled = True
            End With
        Else
            itemToUpdate.Text = prefixText & "<empty>"
            ' A Nothing Tag makes the click handlers below ignore the item even if it were
            ' clicked.
            itemToUpdate.Tag = Nothing
            itemToUpdate.ToolTipText = "There is no active model, or the active model has not been previously saved."
            itemToUpdate.Enabled = False

        End If
    End Sub

    ''' <summary>
    ''' Receives clicks from the current-database item through Handles and from the recent-database
    ''' copies through AddHandler. In both cases the Tag holds the target database address.
    ''' </summary>
    Private Sub SaveAsToNamedDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToCurrentDatabaseToolStripMenuItem.Click
        Try
            ' TryCast returns Nothing for senders that are not menu items, and those are ignored.
            Dim selectedItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If selectedItem IsNot Nothing AndAlso selectedItem.Tag IsNot Nothing Then
                SaveActiveModel(True, True, selectedItem.Tag.ToString)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub OpenCurrentDatabaseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenCurrentDatabaseToolStripMenuItem.Click
        Try
            Dim selectedItem As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
            If selectedItem IsNot Nothing AndAlso selectedItem.Tag IsNot Nothing Then
                ' The database explorer opens at the address stored by
                ' UpdateToolStripWithCurrentDatabase.
                OpenDBExplorer(selectedItem.Tag.ToString)
            End If
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub SaveAsBrowseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsBrowseToolStripMenuItem.Click, BackstageSaveAsBrowseForDBButton.Click
        Try
            ' Save-as with browsing passes True for both flags and no address, in contrast with
            ' the named-database and current-database variants.
            SaveActiveModel(True, True, "")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub

    Private Sub SaveAsInCurrentDBButton_Click(sender As Object, e As EventArgs) Handles BackstageSaveAsInCurrentDBButton.Click
        Try
            ' Save-as into the current database passes False for the first flag and True for the
            ' second.
            SaveActiveModel(False, True, "")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub

    Private Sub CloseToolStripButton_Click(sender As Object, e As EventArgs) Handles CloseToolStripButton.Click
        Try
            CloseActiveModel()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub

    Private Sub ExitToolStripButton_Click(sender As Object, e As EventArgs) Handles ExitToolStripButton.Click, BackstageExitButton.Click
        Try
            ' Closing the form starts its normal closing sequence. The backstage is still closed
            ' in Finally if that throws.
            Me.Close()
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CloseBackStageIfOpen()
        End Try
    End Sub


    Private Sub EvvezoHomePageToolStripButton_Click(sender As Object, e As EventArgs) Handles EvvezoHomePageToolStripButton.Click
        Try
            ' The page is opened through the shared URL helper, and failures are reported like any
            ' other handler error.
            FUTURES.Core.Utilities.OpenURL("https://www.producthome.example")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub VideoTutorialsToolStripButton_Click(sender As Object, e As EventArgs) Handles VideoTutorialsToolStripButton.Click
        Try
            FUTURES.Core.Utilities.OpenURL("https://producthome.example/video")
        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
#End Region

End Class
