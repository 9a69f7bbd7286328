' A modal dialog that exports decline charts for chosen production wells as JPEG or PDF files into
' a folder the user picks. Four option buttons decide whether the list shows wells, reservoirs,
' non-base nodes or reporting groups. On OK the selected items are expanded into a set of well
' names. Every matching well segment then gets one file per ticked chart type for each scenario of
' the active model. While exporting, the code switches the model's active scenario, and it stores
' the chosen folder back into the user settings.
Partial Friend Class JPEGDeclinePlots
    Inherits FutureBaseModalForm


    ''' <summary>
    ''' While True, the four option handlers return without touching the list, so any list filling
    ''' waits until this flag is cleared.
    ''' </summary>
    Private m_Initialising As Boolean = True
    ''' <summary>
    ''' The model that was active when the form loaded. It is used to fill the list, resolve the
    ''' selected names and loop over scenarios.
    ''' </summary>
    Private m_Run As Core.Model

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click

        Try
            Me.Close()


        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        Try

            Dim fileSaveDialog As New FolderBrowserDialog With {
                .Description = "Create JPEG/PDF chart files in folder",
                .ShowNewFolderButton = True
            }

            If fileSaveDialog.ShowDialog(FUTURES.GUI.frmMainV2.Instance) = DialogResult.OK Then
                FolderNameTextBox.Text = fileSaveDialog.SelectedPath
            End If


        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        End Try
    End Sub

    Private Sub JPEGDeclinePlots_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Any failure below, such as a missing settings value or no active model, silently ends
        ' the load and leaves the list as it was.
        On Error GoTo LoadFailed

        FolderNameTextBox.Text = FUTURES.GUI.frmMainV2.Instance.MyFutureUserSettings.JpegDeclineDirectory

        m_Run = FUTURES.GUI.frmMainV2.Instance.GetActiveModel(True)

        ' Runs the wells handler by hand so the list starts with well names, assuming the wells
        ' option is the default choice.
        optionWells_CheckedChanged(optionWells, New EventArgs())
        Exit Sub

