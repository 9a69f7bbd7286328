' The Map tab and the map views (jobs 38-47): a new model's network map (and its reservoirs map), as frmMainV2.AddModelGUI
' shows them on the Models tab, driven through the ribbon's Map-tab items, the map's own context items and controls, and the
' mouse on its diagram view (the view then raises the diagram's events); each dialog the program opens is answered as a user
' would. Job 45 (Display Branch Separately) is switched off by the program itself: the test checks that it stays off.
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports FUTURES.GUI
Imports MindFusion.Diagramming
Imports MindFusion.Diagramming.WinForms

''' <summary>
''' Each test builds its own model in a fresh database through WithNetworkMap and runs its body on
''' the shared main window's thread, so no map state carries from one test to the next except the
''' window itself.
''' </summary>
Public Class MapTests

    ''' <summary>A new model in a new .ftrs database, with nodes N1 and N2 under the head node (as GUIAddNewEntity adds them; N2
    ''' then placed apart), shown by AddModelGUI in the tests' main window with its network map active; handed to Test on the window's
    ''' thread and closed without saving afterwards.</summary>
    Private Shared Sub WithNetworkMap(Test As Action(Of Model, EntityMapGUI, Node, Node), Optional Prepare As Action(Of Model) = Nothing)
        ' This has to happen before UI is entered: ChooseCommunityLicence calls Opens and UI,
        ' which queue work to the window's thread and then wait for it. Calling it from inside the
        ' UI delegate would leave the window's thread waiting on itself until the 60-second
        ' timeout.
        ChooseCommunityLicence() ' saving needs a licence: the free one, as a user takes it
        ' The whole test body runs on the window's thread, so the map's controls, the Answering
        ' timer and any modal dialogs are touched only from the thread that owns them.
        UI(Sub() InMainWindow(Test, Prepare))
    End Sub

    Private Shared Sub InMainWindow(Test As Action(Of Model, EntityMapGUI, Node, Node), Prepare As Action(Of Model))
        Dim App = API.GetFUTURESApp("")
        ' A GUID in the file name gives every run its own database file in the temp folder, so
        ' repeated runs never meet an earlier file.
        Dim FileName = Path.Combine(Path.GetTempPath, "FUTURES_Map_" & Guid.NewGuid.ToString("N") & ".ftrs")
        Dim M = API.CreateNewModel("Map", CreateFtrsDatabase(App, FileName))
        Try
            Dim N = {M.AddNewEntity(GetType(Node)).AsNode, M.AddNewEntity(GetType(Node)).AsNode}
            For Each X In N : X.ParentNode = M.ActiveNetwork.HeadNode : Next
            ' N2 is put 300 to the right of and 200 below N1, so the two pictograms start apart;
            ' the overlap and re-linking tests need this gap.
            N(1).PictogramProps.UpdateCoordinates(N(0).PictogramProps.PictureBoxLeft + 300, N(0).PictogramProps.PictureBoxTop + 200, False)
            ' Prepare runs before AddModelGUI, so whatever it adds (the reservoirs and the flow in
            ' the inter-tank test) already exists when the maps are first built.
            Prepare?.Invoke(M)
            Main.AddModelGUI(M)
            Dim G = Main.GetModelGUI(M)
            G.DisplayMapView(M.Networks.First)
            ' Lets the view handle pending messages before the test reads pictogram bounds from
            ' the displayed map.
            Application.DoEvents()
            Test(M, Main.GetActiveMap.mapGUI, N(0), N(1))
        Finally
            ' If the model has unsaved changes, the close asks about them and the question is
            ' answered "Don't Save". Otherwise no answer is expected, and Answering fails the test
            ' if any dialog shows.
            Answering(Sub() Main.CloseModel(M, False), If(M.ChangesMadeButNotSaved, {ClickOn("Don't Save")}, {}))
            DisposeOfDatabasesOnceWritten(App)
        End Try
    End Sub

    ''' <summary>Runs Act while a timer answers, in turn, each modal form the program opens; one more is closed and makes the test fail.</summary>
    Private Shared Sub Answering(Act As Action, ParamArray Answers() As Action(Of Form))
        Dim Seen As New HashSet(Of Form), Extra As New List(Of String), I = 0, Start = Now
        ' A Windows Forms timer ticks on this thread's message loop. While Act is blocked in a
        ' modal dialog, that dialog's own loop dispatches the ticks, and this is how a dialog gets
        ' answered before Act returns.
        Using T As New Timer With {.Interval = 200}
            AddHandler T.Tick, Sub()
                                   ' LastOrDefault takes the most recently opened modal form not
                                   ' yet seen, which is the top one when dialogs stack, for
                                   ' example a message box over a save dialog.
                                   Dim F = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso Not Seen.Contains(x))
                                   If F Is Nothing Then Return
                                   Seen.Add(F)
                                   ' Answers are used in order: the first new modal form gets
                                   ' Answers(0), the next gets Answers(1), and so on.
                                   If I < Answers.Length Then
                                       I += 1
                                       Try
                                           Answers(I - 1)(F)
                                       Catch ex As Exception ' a form still filling itself is answered again at a later tick
                                           If (Now - Start).TotalSeconds < 30 Then I -= 1 : Seen.Remove(F) Else Extra.Add(ex.Message) : F.Close()
                                       End Try
                                       ' Only one form is handled per tick; a dialog that this
                                       ' answer opens is picked up at a later tick.
                                       Return
                                   End If
                                   ' A form beyond the answers is recorded with its title, its
                                   ' labels and, if it has one, its private msgbox_text field, so
                                   ' the failure output shows what opened. The null-conditional
                                   ' calls make that field optional.
                                   Extra.Add(F.Text & ": " & String.Join(" ", Find(Of Label)(F).Select(Function(l) l.Text)) & F.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(F)?.ToString)
                                   F.Close()
                               End Sub
            ' The timer must start before Act, because Act may block in a dialog that only the
            ' timer can answer. DoEvents then lets the last pending messages run before the timer
            ' stops.
            T.Start() : Act() : Application.DoEvents() : T.Stop()
        End Using
        ' Extra is written out before the assertion so the unexpected dialogs appear in the test
        ' output.
        Extra.ForEach(AddressOf Console.WriteLine)
        Assert.Empty(Extra)
        ' Requiring every answer to be used also fails a test whose expected dialog never showed.
        Assert.Equal(Answers.Length, I)
    End Sub

    Private Shared Function Find(Of T As Control)(C As Control) As IEnumerable(Of T)
        ' Searches depth first through nested panels: the control's direct children of type T come
        ' first, then every child's descendants.
        Return C.Controls.OfType(Of T).Concat(C.Controls.Cast(Of Control).SelectMany(Function(x) Find(Of T)(x)))
    End Function

    ''' <summary>An answer that clicks the dialog's button of that text.</summary>
    Private Shared Function ClickOn(Text As String) As Action(Of Form)
        ' Removing "&" lets "Save" match a button whose text is "&Save". If no button matches,
        ' First throws, and Answering retries that at a later tick.
        Return Sub(F) Find(Of Button)(F).First(Function(b) b.Text.Replace("&", "") = Text).PerformClick()
    End Function

    ''' <summary>An answer to the file dialog: the file name typed in, then Save.</summary>
    Private Shared Function SaveAs(FileName As String) As Action(Of Form)
        Return Sub(F)
                   ' The file dialog's name box is found as its editable ComboBox, the one with
                   ' the DropDown style.
                   Find(Of ComboBox)(F).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = FileName
                   ClickOn("Save")(F)
               End Sub
    End Function

    ''' <summary>The left mouse button pressed at From, moved and released at [To] (document points), as the view receives it.</summary>
    Private Shared Sub Drag(V As DiagramView, From As PointF, [To] As PointF)
        ' Press at From, one move straight to To, then release at To. A click is the case where
        ' both points are equal.
        For Each E In {("OnMouseDown", From), ("OnMouseMove", [To]), ("OnMouseUp", [To])}
            ' OnMouseDown and its siblings are protected members of Control, so they are called by
            ' reflection to feed the view input without moving the cursor. Document points become
            ' client pixels: X 400 with ScrollX 100 at zoom 125 gives (400 - 100) * 125 / 100 =
            ' 375.
            GetType(Control).GetMethod(E.Item1, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(V, {New MouseEventArgs(MouseButtons.Left, 1,
                CInt((E.Item2.X - V.ScrollX) * V.ZoomFactor / 100), CInt((E.Item2.Y - V.ScrollY) * V.ZoomFactor / 100), 0)})
        Next
        ' Lets messages posted during the drag be handled before the caller reads the result.
        Application.DoEvents()
    End Sub

    Private Shared Function Center(R As RectangleF) As PointF
        Return New PointF(R.X + R.Width / 2, R.Y + R.Height / 2)
    End Function

    <Fact>
    Public Sub DraggingANodeStoresItsLocationAndDraggingItsLineReLinksIt()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim P1 = Map.DisplayedMap.FindNode(N1)
                Dim Was = P1.Bounds
                ' Drags N1's pictogram by 200 across and 150 down from its centre.
                Drag(Map.TabbedDiagramView1, Center(P1.Bounds), Center(P1.Bounds) + New SizeF(200, 150))
                ' The test checks that the pictogram moved more than 150 rather than exactly 200,
                ' and then that the entity stores the pictogram's new corner.
                Assert.True(P1.Bounds.Left > Was.Left + 150)
                Assert.Equal(P1.Bounds.Left, N1.PictogramProps.PictureBoxLeft)
                Assert.Equal(P1.Bounds.Top, N1.PictogramProps.PictureBoxTop)

                Dim Line = DirectCast(Map.DisplayedMap.FindNode(N2), NodePictogram).LineToParent
                ' The line is selected first, so that pressing on its end point takes the link's
                ' end rather than starting a fresh selection.
                Map.DisplayedMap.Selection.AddItem(Line)
                Drag(Map.TabbedDiagramView1, Line.EndPoint, Center(P1.Bounds))
                ' Dropping the line's end on N1 re-parents N2, both in the model and in the
                ' diagram's link.
                Assert.Same(N1, N2.ParentNode)
                Assert.Same(P1, Line.Destination)
            End Sub)
    End Sub

    ''' <summary>A click (press and release without moving) at a document point.</summary>
    Private Shared Sub Click(V As DiagramView, P As PointF)
        Drag(V, P, P)
    End Sub

    <Fact>
    Public Sub ShapeFillColourAndRotationOfTheSelectedItemGoToItsEntity()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim P1 = DirectCast(Map.DisplayedMap.FindNode(N1), NodePictogram)
                ' Clicking the centre selects N1's pictogram, so the shape, colour and rotation
                ' items below act on N1.
                Click(Map.TabbedDiagramView1, Center(P1.Bounds))
                Dim ShapeID = ""
                Answering(Sub() Map.ItemShapeToolStripMenuItem.PerformClick(),
                          Sub(F)
                              Dim D = DirectCast(F, ShapeDialog)
                              ' The second toolbar item is chosen, and its ID is read inside the
                              ' answer, before OK closes the dialog.
                              D.FUTUREShapesToolBar.Items(1).PerformClick() : ShapeID = D.SelectedShapeID : D.OK_Button.PerformClick()
                          End Sub)
                ' A non-empty ID shows that the toolbar click really chose a shape.
                Assert.NotEmpty(ShapeID)
                Assert.Equal(ShapeID, N1.PictogramProps.ShapeID)
                Assert.Equal(ShapeID, P1.Shape.Id)
                Answering(Sub() Map.FillColorToolStripMenuItem.PerformClick(), PickColour(Color.Orange))
                Assert.Equal(Color.Orange.ToArgb, N1.PictogramProps.FillColor.Value.ToArgb)
                Assert.Equal(Color.Orange.ToArgb, DirectCast(P1.Brush, MindFusion.Drawing.SolidBrush).Color.ToArgb)
                ' The map's rotate-right item and the ribbon's rotate-left button act on the same
                ' selection: 0 + 90 - 90 gives back 0.
                Map.RotateRightToolStripMenuItem.PerformClick()
                Assert.Equal(90.0F, N1.RotationAngle)
                Assert.Equal(90.0F, P1.RotationAngle)
                Main.RotateLeftToolStripButton.PerformClick()
                Assert.Equal(0.0F, N1.RotationAngle)
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportsTheMapAndTheCurrentViewToPngFiles()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim FileName = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".png")
                Try
                    ' Export opens a save dialog, answered with the file name, and then a message
                    ' answered OK.
                    Answering(Sub() Map.ExportMapToImageFileToolStripMenuItem.PerformClick(), SaveAs(FileName), ClickOn("OK"))
                    Using Img As New Bitmap(FileName)
                        ' The map export has the size of the whole diagram, not just the visible
                        ' part. The view export below has the viewport's size.
                        Assert.Equal(Size.Round(Map.MainMap.Bounds.Size), Img.Size)
                        ' Samples every fourth pixel in both directions; for an 800 by 600 picture
                        ' that is 200 * 150 = 30000 samples. More than two distinct colours shows
                        ' that something was drawn.
                        Dim Colours = (From X In Enumerable.Range(0, Img.Width \ 4) From Y In Enumerable.Range(0, Img.Height \ 4) Select Img.GetPixel(X * 4, Y * 4).ToArgb).Distinct.Count
                        Assert.True(Colours > 2, "blank picture")
                    End Using
                    ' The file is deleted so the second export writes a new file, and no overwrite
                    ' question adds a dialog that Answering would count as extra.
                    File.Delete(FileName)
                    Answering(Sub() Main.ExportViewToolStripButton.PerformClick(), SaveAs(FileName), ClickOn("OK"))
                    Using Img As New Bitmap(FileName)
                        Assert.Equal(Size.Round(Map.TabbedDiagramView1.Viewport.Size), Img.Size)
                    End Using
                Finally
                    File.Delete(FileName)
                End Try
            End Sub)
    End Sub

    <Fact>
    Public Sub ZoomsStoresAQuickViewAndFindsAnItemFromTheSearchBox()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim V = Map.TabbedDiagramView1
                ' From 100, one zoom in gives 125 and one zoom out goes back to 100.
                Map.ZoomTo100ToolStripMenuItem.PerformClick()
                Map.ZoomInToolStripMenuItem.PerformClick()
                Assert.Equal(125.0F, V.ZoomFactor)
                Map.ZoomOutToolStripMenuItem.PerformClick()
                Assert.Equal(100.0F, V.ZoomFactor)
                Answering(Sub() Map.AddViewToolStripButton.PerformClick(),
                          Sub(F)
                              ' The view's name goes into the dialog's first text box.
                              Find(Of TextBox)(F).First.Text = "West"
                              ClickOn("OK")(F)
                          End Sub)
                Dim QV = Assert.Single(M.ActiveNetwork.MapModel.QuickViews)
                Assert.Equal("West", QV.Name)
                Assert.Equal(V.Viewport, QV.ViewPort)
                ' Zoom to fit and zoom in move away from 100, so the later check proves that the
                ' quick view restored its stored zoom.
                Map.ZoomToFitWindowToolStripMenuItem.PerformClick()
                Assert.True(V.ZoomFactor <= 100)
                Map.ZoomInToolStripMenuItem.PerformClick()
                Dim QVButton = Map.QuickViewToolStrip.Items.OfType(Of ToolStripSplitButton).Single
                QVButton.PerformButtonClick()
                Assert.Equal(100.0F, V.ZoomFactor, 1)
                ' Deleting the quick view removes it from the model and also its button from the
                ' strip.
                QVButton.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = "Delete").PerformClick()
                Assert.Empty(M.ActiveNetwork.MapModel.QuickViews)
                Assert.Empty(Map.QuickViewToolStrip.Items.OfType(Of ToolStripSplitButton))

                ' Choosing N1 in the search box both makes it the active entity and selects its
                ' pictogram.
                Map.SearchEntityComboBox.SelectedItem = N1
                Assert.Same(N1, Map.ActivePrimaryEntityOnMap)
                Assert.True(Map.DisplayedMap.FindNode(N1).Selected)
            End Sub)
    End Sub

    <Fact>
    Public Sub HighlightsTheSelectionOrTheFlowPathAndTracesAncestors()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                ' Alpha reads a pictogram's transparency: 255 is fully opaque, and a lower value
                ' means faded.
                Dim Alpha = Function(N As Node) DirectCast(Map.DisplayedMap.FindNode(N), PrimaryEntityBasePictogram).TransparencyAlphaValue
                Click(Map.TabbedDiagramView1, Center(Map.DisplayedMap.FindNode(N1).Bounds))
                Map.HighlightSelectionOption.Checked = True
                Assert.Equal(255, Alpha(N1))
                ' With selection highlighting on, only the clicked N1 stays opaque; N2 and the
                ' head node fade.
                Assert.True(Alpha(N2) < 255 AndAlso Alpha(M.ActiveNetwork.HeadNode) < 255)
                Map.HighlightPathOption.Checked = True
                Map.UpperNodesCheckBox.Checked = True
                ' With path highlighting and upper nodes checked, N1's ancestor, the head node, is
                ' opaque, while N2, which is off that path, stays faded.
                Assert.Equal(255, Alpha(M.ActiveNetwork.HeadNode))
                Assert.True(Alpha(N2) < 255)

                Map.TraceNodePathToolStripMenuItem.ShowDropDown()
                ' The drop-down is opened first and its ancestors are read while it is open.
                ' Single holds because N1's only ancestor is the head node.
                Dim HeadItem = Map.AncestorsToolStripMenuItem.DropDownItems.OfType(Of ToolStripMenuItem).Single
                Assert.Equal(M.ActiveNetwork.HeadNode.Name, HeadItem.Text)
                HeadItem.PerformClick()
                Assert.Same(M.ActiveNetwork.HeadNode, Map.ActivePrimaryEntityOnMap)
                ' Closes the drop-down so it does not stay open over the later steps.
                Map.TraceNodePathToolStripMenuItem.HideDropDown()
            End Sub)
    End Sub

    <Fact>
    Public Sub DrawingATextOrAGroupAddsAMapLabelOrContainer()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim OK As Action(Of Form) = Sub(F) DirectCast(F, EditRunEntityForm).OK_Button.PerformClick()
                ' A point 100 to the right of and below every pictogram, so a drag starting there
                ' draws on empty canvas instead of grabbing an item.
                Dim X = Map.DisplayedMap.Nodes.Max(Function(n) n.Bounds.Right) + 100, Y = Map.DisplayedMap.Nodes.Max(Function(n) n.Bounds.Bottom) + 100 ' an empty place
                Map.DrawLabelOption.Checked = True
                Answering(Sub() Drag(Map.TabbedDiagramView1, New PointF(X, Y), New PointF(X + 100, Y + 50)), OK)
                Dim Label = Assert.Single(M.ActiveNetwork.MapModel.MapLabels)
                ' The label must lie within the dragged 100 by 50 rectangle grown by 2 on each
                ' side. With X 500 and Y 400, that is 498 to 602 across and 398 to 452 down.
                Assert.True(Rectangle.Inflate(New Rectangle(CInt(X), CInt(Y), 100, 50), 2, 2).Contains(Rectangle.Round(Label.Bounds)))
                Assert.IsType(Of MapLabelPictogram)(Map.DisplayedMap.FindNode(Label))
                Map.DrawGroupOption.Checked = True
                ' The group's rectangle starts 50 before the label and ends past it, so it
                ' encloses the label drawn above.
                Answering(Sub() Drag(Map.TabbedDiagramView1, New PointF(X - 50, Y - 50), New PointF(X + 200, Y + 100)), OK)
                Dim Group = Assert.Single(M.ActiveNetwork.MapModel.MapContainerLabels)
                Assert.IsType(Of MapContainerPictogram)(Map.DisplayedMap.FindNode(Group))
            End Sub)
    End Sub

    ''' <summary>Job 47: a group drawn on the map and then dragged to another place, which is stored in its entity.</summary>
    <Fact>
    Public Sub DraggingAGroupStoresItsNewPlace()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim X = Map.DisplayedMap.Nodes.Max(Function(n) n.Bounds.Right) + 100, Y = Map.DisplayedMap.Nodes.Max(Function(n) n.Bounds.Bottom) + 100 ' an empty place
                Map.DrawGroupOption.Checked = True
                Answering(Sub() Drag(Map.TabbedDiagramView1, New PointF(X, Y), New PointF(X + 200, Y + 100)), Sub(F) DirectCast(F, EditRunEntityForm).OK_Button.PerformClick())
                Dim Group = Assert.Single(M.ActiveNetwork.MapModel.MapContainerLabels)
                Dim P = Map.DisplayedMap.FindNode(Group), Was = P.Bounds
                ' Switching back to select mode makes the next drag move the group instead of
                ' drawing another one.
                Map.SelectOption.Checked = True
                ' No answers are given, so any dialog opening during the move fails the test.
                Answering(Sub() Drag(Map.TabbedDiagramView1, Center(P.Bounds), Center(P.Bounds) + New SizeF(120, 80)))
                Assert.True(P.Bounds.Left > Was.Left + 100)
                ' The group entity's bounds must equal the moved pictogram's bounds.
                Assert.Equal(P.Bounds, Group.Bounds)
            End Sub)
    End Sub

    ''' <summary>An answer to the colour dialog: the colour chosen, then OK.</summary>
    Private Shared Function PickColour(C As Color) As Action(Of Form)
        Return Sub(F)
                   DirectCast(F, EvvezoExtendedColorDialog).SelectedColor = C
                   DirectCast(F, EvvezoExtendedColorDialog).OkButton.PerformClick()
               End Sub
    End Function

    ''' <summary>An answer to the database explorer: the item of that name selected, then OK.</summary>
    Private Shared Function PickItem(Name As String) As Action(Of Form)
        Return Sub(F)
                   Dim E = DirectCast(F, OpenRunExplorer)
                   E.OpenRunEvvezoBrowser.ListView.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = Name).Selected = True
                   E.OK_Button.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub BackgroundColourAndAnImageFromAFileAreShownLockedAndRemoved()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim MapModel = M.ActiveNetwork.MapModel
                Answering(Sub() Main.BackgroundColorToolStripButton.PerformClick(), PickColour(Color.LightYellow))
                Assert.Equal(Color.LightYellow.ToArgb, MapModel.MapBackColor.ToArgb)
                Assert.Equal(Color.LightYellow.ToArgb, DirectCast(Map.DisplayedMap.BackBrush, MindFusion.Drawing.SolidBrush).Color.ToArgb)

                M.SaveRunToFile()
                Dim Png = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N") & ".png")
                ' An 80 by 60 red picture is written to the temp folder to act as the background
                ' file.
                Using B As New Bitmap(80, 60), G = Graphics.FromImage(B)
                    G.Clear(Color.Red) : B.Save(Png, Imaging.ImageFormat.Png)
                End Using
                Try
                    Answering(Sub() Main.SelectImageFromFileToolStripMenuItem.PerformClick(),
                              Sub(F)
                                  Dim D = DirectCast(F, ImportItemToDatabaseForm)
                                  D.FileBrowseControl.Text = Png : D.DBItemBrowseControl.Text = "Background.png"
                                  ' The OK click is posted with BeginInvoke, so the timer's tick
                                  ' handler returns first; the message the click brings up is then
                                  ' answered by the next answer at a later tick.
                                  D.BeginInvoke(New Action(AddressOf D.OKButton.PerformClick))
                              End Sub, ClickOn("OK"))
                Finally
                    File.Delete(Png)
                End Try
                Assert.Equal(New Size(80, 60), MapModel.MapBackGroundImage.Size)
                Assert.True(Map.BackgroundImageNode.Visible)
                Assert.Same(MapModel.MapBackGroundImage, Map.BackgroundImageNode.Image)

                Main.BackgroundImageToolStripDropDownButton.ShowDropDown()
                ' After import, the background image starts locked.
                Assert.True(Main.LockBackgroundImageToolStripMenuItem.Checked)
                Main.LockBackgroundImageToolStripMenuItem.PerformClick()
                Main.BackgroundImageToolStripDropDownButton.HideDropDown()
                ' The click unlocks it both in the map's flag and on the diagram node.
                Assert.False(Map.IsBackgroundImageLocked OrElse Map.BackgroundImageNode.Locked)
                ' Removing the background clears the model's image and hides the node, while the
                ' imported item stays in the database.
                Main.RemoveBackgroundToolStripMenuItem.PerformClick()
                Assert.Null(MapModel.MapBackGroundImage)
                Assert.False(Map.BackgroundImageNode.Visible)
                ' The image is chosen again from the database by the name it was imported under,
                ' and comes back at 80 by 60.
                Answering(Sub() Main.SelectImageFromDatabaseToolStripMenuItem.PerformClick(), PickItem("Background.png"))
                Assert.Equal(New Size(80, 60), MapModel.MapBackGroundImage.Size)
                Assert.True(Map.BackgroundImageNode.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub AlignmentDialogRibbonChecksRemoveOverlapAndLockPositions()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                Dim V = Map.TabbedDiagramView1, D = Map.DisplayedMap
                Dim P1 = D.FindNode(N1), P2 = D.FindNode(N2)
                ' The last button of the alignment strip opens the map controls dialog.
                Answering(Sub() Main.AlignmentToolStripEx.Items.OfType(Of ToolStripButton).Last.PerformClick(),
                          Sub(F)
                              Dim Dlg = DirectCast(F, MapDiagramControlsDialog)
                              ' Snap to grid on, overlap prevention off and grid shown, so that
                              ' the drag below may make the two pictograms overlap.
                              Dlg.SnapToGridCheckBox.Checked = True : Dlg.PreventOverlapCheckBox.Checked = False : Dlg.DisplayGridCheckBox.Checked = True
                              Dlg.OK_Button.PerformClick()
                          End Sub)
                Assert.True(D.AlignToGrid AndAlso D.ShowGrid AndAlso Not Map.IsNodeOverlapRestricted)
                ' The ribbon's check boxes follow what the dialog set.
                Assert.True(Main.SnapToGridToolStripCheckBox.Checked AndAlso Not Main.PreventOverlapToolStripCheckBox.Checked)
                ' The (7, 3) offset puts the drop off the grid; the check that follows expects the
                ' location snapped to multiples of 25, with the two pictograms still overlapping.
                Drag(V, Center(P2.Bounds), Center(P1.Bounds) + New SizeF(7, 3))
                Assert.Equal({0.0F, 0.0F}, {P2.Bounds.Left Mod 25, P2.Bounds.Top Mod 25})
                Assert.True(P1.Bounds.IntersectsWith(P2.Bounds))
                ' Removing the overlap separates the pictograms and stores both new corners in
                ' their entities.
                Main.RemoveOverlapToolStripButton.PerformClick()
                Assert.False(P1.Bounds.IntersectsWith(P2.Bounds))
                Assert.Equal({P1.Bounds.Location, P2.Bounds.Location}, {New PointF(N1.PictogramProps.PictureBoxLeft, N1.PictogramProps.PictureBoxTop), New PointF(N2.PictogramProps.PictureBoxLeft, N2.PictogramProps.PictureBoxTop)})

                ' Each ribbon click flips its setting: snapping off, grid off, and overlap
                ' prevention on.
                Main.SnapToGridToolStripCheckBox.PerformClick() : Main.ShowGridlinesToolStripCheckBox.PerformClick() : Main.PreventOverlapToolStripCheckBox.PerformClick()
                Assert.False(D.AlignToGrid OrElse D.ShowGrid)
                Assert.True(Map.IsNodeOverlapRestricted)
                ' A centre-on-centre drag now ends without overlap.
                Drag(V, Center(P2.Bounds), Center(P1.Bounds))
                Assert.False(P1.Bounds.IntersectsWith(P2.Bounds))

                ' With positions locked, a drag of 100 by 100 leaves N2's pictogram where it was.
                Map.LockPositionsCheckBox.Checked = True
                Dim Was = P2.Bounds
                Drag(V, Center(Was), Center(Was) + New SizeF(100, 100))
                Assert.Equal(Was, P2.Bounds)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReadsTheNetworkLayoutOfAnotherSavedModel()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                ' A second model in the same database, with a node given N1's name, so that
                ' reading its layout can be checked to land on N1.
                Dim Source = API.CreateNewModel("Source", M.Database), SN = Source.AddNewEntity(GetType(Node)).AsNode
                SN.Name = N1.Name : SN.ParentNode = Source.ActiveNetwork.HeadNode
                SN.PictogramProps.UpdateCoordinates(450, 350, False)
                ' Saving it makes "Source" an item that the database explorer can list.
                Source.SaveRunToFile()
                Answering(Sub() Main.ReadNetworkLayoutToolStripButton.PerformClick(), PickItem("Source"))
                Assert.Equal({450.0F, 350.0F}, {N1.PictogramProps.PictureBoxLeft, N1.PictogramProps.PictureBoxTop})
                Assert.Equal(New PointF(450, 350), Map.DisplayedMap.FindNode(N1).Bounds.Location)
            End Sub)
    End Sub

    <Fact>
    Public Sub DisplayBranchSeparatelyIsOffOnANetworkMap()
        WithNetworkMap(
            Sub(M, Map, N1, N2)
                ' The program has sub-maps switched off: the network map disables the item as its menu opens (Node.IsSubHead refuses too).
                Dim Menu = Main.GetModelGUI(M).BaseModelContextMenuStrip
                ' The context menu is shown so that its opening handler runs, which is where the
                ' item gets disabled.
                Menu.Show(Map, New Point(50, 50))
                Assert.False(Map.DisplayBranchSeparatelyToolStripMenuItem.Enabled)
                Menu.Close()
                Assert.False(N1.IsSubHead)
            End Sub)
    End Sub

    <Fact>
    Public Sub DraggingAnInterTankFlowEndOntoAReservoirMakesItTheEndReservoir()
        WithNetworkMap(
            Sub(M, NetMap, N1, N2)
                ' Switches to the reservoirs map. Prepare has added two reservoirs there and a
                ' flow from the first to the second.
                Main.GetModelGUI(M).DisplayMapView(M.MyReservoirsContainer)
                Dim Map = Main.GetActiveMap.mapGUI, Flow = M.InterTankFlows.Single
                ' R3 is the third reservoir, which is not yet the end of the flow.
                Dim Link = Map.DisplayedMap.FindLink(Flow), R3 = DirectCast(M.Reservoirs.Last, Reservoir)
                ' The link is selected first, so that pressing on its end point takes that end.
                Map.DisplayedMap.Selection.AddItem(Link)
                Drag(Map.TabbedDiagramView1, Link.EndPoint, Center(Map.DisplayedMap.FindNode(R3).Bounds))
                Assert.Same(R3, Flow.EndReservoir)
                Assert.Same(Map.DisplayedMap.FindNode(R3), Link.Destination)
                ' Clicking the new destination selects R3's pictogram, so the ribbon's fill colour
                ' applies to R3.
                Click(Map.TabbedDiagramView1, Center(Link.Destination.Bounds))
                Answering(Sub() Main.DiagramItemFillColorToolStripButton.PerformClick(), PickColour(Color.Orange))
                Assert.Equal(Color.Orange.ToArgb, R3.PictogramProps.FillColor.Value.ToArgb)
                Assert.Equal(Color.Orange.ToArgb, DirectCast(Link.Destination.Brush, MindFusion.Drawing.SolidBrush).Color.ToArgb)
            End Sub,
            Sub(M)
                ' The model's existing first reservoir plus two new ones.
                Dim R = {M.Reservoirs.First, M.AddNewEntity(GetType(Reservoir)), M.AddNewEntity(GetType(Reservoir))}.Cast(Of Reservoir).ToList
                ' The two new reservoirs go to (300, 200) and (600, 400), so no pictograms start
                ' on top of each other.
                For I = 1 To 2 : R(I).PictogramProps.UpdateCoordinates(300 * I, 200 * I, False) : Next
                Dim Flow = DirectCast(M.AddNewEntity(GetType(InterTankFlow)), InterTankFlow)
                ' The flow starts out running from the first reservoir to the second.
                Flow.SourceReservoir = R(0) : Flow.EndReservoir = R(1)
            End Sub)
    End Sub

    <Fact>
    Public Sub ReservoirsAndAFlowAddedOnTheReservoirsMapAreDrawnThereAtOnce()
        ' Jobs 29, 47: the Reservoirs map's context menu, "Add new Reservoir" twice and "Add new Inter-Tank Flow", each edit
        ' form answered OK: the two reservoirs and the flow are drawn on the map at once, and a new reservoir dragged there
        ' keeps its place.
        WithNetworkMap(
            Sub(M, NetMap, N1, N2)
                Main.GetModelGUI(M).DisplayMapView(M.MyReservoirsContainer)
                Dim Map = Main.GetActiveMap.mapGUI, OK As Action(Of Form) = Sub(F) DirectCast(F, EditRunEntityForm).OK_Button.PerformClick()
                For Each Item In {Map.AddNewReservoirToolStripMenuItem, Map.AddNewReservoirToolStripMenuItem, Map.AddNewInterTankFlowToolStripMenuItem}
                    ' The context menu is opened again before each item is clicked, as a user
                    ' would open it each time.
                    Map.MapContextMenuStrip.Show(Map.TabbedDiagramView1, New Point(50, 50))
                    Answering(Sub() Item.PerformClick(), OK)
                Next
                ' Three reservoirs: adding two leads to three, so the model held one from
                ' creation.
                Assert.Equal(3, M.Reservoirs.Count)
                ' Skip(1) leaves out the reservoir that was there from the start and checks only
                ' the two added.
                For Each R In M.Reservoirs.Skip(1)
                    Assert.IsType(Of ReservoirPictogram)(Map.DisplayedMap.FindNode(R))
                Next
                Dim Flow = M.InterTankFlows.Single, Link = Map.DisplayedMap.FindLink(Flow)
                ' The new flow's link ends at the pictogram of its end reservoir.
                Assert.Same(Map.DisplayedMap.FindNode(Flow.EndReservoir), Link.Destination)
                Dim R3 = DirectCast(M.Reservoirs.Last, Reservoir), P3 = Map.DisplayedMap.FindNode(R3)
                ' R3's pictogram is moved 300 across and 200 down, and its entity must store the
                ' new corner.
                Drag(Map.TabbedDiagramView1, Center(P3.Bounds), Center(P3.Bounds) + New SizeF(300, 200))
                Assert.Equal({P3.Bounds.Left, P3.Bounds.Top}, {R3.PictogramProps.PictureBoxLeft, R3.PictogramProps.PictureBoxTop})
                Assert.True(P3.Bounds.Left > 250)
            End Sub)
    End Sub

End Class
