Imports QuateTra

''' <summary>
''' Drives the program's real board through Board's helpers, with each test acting as a user would:
''' it picks a map from the installed test pack, clicks tools and menu items, raises mouse events,
''' and then checks the form's state. Every test works on the one form that Board.Start opens, so a
''' drawing test clicks Clear first, and a test that zooms sets the zoom back to 1 before it ends.
''' Steps that open a modal dialog run through Modal, which queues them with BeginInvoke so that the
''' test thread can answer the dialog. All other steps run synchronously on the UI thread through
''' Ui.
''' </summary>
Public Class BoardTests

    <Fact>
    Public Sub StartOpensTheBoardWithTheStandInsAddressAndBanner()
        ' Start returns at once if an earlier test already opened the form; the wait below then
        ' gives the form time to finish its startup, which is done once tsTimer shows any text.
        Board.Start()
        Assert.True(WaitFor(Function() Form.tsTimer.Text <> ""))
        Ui(Sub()
               Assert.Equal("127.0.0.1", Form.cboIP.Items(0))
               Assert.NotNull(Form.picAd.Image)
               Assert.True(Form.pnlConnect.Visible)
               Assert.Equal(5, Form.mnuMain.Items.Count)
           End Sub)
    End Sub

    <Fact>
    Public Sub PackTreeListsThePackAndPickingItShowsItsMapsIconsAndMap()
        ' PickMap selects the pack node and then calls the map list's click handler, so the map
        ' loads just as it does after a real click.
        PickMap("Hill")
        Ui(Sub()
               Assert.Equal("Test Game", Form.tvPacks.Nodes(0).Text)
               ' InstallTestPack writes Hill inside a Hills element marked type="folder", so that
               ' node's Tag holds "folder"; the pack lists two icons, and hill.png was written 300
               ' pixels wide.
               Assert.Equal("folder", Node(Form.tvMapList.Nodes, "Hills").Tag)
               Assert.Equal(2, Form.lvIcons.Items.Count)
               Assert.Equal(300, Form.DrawingBox1.Image.Width)
               Assert.Equal("hill.png", Form.strSelectedMap)
           End Sub)
    End Sub

    <Fact>
    Public Sub DrawingToolsAddTheirItemsAndEraserAndClearTakeThemOff()
        PickMap("Plain")
        ' The box is fetched on the UI thread once, so the later lambdas can raise mouse events on
        ' it directly.
        Dim box As DrawingBox = Ui(Function() Form.DrawingBox1)
        Ui(Sub()
               Form.toolClear.PerformClick()
               Form.toolPen.PerformClick()
               ' The pen's alpha of 128 shows up below as Color.A of item 0, which is the pen
               ' stroke because Clear emptied the list and the pen draws first.
               Form.sldAlphaPen.Value = 128
               ' Stroke sends MouseDown, then ten moves each a tenth of the way, for example
               ' (15,15), (20,20) and so on to (60,60), and then MouseUp.
               Stroke(10, 10, 60, 60)
               Form.toolLine.PerformClick()
               Form.optECapArrow.Checked = True
               ' The arrow end cap and the dash style are recorded on the line as btEndCap 20 and
               ' btLineStyle 1, as the checks below expect.
               Form.optLStyleDash.Checked = True
               Stroke(100, 100, 200, 100)
               Form.toolCircle.PerformClick()
               ' The circle's DistLeg comes out as 30, the distance from x 300 to x 330 on the
               ' same row.
               Stroke(300, 200, 330, 200)
               Form.toolArc.PerformClick()
               ' The arc's stroke runs from x 50 to x 90, and the check below expects
               ' InnerRect.Width \ 2 to be 40; a hover and a click at (50,240) follow before the
               ' next tool is picked.
               Stroke(50, 200, 90, 200)
               Mouse(box, "MouseMove", 50, 240, MouseButtons.None)
               Mouse(box, "MouseDown", 50, 240)
               Mouse(box, "MouseUp", 50, 240)
               Form.toolIcon.PerformClick()
               ' Item 1 is the second icon written to the pack, Box, so both its selection and its
               ' focus are set before the icon is placed.
               Form.lvIcons.Items(1).Selected = True
               Form.lvIcons.Items(1).Focused = True
               Mouse(box, "MouseDown", 250, 50)
               Mouse(box, "MouseUp", 250, 50)
           End Sub)
        ' The text tool shows frmText modally, so this step runs through Modal; the answer fills
        ' in the text and clicks OK, which ends the click sequence.
        Modal(Sub()
                  Form.toolText.PerformClick()
                  Mouse(box, "MouseDown", 150, 250)
                  Mouse(box, "MouseUp", 150, 250)
              End Sub, Sub(dialog)
                           CType(dialog, frmText).txtInput.Text = "Go"
                           CType(dialog, frmText).btnOK.PerformClick()
                       End Sub)
        Ui(Sub()
               Dim items As ArrayList = box.GraphicsItems
               Assert.Equal(128, CType(items(0), GraphicsPen).Color.A)
               Dim line As GraphicsLine = items.OfType(Of GraphicsLine)().Single()
               Assert.Equal(New Point(200, 100), line.endPoint)
               Assert.Equal(20, line.btEndCap)
               Assert.Equal(1, line.btLineStyle)
               Assert.Equal(30, items.OfType(Of GraphicsCircle)().Single().DistLeg)
               Assert.Equal(40, items.OfType(Of GraphicsArc)().Single().InnerRect.Width \ 2)
               Assert.Equal("Box", items.OfType(Of GraphicsIcon)().Single().strIconName)
               Assert.Equal("Go", items.OfType(Of GraphicsText)().Single().myString)
               ' tsObjects shows the number of items on the board as text.
               Assert.Equal(items.Count.ToString, Form.tsObjects.Text)
               Form.toolEraser.PerformClick()
               ' A single MouseDown with the eraser at the spot where the icon was placed is
               ' enough to remove it.
               Mouse(box, "MouseDown", 250, 50)
               Assert.Empty(items.OfType(Of GraphicsIcon)())
               Form.toolClear.PerformClick()
               Assert.Empty(box.GraphicsItems)
               Assert.Equal("0", Form.tsObjects.Text)
               ' An icon of a pack that is not picked now leaves the drawings after it shown.
               Form.toolIcon.PerformClick()
               Mouse(box, "MouseDown", 250, 50)
               Mouse(box, "MouseUp", 250, 50)
               ' Renaming the placed icon to a name that the pack does not list leaves the board
               ' with an icon it cannot find.
               box.GraphicsItems.OfType(Of GraphicsIcon)().Single().strIconName = "Tank"
               Form.toolPen.PerformClick()
               Stroke(10, 10, 60, 60)
               Using shot As New Bitmap(box.Width, box.Height)
                   box.DrawToBitmap(shot, New Rectangle(0, 0, box.Width, box.Height))
                   ' The point (35,35) lies on the pen stroke from (10,10) to (60,60), so its
                   ' colour must differ from the Olive map beneath it.
                   Assert.NotEqual(Color.Olive.ToArgb, shot.GetPixel(35, 35).ToArgb)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub WheelZoomsMapAndDrawingsAndTheRightButtonMovesTheMap()
        PickMap("Plain")
        Ui(Sub()
               Dim box As DrawingBox = Form.DrawingBox1
               Form.toolClear.PerformClick()
               Form.toolLine.PerformClick()
               Stroke(100, 100, 200, 100)
               ' A wheel delta of +120 doubles the zoom: the 400-pixel Plain map becomes 800 wide,
               ' and the line's end (200,100) scales to (400,200).
               Mouse(box, "MouseWheel", 50, 50, MouseButtons.None, 120)
               Assert.Equal(2, box.ZoomF)
               Assert.Equal(800, box.Width)
               Assert.Equal(New Point(400, 200), CType(box.GraphicsItems(0), GraphicsLine).endPoint)
               ' A right-button drag from (300,300) to (200,250) moves the map left, which pushes
               ' its Left below 0.
               Mouse(box, "MouseDown", 300, 300, MouseButtons.Right)
               Mouse(box, "MouseMove", 200, 250, MouseButtons.Right)
               Mouse(box, "MouseUp", 200, 250, MouseButtons.Right)
               Assert.True(box.Left < 0)
               ' A delta of -120 takes the zoom back to 1 and the end point back to (200,100),
               ' leaving the shared form at zoom 1 for the other tests.
               Mouse(box, "MouseWheel", 50, 50, MouseButtons.None, -120)
               Assert.Equal(1, box.ZoomF)
               Assert.Equal(New Point(200, 100), CType(box.GraphicsItems(0), GraphicsLine).endPoint)
           End Sub)
    End Sub

    <Fact>
    Public Sub ReplayRedrawsTheItemsAndPausesAtAStopPoint()
        PickMap("Plain")
        Dim before As Integer = Ui(Function()
                                       Form.toolClear.PerformClick()
                                       Form.toolLine.PerformClick()
                                       Stroke(10, 10, 100, 10)
                                       ' The stop point is placed between the two lines, so a
                                       ' replay pauses after the first line.
                                       Form.toolStop.PerformClick()
                                       Stroke(10, 50, 100, 50)
                                       Form.replay1.PerformClick()
                                       ' Starting the replay empties the board first, which is why
                                       ' the count taken right after it is 0; tmrReplay then adds
                                       ' the items back one at a time.
                                       Form.toolReplay.PerformButtonClick()
                                       Return Form.DrawingBox1.GraphicsItems.Count
                                   End Function)
        Assert.Equal(0, before)
        ' The timer stops at the stop point, with the first line and the StopPoint back on the
        ' board.
        Assert.True(WaitFor(Function() Not Form.tmrReplay.Enabled))
        Ui(Sub() Assert.IsType(Of StopPoint)(Form.DrawingBox1.GraphicsItems(1)))
        Ui(Sub() Assert.Equal(2, Form.DrawingBox1.GraphicsItems.Count))
        ' Clicking replay again resumes after the stop point and adds the second line, for 3 items
        ' in all.
        Ui(Sub() Form.toolReplay.PerformButtonClick())
        Assert.True(WaitFor(Function() Not Form.tmrReplay.Enabled AndAlso Form.DrawingBox1.GraphicsItems.Count = 3))
    End Sub

    <Fact>
    Public Sub SavedStratLoadsBackPackMapZoomAndDrawings()
        ' The strat is saved with Hill picked and at zoom 2, so that the load below has to restore
        ' both the map and the zoom.
        PickMap("Hill")
        Dim file As String = Folder & "Strats/test.strat"
        Ui(Sub()
               Form.toolClear.PerformClick()
               Form.toolLine.PerformClick()
               Stroke(10, 10, 100, 10)
               Mouse(Form.DrawingBox1, "MouseWheel", 50, 50, MouseButtons.None, 120)
           End Sub)
        ' Choose types the path into the dialog's editable combo box and clicks its accept button.
        Modal(Sub() Form.mnuSaveStrat.PerformClick(), Choose(file))
        Assert.True(IO.File.Exists(file))
        ' Switching to Plain, setting the zoom back to 1 and clearing the board make every value
        ' that is checked afterwards depend on the load.
        PickMap("Plain")
        Ui(Sub()
               Mouse(Form.DrawingBox1, "MouseWheel", 50, 50, MouseButtons.None, -120)
               Form.toolClear.PerformClick()
           End Sub)
        Modal(Sub() Form.mnuLoadStrat.PerformClick(), Choose(file))
        Ui(Sub()
               Assert.Equal("hill.png", Form.strSelectedMap)
               Assert.Equal(2, Form.DrawingBox1.ZoomF)
               ' The end point was saved as (100,10), so at zoom 2 it reads (200,20).
               Assert.Equal(New Point(200, 20), CType(Form.DrawingBox1.GraphicsItems.Item(0), GraphicsLine).endPoint)
               Mouse(Form.DrawingBox1, "MouseWheel", 50, 50, MouseButtons.None, -120)
           End Sub)
        ' A strat file that holds any other type is refused with a message, and the board stays usable.
        Dim other As String = Folder & "Strats/other.strat"
        Using f As New FileStream(other, FileMode.Create)
            ' A Strat whose list holds a Person is written with the same BinaryFormatter, giving a
            ' file that parses but holds an unexpected item.
            Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(f, _
                New Strat With {.Pack = "900", .Map = "plain.png", .StratObjects = New ArrayList From {New Person}})
        End Using
        Dim title As String = ""
        ' Two dialogs come in turn: first the file dialog, then the failure message, whose title
        ' is kept before it is closed.
        Modal(Sub() Form.mnuLoadStrat.PerformClick(), Choose(other), Sub(dialog)
                                                                          title = dialog.Text
                                                                          dialog.Close()
                                                                      End Sub)
        Assert.Equal("QuateTra: Load Strat failure", title)
        Ui(Sub()
               ' The failed load leaves the map from the earlier successful load on the board.
               Assert.Equal("hill.png", Form.strSelectedMap)
               Assert.True(Form.DrawingBox1.Enabled)
           End Sub)
    End Sub

    <Fact>
    Public Sub PanelCheckboxesHideAndShowTheSidePanels()
        Ui(Sub()
               ' Each check box collapses a single split-container panel; checking it again
               ' expands that panel.
               Form.chkUsers.Checked = False
               Assert.True(Form.splitTop.Panel1Collapsed)
               Form.chkTools.Checked = False
               Assert.True(Form.splitContent.Panel1Collapsed)
               Form.chkTools.Checked = True
               Form.chkUsers.Checked = True
               Assert.False(Form.splitContent.Panel1Collapsed Or Form.splitTop.Panel1Collapsed Or Form.splitTop.Panel2Collapsed)
               Form.chkMaps.Checked = False
               Assert.True(Form.splitBottom.Panel2Collapsed)
               Form.chkMaps.Checked = True
               Assert.False(Form.splitBottom.Panel2Collapsed)
           End Sub)
    End Sub

End Class