LoadFailed:

    End Sub


    ''' <summary>
    ''' Each ticked checkbox gets a fresh chart form, which is exported and then closed and disposed
    ''' before the next one. Only one chart form exists at a time, and no settings carry over from
    ''' one chart type to the next.
    ''' </summary>
    Private Sub LoadWellsFormAndPlot(ByVal ForWellSegment As Core.Well)


        Dim ChartForExport As InteractiveChartForm ' seem to have troubles passing WellForm with WithEvents as a param

        If LogRatesVsTimeCheck.CheckState = CheckState.Checked Then
            ChartForExport = New InteractiveRateTimeChartForm()
            ExportChart(ChartForExport, ForWellSegment, "LogRatesTime")
            ChartForExport.Close()
            ChartForExport.Dispose()
        End If


        If LinearRatesVsTimeCheck.CheckState = CheckState.Checked Then
            ChartForExport = New InteractiveRateTimeChartForm()
            ExportChart(ChartForExport, ForWellSegment, "LinearRatesTime", True)
            ChartForExport.Close()
            ChartForExport.Dispose()
        End If



        If OilRateVsCumCheck.CheckState = CheckState.Checked Then

            ChartForExport = New InteractiveOilRateCumChartForm()
            ExportChart(ChartForExport, ForWellSegment, "OilRate_CumOil")
            ChartForExport.Close()
            ChartForExport.Dispose()
        End If


        If BswGorCheck.CheckState = CheckState.Checked Then

            ChartForExport = New InteractiveBSWCumChartForm()
            ExportChart(ChartForExport, ForWellSegment, "BSW_CumOil")
            ChartForExport.Close()
            ChartForExport.Dispose()
        End If


        If GasRateVsCumCheck.CheckState = CheckState.Checked Then

            ChartForExport = New InteractivePZChartForm()
            ExportChart(ChartForExport, ForWellSegment, "GasRate_CumGas")
            ChartForExport.Close()
            ChartForExport.Dispose()
        End If


        If FglrCheck.CheckState = CheckState.Checked Then

            ChartForExport = New InteractiveFGLRChartForm()
            ExportChart(ChartForExport, ForWellSegment, "FGLR_CumLiq")
            ChartForExport.Close()
            ChartForExport.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Writes one file per scenario in m_Run for a single well and chart type. The title and size
    ''' are set up once, before the scenario loop.
    ''' </summary>
    Private Sub ExportChart(ByVal ChartToExport As InteractiveChartForm, ByVal ForWellSegment As Core.Well, ByVal ChartNameSuffix As String, Optional ByVal ForceLinearYaxis As Boolean = False)

        ChartToExport.SetModelEntity(ForWellSegment)
        If ForceLinearYaxis Then
            ' Only the linear rate-time export passes True, so it differs from the log rate-time
            ' export just in the left axis scale.
            ChartToExport.Chart1.Axes.Left.Logarithmic = False
        End If
        ' The original title is kept so each scenario's title can be rebuilt from it, instead of
        ' stacking prefixes on every pass.
        Dim oldChartTitleText = ChartToExport.Chart1.Text

        Const MaxJpegWidth As Integer = 1000
        ChartToExport.Width = MaxJpegWidth
        ' The height keeps a fixed aspect ratio to the width. With a width of 1000, the height is
        ' 34 + 1 * 673 = 707 pixels.
        ChartToExport.Height = 34 + (MaxJpegWidth / 1000) * 673

        ChartToExport.Chart1.SubHeader.Visible = True


        ' A throwaway low-quality render into memory makes the chart lay itself out once before
        ' the real files are saved, as the title text below says. The stream is thrown away right
        ' after.
        Dim ChartStream As New IO.MemoryStream()

        With ChartToExport.Chart1
            Call .SetSubHeaderLocation()
            .Text = "To get legend in right place - " & ForWellSegment.Name & " " & oldChartTitleText
            .Export.Image.JPEG.Width = .Width
            .Export.Image.JPEG.Height = .Height

            .Export.Image.JPEG.Quality = 5

            .Export.Image.JPEG.Save(ChartStream)
        End With
        ChartStream.Dispose()
        ChartStream = Nothing

        Dim nameOfRun As String
        For Each Scenario As Core.Scenario In m_Run.Scenarios
            ' This changes the model's active scenario, which the chart reads when it redraws.
            ' After the loop the last scenario in the collection stays active.
            m_Run.ActiveScenario = Scenario

            ' File names take the form "<scenario> <well> - <suffix>". For scenario "Base", well
            ' "W1" and suffix "LogRatesTime" this gives "<folder>\Base W1 - LogRatesTime.jpg".
            ' Scenarios or wells that share a name overwrite each other's files.
            nameOfRun = Scenario.Name_ReadOnly & " " & ForWellSegment.Name

            With ChartToExport.Chart1
                Call .SetSubHeaderLocation()
                .Text = Scenario.Name_ReadOnly & " - " & ForWellSegment.Name & " " & oldChartTitleText

                ' Each format is checked on its own, so a file is written for every format whose
                ' button is on.
                If JpegRadioButton.Checked = True Then
                    .Export.Image.JPEG.Width = .Width
                    .Export.Image.JPEG.Height = .Height
                    .Export.Image.JPEG.Quality = 95
                    .Export.Image.JPEG.Save(FolderNameTextBox.Text & "\" & nameOfRun & " - " & ChartNameSuffix & ".jpg")
                End If

                If PdfRadioButton.Checked = True Then
                    .Export.Image.PDF.Width = .Width
                    .Export.Image.PDF.Height = .Height
                    .Export.Image.PDF.Save(FolderNameTextBox.Text & "\" & nameOfRun & " - " & ChartNameSuffix & ".pdf")
                End If
            End With

        Next


    End Sub

    Private Sub okButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKbutton.Click
        Try
            Dim NominatedNode As Core.Node
            Dim NodeInNetworkToWriteToPdfOrJpeg As Core.Node
            Dim Segment As Core.Well
            Dim nameCount As Short
            Dim Reservoir As Core.Reservoir
            Dim ReportingGroup As Core.ReportingGroup
            Dim AllNominatedWellNamesCollection As New Specialized.StringCollection

            ' With nothing selected the dialog shows a message and stays open. No cursor change or
            ' export happens.
            If WellListJPEG.SelectedItems.Count = 0 Then
                EvvezoTaskDialog.EvvezoMessageBox.Show("You have not selected any wells", "No wells selected", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            Dim SaveCursor As Cursor = Cursors.WaitCursor
            Call Utilities.SetMicePointers(SaveCursor)

            ' Works through the list by index and keeps only the selected rows. Each selected name
            ' is expanded according to the option button currently checked.
            For nameCount = 0 To WellListJPEG.Items.Count - 1
                If WellListJPEG.GetSelected(nameCount) = True Then
                    If optionWells.Checked = True Then
                        AllNominatedWellNamesCollection.Add(WellListJPEG.Items(nameCount))
                    End If

                    If optionReservoirs.Checked = True Then
                        Reservoir = m_Run.ReservoirFoundFromName(WellListJPEG.Items(nameCount), False)
                        If Reservoir IsNot Nothing Then
                            For Each Segment In Reservoir.WellSegments
                                ' Only segments in production networks are kept, which matches the
                                ' well list built by optionWells.
                                If Segment.ParentNetwork.NetworkType = Core.NetworkTypeList.ftProduction Then
                                    AllNominatedWellNamesCollection.Add(Segment.Name)
                                End If
                            Next Segment

                        End If
                    End If

                    If optionNodes.Checked = True Then
                        NominatedNode = m_Run.NodeFoundFromName(WellListJPEG.Items(nameCount), False, False)
                        If NominatedNode IsNot Nothing Then
                            ' A selected node stands for every base node below it. Selected
                            ' non-base nodes are turned into well names here.
                            For Each NodeInNetworkToWriteToPdfOrJpeg In NominatedNode.AllLowerNodes
                                If NodeInNetworkToWriteToPdfOrJpeg.NodeTypeIsBase = True Then
                                    AllNominatedWellNamesCollection.Add(NodeInNetworkToWriteToPdfOrJpeg.Name)
                                End If
                            Next NodeInNetworkToWriteToPdfOrJpeg
                        End If
                    End If

                    If optionGroups.Checked = True Then
                        ReportingGroup = m_Run.ReportingGroupFoundFromName(WellListJPEG.Items(nameCount), False)
                        If ReportingGroup IsNot Nothing Then
                            ' The group is initialised before its membership is read, so that
                            ' GetFullWellMembership works from current data.
                            ReportingGroup.Initialise()
                            For Each Segment In ReportingGroup.GetFullWellMembership().Keys
                                If Segment.ParentNetwork.NetworkType = Core.NetworkTypeList.ftProduction Then
                                    AllNominatedWellNamesCollection.Add(Segment.Name)
                                End If
                            Next
                        End If
                    End If
                End If
            Next

            ' Matching is done by name against every reservoir's well segments, so duplicate names
            ' in the collection do no harm. Any segment sharing a nominated name is plotted.
            For Each Reservoir In m_Run.Reservoirs
                For Each Segment In Reservoir.WellSegments
                    If AllNominatedWellNamesCollection.Contains(Segment.Name) Then
                        LoadWellsFormAndPlot(Segment)
                    End If
                Next
            Next
            ' The folder is saved to the user settings only when all exports finish without an
            ' exception.
            frmMainV2.Instance.MyFutureUserSettings.JpegDeclineDirectory = FolderNameTextBox.Text


            SaveCursor = Cursors.Default
            Call Utilities.SetMicePointers(SaveCursor)

        Catch ex As Exception
            Utilities.ErrorsFromGUI(True, ex, "", Nothing)
        Finally
            ' The cursor is restored and the dialog closes whether or not an error occurred, so a
            ' failed export also ends the dialog.
            Call Utilities.SetMicePointers(Cursors.Default)
            Me.Close()
        End Try


    End Sub

    Private Sub optionGroups_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionGroups.CheckedChanged

        If m_Initialising = True Then Exit Sub
        On Error Resume Next
        ' Checked is read through late binding on the sender. Both the selected and the deselected
        ' button raise this event, but only the newly checked one rebuilds the list.
        If eventSender.Checked Then

            listLabel.Text = "Name of reporting group (use 'Ctrl' and mouse for multiple selection)"
            WellListJPEG.Items.Clear()


            Dim ReportingGroup As Core.ReportingGroup
            For Each ReportingGroup In m_Run.ReportingGroups
                WellListJPEG.Items.Add(ReportingGroup.Name)
            Next


        End If
    End Sub

    Private Sub optionWells_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionWells.CheckedChanged

        ' Errors here skip to the next statement, so a failing network or node leaves a partial
        ' list instead of raising an error.
        On Error Resume Next


        If m_Initialising = True Then Exit Sub

        If eventSender.Checked Then


            ' Base nodes of production networks are gathered first and then added as names. Their
            ' order follows network order, then node order.
            Dim WellNodes As New Collection
            Dim CurrentNode As Core.Node
            Dim Network As Core.Network
            listLabel.Text = "Name of well (use 'Ctrl' and mouse for multiple selection)"
            WellListJPEG.Items.Clear()


            For Each Network In m_Run.Networks
                If Network.NetworkType = Core.NetworkTypeList.ftProduction Then
                    For Each CurrentNode In Network.Nodes
                        If CurrentNode.NodeTypeIsBase = True Then
                            WellNodes.Add(CurrentNode)
                        End If
                    Next
                End If
            Next

            For Each CurrentNode In WellNodes
                WellListJPEG.Items.Add(CurrentNode.Name)
            Next

        End If

    End Sub
    Private Sub optionReservoirs_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionReservoirs.CheckedChanged

        If m_Initialising = True Then Exit Sub

        If eventSender.Checked Then
            On Error Resume Next

            listLabel.Text = "Name of reservoir (use 'Ctrl' and mouse for multiple selection)"
            WellListJPEG.Items.Clear()

            Dim Reservoir As Core.Reservoir
            For Each Reservoir In m_Run.Reservoirs
                WellListJPEG.Items.Add(Reservoir.Name)
            Next

        End If

    End Sub
    Private Sub optionNodes_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optionNodes.CheckedChanged

        If m_Initialising = True Then Exit Sub
        If eventSender.Checked Then
            On Error Resume Next
            Dim NodeInNetwork As Core.Node
            Dim Network As Core.Network

            listLabel.Text = "Name of node (use 'Ctrl' and mouse for multiple selection)"
            WellListJPEG.Items.Clear()

            For Each Network In m_Run.Networks

                If Network.NetworkType = Core.NetworkTypeList.ftProduction Then
                    For Each NodeInNetwork In Network.Nodes

                        ' Only non-base nodes are listed. Choosing one at OK expands it to the
                        ' base nodes below it.
                        If NodeInNetwork.NodeTypeIsBase = False Then
                            WellListJPEG.Items.Add(NodeInNetwork.Name)
                        End If
                    Next
                End If
            Next

        End If


    End Sub


End Class
