' Lets the user pick a model or forecast run and entities for a flow-pressure chart, plus an
' optional single reference entity from a second run. Load prepares the two browse controls, the
' unit option and the THP checkbox. OK checks the selections, builds a chart form, adds curves for
' each selected entity and then for the reference, and docks the chart only if some curves were
' added. Any error is raised with Err.Raise and reported through Utilities.ErrorsFromGUI instead
' of propagating. Ticking the reference checkbox enables the reference group and may seed it from
' the main browser.
Imports SpreadsheetGear.Formatting
Imports FUTURES.Core
Imports FUTURES.Core.DatabaseInterfaces

Imports FUTURES.Core.FUTUREApplication

Imports System.Windows.Forms.Form
Imports SpreadsheetGear.CustomFunctions.Manager
Imports FUTURES.Core.FUTUREDatabase
Imports System.Collections.Specialized

Friend Class FPRSelectionForm

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    Private Sub frmProfileOnScreen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try

            ' Both browsers start with the same recent-folder, model and flow-pressure list
            ' settings; only the main one is seeded with the active run.
            FormTools.ConstrainSizeToVisibleScreenArea(Me)
            Dim CurrentRun As Run = frmMainV2.Instance.GetActiveModel(True)
            MainEvvezoBrowseDBRunEntity.Initialize(CurrentRun, True, FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.Models, EvvezoListTable.ListTypes.EntitiesWithFlowPressure)
            ReferenceEvvezoBrowseDBRunEntity.Initialize(Nothing, False, FUTUREDatabase.RecentFolderTypes.OpenRun, EvvezoBrowser.TypesToOpen.Models, EvvezoListTable.ListTypes.EntitiesWithFlowPressure)
            MainEvvezoBrowseDBRunEntity.SelectRunLabel.Text = "Select Run:"

            ' Field units are chosen when no run is active or its Units is anything other than
            ' exactly "Metric".
            If CurrentRun IsNot Nothing AndAlso CurrentRun.Units = "Metric" Then
                OptionMetricUnits.Checked = True
            Else
                OptionFieldUnits.Checked = True
            End If

            ' Restores the THP choice that the OK handler stores in the core settings.
            ShowThpCheckBox.Checked = FUTUREApplication.Instance.CoreSettings.FprChart_ShowThp
        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKbutton.Click
        Dim CurrentPointer As Cursor
        Dim frmFPRChart As frmFutureFPRChart = Nothing
        Try

            ' The Finally block resets the default pointer on every path, including validation
            ' errors.
            CurrentPointer = Cursors.WaitCursor
            Utilities.SetMicePointers(CurrentPointer)

            Dim ChartCreated As Boolean = False
            ' The setting is stored before validation, so it persists even when the selection is
            ' then rejected.
            FUTUREApplication.Instance.CoreSettings.FprChart_ShowThp = ShowThpCheckBox.Checked
            Dim DbRun As DatabaseRun = MainEvvezoBrowseDBRunEntity.GetDBRun
            If DbRun Is Nothing OrElse Not (DbRun.RunType = DatabaseRun.RunTypes.Model Or DbRun.RunType = DatabaseRun.RunTypes.Forecast) Then
                ' Err.Raise throws at once, so control skips to the Catch block before any chart
                ' form exists.
                Err.Raise(7000, OKbutton.Name, "Selection for displaying flow-pressure data is not a valid Model or Forecast.")
            End If
            ' RefDbRun is assigned and read only under the same checkbox condition.
            Dim RefDbRun As DatabaseRun
            If UseReferenceCheckBox.Checked Then
                RefDbRun = ReferenceEvvezoBrowseDBRunEntity.GetDBRun
                If RefDbRun Is Nothing OrElse Not (RefDbRun.RunType = DatabaseRun.RunTypes.Model Or RefDbRun.RunType = DatabaseRun.RunTypes.Forecast) Then
                    Err.Raise(7000, OKbutton.Name, "Selected reference for displaying flow-pressure data is not a valid Model or Forecast.")
                End If
                ' Only the first selected reference entity is charted below, so at least one is
                ' required.
                If ReferenceEvvezoBrowseDBRunEntity.SelectedEntityNames.Count = 0 Then
                    Err.Raise(7000, OKbutton.Name, "No reference entity is selected for displaying flow-pressure data.")
                End If
            End If

            frmFPRChart = New frmFutureFPRChart

            If OptionFieldUnits.Checked Then
                frmFPRChart.IsMetricUnits = False
            Else
                frmFPRChart.IsMetricUnits = True
            End If


            ' ChartCreated becomes True if any entity adds curves; with three entities where only
            ' the second returns True, the chart is still shown.
            Dim WellEntities As StringCollection = MainEvvezoBrowseDBRunEntity.SelectedEntityNames
            Dim EndCount As Integer = WellEntities.Count - 1
            For Index = 0 To EndCount
                If frmFPRChart.AddFlowPressureCurvesForOneEntityAtFirstDate(DbRun, WellEntities.Item(Index), False) Then
                    ChartCreated = True
                End If
            Next Index
            frmFPRChart.ReferenceDateCheckBox.Enabled = False
            If UseReferenceCheckBox.Checked Then
                ' The final True marks these curves as the reference set, unlike the False used
                ' for the main entities.
                If frmFPRChart.AddFlowPressureCurvesForOneEntityAtFirstDate(RefDbRun, ReferenceEvvezoBrowseDBRunEntity.SelectedEntityNames.Item(0), True) Then
                    ChartCreated = True
                End If
            End If

            ' When no curves were added, the empty chart is closed, yet the dialog still returns
            ' OK and closes.
            If ChartCreated Then
                frmFPRChart.ShowOnMainForm(frmMainV2.Instance.ChartsDockPage)
                frmFPRChart.BringToFront()
            Else
                frmFPRChart.Close()
            End If

            DialogResult = DialogResult.OK
            Me.Close()
            Return
        Catch ex As System.Exception
            ' Only a chart that never became visible is disposed; a docked chart is left open.
            If frmFPRChart IsNot Nothing AndAlso Not frmFPRChart.Visible Then
                frmFPRChart.Dispose()
            End If
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            CurrentPointer = Cursors.Default
            Utilities.SetMicePointers(CurrentPointer)
        End Try
    End Sub

    Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Try
            Me.Close()
        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The main browser's database address and model name are copied only when the reference
    ''' address is blank, so an earlier reference choice survives toggling the checkbox.
    ''' </summary>
    Private Sub UseReferenceCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles UseReferenceCheckBox.CheckedChanged
        Try
            If UseReferenceCheckBox.Checked Then
                ReferenceGroupBox.Enabled = True
                If String.IsNullOrWhiteSpace(ReferenceEvvezoBrowseDBRunEntity.DBAddress) Then
                    ReferenceEvvezoBrowseDBRunEntity.DBAddress = MainEvvezoBrowseDBRunEntity.DBAddress
                    ReferenceEvvezoBrowseDBRunEntity.ModelLongName = MainEvvezoBrowseDBRunEntity.ModelLongName
                End If
            Else
                ReferenceGroupBox.Enabled = False
            End If
        Catch ex As System.Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

End Class
