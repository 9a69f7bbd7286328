' Handles map sizing, the first zoom-to-fit, refresh on scenario change, lock toggles for
' highlighting and item positions, splitter sizing after the quick-view toolstrip resizes, and PNG
' export for the entity map control. Most handlers wrap their work in Try blocks and pass any
' exception to Utilities.ErrorsFromGUI. Both export menu items call ExportToImageFile, which
' renders either the whole diagram or only the visible viewport. GenerateBoundsForOlderFormats
' fits the diagram to its items with the background node hidden, then writes the resulting bounds
' back into the map model.
Option Explicit On
Option Infer Off

Imports FUTURES.Core
Imports MindFusion.Diagramming

Partial Public Class EntityMapGUI
    Inherits UserControl

    ''' <summary>
    ''' Returns the primary-entity pictograms, other than the reference node, whose bounds fall
    ''' within minDist - 1 of it. Example: a reference at 0,0 of size 10×10 with minDist 5 is
    ''' inflated by 4 to span -4 to 14, so a node starting at x=12 is reported and one at x=15 is
    ''' not.
    ''' </summary>
    Private Function FindOverlaps(referenceNode As DiagramNode, minDist As Single) As List(Of DiagramNode)
        Dim res As New List(Of DiagramNode)
        Dim refBounds As RectangleF = referenceNode.Bounds
        refBounds.Inflate(minDist - 1, minDist - 1)
        For Each node As DiagramNode In DisplayedMap.Nodes
            If node IsNot referenceNode AndAlso TypeOf node Is PrimaryEntityBasePictogram Then
                If refBounds.IntersectsWith(node.Bounds) Then
                    res.Add(node)
                End If
            End If
        Next
        Return res
    End Function

    Public Sub GenerateBoundsForOlderFormats()
        With Me.DisplayedMap
            m_BackgroundImageNode.Visible = False
            ' Growth is limited to right and down while fitting to items with a margin of 20, and
            ' the resulting bounds are stored in the model before all directions are allowed
            ' again.
            .AutoResize = AutoResize.RightAndDown
            .ResizeToFitItems(20, True)
            Me.EntityRepresented.MapModel.UpdateMapBounds(.Bounds)
            .AutoResize = AutoResize.AllDirections
            If Me.m_mapBackgroundImage IsNot Nothing Then
                ' The background is sized to its image and pinned to the new top-left corner, and
                ' its bounds and rotation are saved to the model.
                m_BackgroundImageNode.ResizeToFitImage()
                m_BackgroundImageNode.Move(.Bounds.X, .Bounds.Y)
                m_BackgroundImageNode.Visible = True
                Me.EntityRepresented.MapModel.UpdateBackgroundImageBounds(m_BackgroundImageNode.Bounds, m_BackgroundImageNode.RotationAngle)
            End If
        End With
        ' The old-format flag is cleared only after the new bounds have been written.
        Me.EntityRepresented.MapModel.IsLoadedFromOldDBFormat = False
    End Sub

    Private Sub EntityMapGUI_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged

        Try
            ' Zoom-to-fit runs only on the first show, and clearing m_IsMapUnshown keeps later
            ' visibility changes from resetting the user's zoom.
            If m_IsMapUnshown AndAlso Me.Visible Then
                ZoomToFit(False)
                m_IsMapUnshown = False
            End If
        Catch exception As Exception
            Utilities.ErrorsFromGUI(False, exception, "", Nothing)
        End Try

    End Sub

    Private Sub m_parentModel_ActiveScenarioChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_parentModel.ActiveScenarioChanged
        Try
            ' The map entities are rebuilt only while refreshes are not suspended.
            If Not Me.SuspendRefresh Then
                Me.InitializeOrRefreshMapEntities()
            End If
        Catch exception As Exception
            Utilities.ErrorsFromGUI(True, exception, "", Nothing)
        End Try
    End Sub

    Private Sub LockHighlightCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles LockHighlightCheckBox.CheckedChanged
        Try
            ' Locking the highlight disables every highlight control, and unlocking enables them
            ' again.
            Dim enableHighlight As Boolean = Not LockHighlightCheckBox.Checked
            HighlightLevelTrackBar.Enabled = enableHighlight
            NoHighlightOption.Enabled = enableHighlight
            HighlightSelectionOption.Enabled = enableHighlight
            HighlightPathOption.Enabled = enableHighlight
            FlowPathsGroupBox.Enabled = enableHighlight
            HighlightSameHCFieldOption.Enabled = enableHighlight
            HighlightCategorisationOption.Enabled = enableHighlight
        Catch exception As Exception
            Utilities.ErrorsFromGUI(True, exception, "", Nothing)
        End Try
    End Sub

    Private Sub QuickViewToolStrip_SizeChanged(sender As Object, e As EventArgs) Handles QuickViewToolStrip.SizeChanged
        Try
            ' Example: a 200-wide toolstrip gives refWidth 270. In a 1000-wide container with
            ' Panel1MinSize 100 and splitter width 4, the cap is 896, and a Panel2 narrower than
            ' 270 gives a split of 1000 - 4 - 270 = 726.
            Dim refWidth As Integer = QuickViewToolStrip.Width + 70 'to account for the collapse/expand buttons
            With SplitContainer1
                Dim maxWidth As Integer = .Width - .Panel1MinSize - .SplitterWidth
                If refWidth > maxWidth Then refWidth = maxWidth
                If .Panel2.Width < refWidth Then
                    Dim newSplit As Integer = .Width - .SplitterWidth - refWidth
                    ' A collapsed container stays collapsed, and collapse is lifted only while the
                    ' new distance is assigned.
                    If .IsCollapsed Then
                        .IsCollapsed = False
                        .SplitterDistance = newSplit
                        .IsCollapsed = True
                    Else
                        .SplitterDistance = newSplit
                    End If
                    ' Panel2MinSize then stops the panel being dragged narrower than the toolstrip
                    ' needs.
                    .Panel2MinSize = refWidth
                End If
            End With

        Catch ex As Exception
        End Try
    End Sub

    Private Sub LockPositionsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles LockPositionsCheckBox.CheckedChanged
        Try
            ' Locking switches dragging to panning and adds LockItems, and unlocking resets
            ' Behavior to None.
            If LockPositionsCheckBox.Checked Then
                Me.TabbedDiagramView1.Behavior = Behavior.PanOnDrag + _
                    Behavior.DrawCircleSpots + Behavior.DrawRectangleSpots + Behavior.LockItems
            Else
                Me.TabbedDiagramView1.Behavior = Behavior.None
            End If
        Catch exception As Exception
            Utilities.ErrorsFromGUI(True, exception, "", Nothing)
        End Try
    End Sub

    Public Sub ExportToImageFile(Optional ByVal currentViewOnly As Boolean = False)
        Try
            Using SaveFileDialog As New SaveFileDialog
                SaveFileDialog.Title = "Export Map to Image File"
                SaveFileDialog.DefaultExt = "png"
                SaveFileDialog.Filter = "PNG files|*.png"
                SaveFileDialog.AddExtension = True
                SaveFileDialog.CheckPathExists = True
                SaveFileDialog.OverwritePrompt = True

                If SaveFileDialog.ShowDialog(frmMainV2.Instance) = DialogResult.OK Then
                    Dim resImage As Image
                    ' Current-view export renders only the viewport's region, and otherwise the
                    ' whole diagram is rendered.
                    If currentViewOnly Then resImage = MainMap.CreateImage(Me.TabbedDiagramView1.Viewport, 100) Else resImage = MainMap.CreateImage
                    Try
                        resImage.Save(SaveFileDialog.FileName)
                        ' The success message appears only after Save returns, so a failed save
                        ' skips it and goes to the outer handler.
                        EvvezoTaskDialog.ShowInformationMessage(frmMainV2.Instance, String.Format("'{0}' map successfully exported to '{1}'", _
                                                                    Me.EntityRepresented.Name, SaveFileDialog.FileName), "", "", "")
                    Finally
                        ' The image is disposed whether or not the save succeeds.
                        resImage.Dispose()
                    End Try
                End If
            End Using
        Catch exception As Exception
            Utilities.ErrorsFromGUI(True, exception, "", Nothing)
        End Try

    End Sub

    Private Sub ExportMapToImageFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportMapToImageFileToolStripMenuItem.Click
        Try
            ' With no argument, the whole map is exported rather than only the current view.
            ExportToImageFile()
        Catch exception As Exception
            Utilities.ErrorsFromGUI(True, exception, "", Nothing)
        End Try
    End Sub

    Private Sub ExportCurrentViewToImageFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportCurrentViewToImageFileToolStripMenuItem.Click
        Try
            ExportToImageFile(True)
        Catch exception As Exception
            Utilities.ErrorsFromGUI(True, exception, "", Nothing)
        End Try
    End Sub

End Class
