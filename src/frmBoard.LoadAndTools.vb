' Prepares the board form when it opens and handles the drawing toolbar. The Load handler creates
' the working folders if needed, reads the master pack list XML into xMaster and builds a
' game-to-pack tree from it. It also collects a public IP from a web service and the local IPv4
' addresses into cboIP, lists the shared files, stamps the session start and fetches a banner.
' Toolbar clicks set DrawingBox1's tool and cursor, call CheckTool to highlight one button, and
' select the matching style tab. Changing the style tab clicks the matching tool in turn, which
' keeps the tool and the tab in step. The replay button moves the board's items into ReplayItems
' and runs tmrReplay over them.
#Region "Imports"

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports System.Math
Imports System.Timers
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Xml

#End Region

Partial Public Class frmBoard
    Inherits System.Windows.Forms.Form

#Region "Controls"

    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tabCircle As System.Windows.Forms.TabPage
    Friend WithEvents toolStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolReplay As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents replay1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents replay10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents replay25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents replay50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents replay75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents replay100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents replay200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents replay400 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveStrat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLoadStrat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblCircleWidth As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents sldCircleWidth As System.Windows.Forms.TrackBar
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents sldAlphaCircle As System.Windows.Forms.TrackBar
    Friend WithEvents lblAlphaCircle As System.Windows.Forms.Label
    Friend WithEvents lblCircleColorBorder As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents pnlReplay As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents sldReplay As System.Windows.Forms.TrackBar

#End Region

#Region "Form Loading"

    Private Sub frmBoard_Load(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles Me.Load

        'Reads and populates pack list
        Dim packdir As New DirectoryInfo(My.Application.Info.DirectoryPath & "\Map Packs\")
        ' The Shared folder is checked later, where its files are listed, and is created there if
        ' it is missing.
        Dim shareddir As New DirectoryInfo(My.Application.Info.DirectoryPath & "\Shared\")
        Dim stratsdir As New DirectoryInfo(My.Application.Info.DirectoryPath & "\Strats\")
        ' If this master pack list is absent, the pack tree is simply left empty.
        Dim xml As New FileInfo(My.Application.Info.DirectoryPath & "\QuateTra_Packs.xml")

        'Verify these directory structures exist
        If packdir.Exists = False Then packdir.Create()
        If stratsdir.Exists = False Then stratsdir.Create()

        'Verify the master pack file exists
        If xml.Exists = True Then
            'Read the xml file to load the pack list
            ReadMasterList(xml.FullName.ToString)
            'Verify there are entries
            If xMaster.HasChildNodes AndAlso xMaster.FirstChild.HasChildNodes Then
                'Add pack list to treeview
                PopulatePackList()
            End If
        End If

        'Retrieves host's IP
        mnuVersion.Text = "version " & My.Application.Info.Version.ToString
        ' The body of this response is taken whole as the machine's public IP.
        Dim address As String = "http://www.boardserver.example/ipstatus.php?action=0"
        Dim temp As String = RetrieveIP(address)
        ' RetrieveIP returns "" on any failure, so in that case no public address is added.
        If temp <> "" Then
            remoteIP = temp
            ' When the public IP is added, it is item 0 and becomes the selection.
            Dim a As Integer = cboIP.Items.Add(temp)
            cboIP.SelectedIndex = a
        End If
        Dim hostname As String = Dns.GetHostName()
        Dim hostaddress() As IPAddress = System.Net.Dns.GetHostAddresses(hostname)
        Dim i As Integer
        Dim ii As Integer
        ' Only IPv4 addresses are listed. The first one is selected only when it is the first item
        ' in the combo, which means the public lookup failed. myIP ends up holding the last IPv4
        ' address found.
        For i = 0 To hostaddress.Length - 1
            If hostaddress(i).AddressFamily = Sockets.AddressFamily.InterNetwork Then
                ii = cboIP.Items.Add(hostaddress(i).ToString)
                If cboIP.Items.Count = 1 Then cboIP.SelectedIndex = ii
                myIP = hostaddress(i)
            End If
        Next

        'Populate OptionsTabs.shared from Shared folder
        If shareddir.Exists Then
            Dim files() As FileInfo = shareddir.GetFiles("*")
            Dim o As Integer
            For o = 0 To files.Length - 1
                lstShared.Items.Add(files(o).Name)
            Next
        Else
            shareddir.Create()
        End If

        ' Now.Ticks counts 100-nanosecond intervals, giving a start mark for measuring session
        ' length.
        sessionTimer = Now.Ticks()

        'Load banner ad
        LoadBanner()

        'Maximize form if it is larger than current screen
        If Width > My.Computer.Screen.WorkingArea.Width Or _
        Height > My.Computer.Screen.WorkingArea.Height Then
            Me.WindowState = FormWindowState.Maximized
        End If

    End Sub

    ''' <summary>
    ''' Returns the full response body unchanged. Any exception, including the 5000 ms timeout, is
    ''' caught and yields "", which callers test for.
    ''' </summary>
    Private Function RetrieveIP(ByVal address As String) As String
        Try
            Dim Request As WebRequest = System.Net.HttpWebRequest.Create(address)
            Request.Timeout = 5000
            Dim Response As WebResponse

            Response = Request.GetResponse
            Dim Stream As Stream 'get content from webpage
            Stream = Response.GetResponseStream
            Dim StreamReader As New StreamReader(Stream)
            Dim Content As String = StreamReader.ReadToEnd
            RetrieveIP = Content
            StreamReader.Close()
            Response.Close()

        Catch ex As Exception
            RetrieveIP = ""
        End Try
    End Function

    ''' <summary>
    ''' Loads the file into xMaster only if its root element is master_pack_list. Otherwise xMaster
    ''' is left as it was. There is no Try, so malformed XML raises its error in the caller.
    ''' </summary>
    Private Sub ReadMasterList(ByVal MasterPackFile As String)
        Dim xSettings As New XmlReaderSettings()
        xSettings.IgnoreWhitespace = True
        xSettings.IgnoreComments = True
        xSettings.IgnoreProcessingInstructions = True
        Dim xReader As Xml.XmlReader = Xml.XmlReader.Create(MasterPackFile, xSettings)
        ' IsStartElement below calls MoveToContent, which skips past a declaration to the root
        ' element before the name is tested.
        xReader.Read()

        'Check to make sure it is a game pack list
        If xReader.IsStartElement = True Then
            If xReader.Name = "master_pack_list" Then
                'It is so load it
                xMaster.Load(xReader)
            End If
        End If

        'Close the reader
        xReader.Close()

    End Sub

    ''' <summary>
    ''' Same root check as ReadMasterList, but for a map pack. Each accepted file becomes a new
    ''' XmlDocument appended to MapPacks, so loading the same file twice adds it twice.
    ''' </summary>
    Private Sub ReadMapPack(ByVal MapPackFile As String)

        Dim xSettings As New XmlReaderSettings()
        xSettings.IgnoreWhitespace = True
        xSettings.IgnoreComments = True
        xSettings.IgnoreProcessingInstructions = True
        Dim xReader As Xml.XmlReader = Xml.XmlReader.Create(MapPackFile, xSettings)
        xReader.Read()

        'Check to make sure it is a game pack
        If xReader.IsStartElement = True Then
            If xReader.Name = "xTactics_Map_Pack" Then
                'It is so load it
                Dim newPack As New XmlDocument
                newPack.Load(xReader)
                MapPacks.Add(newPack)
            End If
        End If

        'Close the reader
        xReader.Close()

    End Sub

    ''' <summary>
    ''' Builds a tree with one node per distinct game_name and one child node per pack entry. Each
    ''' child is tagged with its pack_id.
    ''' </summary>
    Sub PopulatePackList()
        'Read the xml file to load the pack list
        Dim xListRoot As XmlElement = xMaster("master_pack_list")
        Dim xPackList As XmlNodeList = xListRoot.ChildNodes

        'Add children to the pack list
        Dim i As Integer
        Dim gameName, packID, packName As String
        Dim Root As TreeNode = Nothing

        For i = 0 To xPackList.Count - 1
            Dim xGame As XmlNode = xPackList.Item(i)
            'Find the node for the game type
            gameName = xGame.Item("game_name").FirstChild.Value
            Dim game As TreeNode
            ' Reuses an existing game node. For example, two entries with game_name "Chess"
            ' produce one "Chess" node with two pack children.
            For Each game In tvPacks.Nodes
                If game.Text = gameName Then Root = game
            Next
            If Root Is Nothing Then Root = tvPacks.Nodes.Add(gameName)
            'Add the pack name to the tree node
            packID = xGame.Item("pack_id").FirstChild.Value
            packName = xGame.Item("pack_name").FirstChild.Value
            Dim child As TreeNode
            child = Root.Nodes.Add(packName)
            child.Tag = packID
            ' The reset is needed so that the next entry's lookup does not inherit this root when
            ' its game is new.
            Root = Nothing
        Next
        ' Sorts both levels alphabetically by node text.
        tvPacks.Sort()
    End Sub

    ''' <summary>
    ''' Expects the response to hold an image location and a link, separated by " ^ ". For example,
    ''' "a.png ^ b" loads a.png into picAd and sets bannerURL and the tooltip to "b". Text without
    ''' the separator makes files(1) throw, and any failure is shown in a message box.
    ''' </summary>
    Private Sub LoadBanner()
        Dim address As String = "http://www.boardserver.example/banners/banner.php"
        Try
            Dim Request As WebRequest = System.Net.HttpWebRequest.Create(address)
            Request.Timeout = 5000
            Dim Response As WebResponse

            Response = Request.GetResponse ' return webpage
            Using Stream As Stream = Request.GetResponse().GetResponseStream
                Dim StreamReader As New StreamReader(Stream)
                Dim Content As String = StreamReader.ReadToEnd
                Dim files() As String = Split(Content, " ^ ")
                picAd.Load(files(0))
                bannerURL = files(1)
                ToolTip.SetToolTip(picAd, bannerURL)
                StreamReader.Close()
            End Using
            Response.Close()

        Catch ex As Exception
            MsgBox(ex.Message, , "QuateTra: LoadBanner failure")
        End Try
    End Sub

#End Region

#Region "Toolbar"

    '*****Pen Tool
    Private Sub toolPen_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles toolPen.Click
        CheckTool(toolPen)
        DrawingBox1.GraphicTool = DrawingBox.GraphicTools.PenTool
        tabStyles.SelectTab("tabPen")
        DrawingBox1.Cursor = Cursors.Cross
    End Sub

    '*****Icon Tool
    Private Sub toolIcon_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles toolIcon.Click
        CheckTool(toolIcon)
        DrawingBox1.GraphicTool = DrawingBox.GraphicTools.IconTool
        tabStyles.SelectTab("tabIcon")
        DrawingBox1.Cursor = Cursors.Hand
    End Sub

    '*****Line Tool
    Private Sub toolLine_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles toolLine.Click
        CheckTool(toolLine)
        DrawingBox1.GraphicTool = DrawingBox.GraphicTools.LineTool
        tabStyles.SelectTab("tabLine")
        DrawingBox1.Cursor = Cursors.Cross
    End Sub

    '*****Circle Tool
    Private Sub toolCircle_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles toolCircle.Click
        CheckTool(toolCircle)
        DrawingBox1.GraphicTool = DrawingBox.GraphicTools.CircleTool
        tabStyles.SelectTab("tabCircle")
        DrawingBox1.Cursor = Cursors.Cross
    End Sub

    '*****Arc Tool
    Private Sub toolArc_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles toolArc.Click
        CheckTool(toolArc)
        DrawingBox1.GraphicTool = DrawingBox.GraphicTools.ArcTool
        tabStyles.SelectTab("tabArc")
        DrawingBox1.Cursor = Cursors.Cross
    End Sub

    '*****Text Tool
    Private Sub toolText_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles toolText.Click
        CheckTool(toolText)
        DrawingBox1.GraphicTool = DrawingBox.GraphicTools.TextTool
        tabStyles.SelectTab("tabText")
        DrawingBox1.Cursor = Cursors.IBeam
    End Sub

    '*****Eraser Tool
    Private Sub toolEraser_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles toolEraser.Click
        ' The eraser is the only tool that selects no style tab.
        CheckTool(toolEraser)
        DrawingBox1.GraphicTool = DrawingBox.GraphicTools.EraserTool
        ' The cursor is read from an embedded resource named Eraser.cur, scoped to DrawingBox's
        ' namespace.
        Dim EraserCursor As New Cursor(DrawingBox1.GetType(), "Eraser.cur")
        DrawingBox1.Cursor = EraserCursor
    End Sub

    'Replay
    Private Sub toolReplay_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If myClient.tcpClient.Connected = True And myPerson.IsAdmin = False Then
            'If connected then only allow admin to initiate replay
            Exit Sub
        Else
            'Not connected, or the admin, so sketchpad can be in use or replay
            If tmrReplay.Enabled = False Then
                'sketchpad is in use
                If ReplayItems.Count = 0 Then
                    'Begin replay
                    ReplayItems.AddRange(DrawingBox1.GraphicsItems)
                    'Clear board
                    DrawingBox1.GraphicsItems.Clear()
                    'Redraw board
                    DrawingBox1.Refresh()
                    'Start replay
                    tmrReplay.Enabled = True
                Else
                    'Restart replay
                    tmrReplay.Enabled = True
                End If
            Else
                'replay in progress so stop it
                tmrReplay.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acts as a toggle. A connected non-admin is ignored. When the timer is off and ReplayItems is
    ''' empty, the board's items are moved into ReplayItems, the board is cleared and the timer
    ''' starts. When items are still pending, the timer resumes. When the timer is running, it is
    ''' paused.
    ''' </summary>
    Private Sub toolReplay_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles toolReplay.ButtonClick
        If myClient.tcpClient.Connected = True And myPerson.IsAdmin = False Then
            'If connected then only allow admin to initiate replay
            Exit Sub
        Else
            'Not connected, or the admin, so sketchpad can be in use or replay
            If tmrReplay.Enabled = False Then
                'sketchpad is in use
                If ReplayItems.Count = 0 Then
                    'Begin replay
                    ReplayItems.AddRange(DrawingBox1.GraphicsItems)
                    'Clear board
                    DrawingBox1.GraphicsItems.Clear()
                    'Redraw board
                    DrawingBox1.Refresh()
                    'Start replay
                    tmrReplay.Enabled = True
                Else
                    'Restart replay
                    tmrReplay.Enabled = True
                End If
            Else
                'replay in progress so stop it
                tmrReplay.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right-click opens the dropdown of replay items instead of toggling the replay.
    ''' </summary>
    Private Sub toolReplay_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles toolReplay.MouseUp
        If e.Button = MouseButtons.Right Then toolReplay.ShowDropDown()
    End Sub

    '*****Clear entire board
    Private Sub toolClear_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles toolClear.Click
        ' A connected non-admin cannot clear the board. A connected admin sends EraseAll to the
        ' server before clearing locally. Offline, the board is cleared locally only.
        If myClient.tcpClient.Connected = True Then
            If myPerson.IsAdmin = False Then Exit Sub
            Me.SendtoServer(Protocol.EraseAll, Nothing)
        End If
        EraseAll()
    End Sub

    ''' <summary>
    ''' Also empties ReplayItems, so a paused replay cannot later resume the erased items.
    ''' </summary>
    Friend Sub EraseAll()
        DrawingBox1.GraphicsItems.Clear()
        ReplayItems.Clear()
        DrawingBox1.Refresh()
        CountObjects()
    End Sub

    Private Sub toolConnect_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles toolConnect.Click

    End Sub

    'check button, uncheck other buttons, and set cursors
    Private Sub CheckTool(ByVal button As ToolStripButton)
        ' Only items whose runtime type name is exactly ToolStripButton are touched. Split buttons
        ' such as toolReplay keep their state.
        Dim objtool As ToolStripButton, objItem As ToolStripItem
        For Each objItem In ToolStrip1.Items
            If objItem.GetType.Name = "ToolStripButton" Then
                objtool = objItem
                ' Matches by Name. The chosen button is checked and shown in black, and every
                ' other button is unchecked and shown in light gray.
                If objtool.Name = button.Name Then
                    objtool.Checked = True
                    objtool.ForeColor = Color.Black
                Else
                    objtool.Checked = False
                    objtool.ForeColor = Color.LightGray
                End If
            End If
        Next
    End Sub

    'Each ToolStrip control now has a trackbar causes a scroll event to fire
    '*****Arrow Widths
    Private Sub sldArcWidth_Scroll(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles sldArcWidth.Scroll
        ' Str puts a leading space before non-negative numbers, so a value of 5 shows as " 5".
        lblArcWidth.Text = Str(sldArcWidth.Value)
        DrawingBox1.GraphicSizeArc = sldArcWidth.Value
    End Sub
    'Pen ToolStrip control now has a tractbar causes a scroll event to fire
    '*****Pen Widths
    Private Sub sldPenWidth_Scroll(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles sldPenWidth.Scroll
        lblPenWidth.Text = Str(sldPenWidth.Value)
        DrawingBox1.GraphicSizePen = sldPenWidth.Value
    End Sub
    'Line ToolStrip control now has a tractbar causes a scroll event to fire
    '*****Line Widths
    Private Sub sldLineWidth_Scroll(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles sldLineWidth.Scroll
        lblLineWidth.Text = Str(sldLineWidth.Value)
        DrawingBox1.GraphicSizeLine = sldLineWidth.Value
    End Sub
    'Circle ToolStrip control now has a tractbar causes a scroll event to fire
    '*****Circle Widths
    Private Sub sldCircleWidth_Scroll(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles sldCircleWidth.Scroll
        lblCircleWidth.Text = Str(sldCircleWidth.Value)
        DrawingBox1.GraphicSizeCircle = sldCircleWidth.Value
    End Sub

    'Each ToolStrip control now has a trackbar causes a scroll event to fire
    '*****Transparency
    Private Sub sldAlpha_Scroll(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles sldAlphaText.Scroll, _
        sldAlphaPen.Scroll, sldAlphaLine.Scroll, sldAlphaArc.Scroll, sldAlphaCircle.Scroll
        ' A single handler serves all five alpha sliders. The sender's name picks which label to
        ' update.
        Dim trk As TrackBar = CType(sender, TrackBar)

        Select Case trk.Name
            Case "sldAlphaPen"
                ' Turns 0–255 into a floored percentage. For example, 128 / 255 * 100 = 50.19,
                ' which Int floors to 50, shown as "50%".
                lblAlphaPen.Text = Int(sldAlphaPen.Value / 255 * 100).ToString & "%"
            Case "sldAlphaLine"
                lblAlphaLine.Text = Int(sldAlphaLine.Value / 255 * 100).ToString & "%"
            Case "sldAlphaCircle"
                lblAlphaCircle.Text = Int(sldAlphaCircle.Value / 255 * 100).ToString & "%"
            Case "sldAlphaArc"
                lblAlphaArc.Text = Int(sldAlphaArc.Value / 255 * 100).ToString & "%"
            Case "sldAlphaText"
                lblAlphaText.Text = Int(sldAlphaText.Value / 255 * 100).ToString & "%"
        End Select
    End Sub

    Private Sub tabStyles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabStyles.SelectedIndexChanged
        ' Tool clicks call SelectTab on a tab that is already selected, which raises no change
        ' event. Because of that, this handler and the tool handlers do not loop. Tabs with other
        ' captions are ignored.
        Select Case tabStyles.SelectedTab.Text
            Case "Pen"
                toolPen.PerformClick()
            Case "Line"
                toolLine.PerformClick()
            Case "Circle"
                toolCircle.PerformClick()
            Case "Arc"
                toolArc.PerformClick()
            Case "Icon"
                toolIcon.PerformClick()
            Case "Text"
                toolText.PerformClick()
            Case Else
                Exit Sub
        End Select

    End Sub

    'Icons
    Private Sub lvIcons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvIcons.Click
        ' Clicking in the icon list switches to the icon tool.
        toolIcon.PerformClick()
    End Sub

    'Colors
    Private Sub lblSelectedColor_DoubleClick(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles lblSelectedColor.DoubleClick
        ColorDialog.FullOpen = True
        ' Cancelling keeps the colour as it was.
        If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' The chosen colour is kept in the label and also pushed to DrawingBox1 as the drawing
        ' colour.
        lblSelectedColor.BackColor = ColorDialog.Color
        DrawingBox1.GraphicColor = ColorDialog.Color
    End Sub

    'Circle BorderColor
    Private Sub lblCircleColorBorder_DoubleClick(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles lblCircleColorBorder.DoubleClick
        ColorDialog.FullOpen = True
        If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' This handler stores the border colour only in the label's BackColor.
        lblCircleColorBorder.BackColor = ColorDialog.Color
    End Sub

    'Arc BorderColor
    Private Sub lblArcColorBorder_DoubleClick(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles lblArcColorBorder.DoubleClick
        ColorDialog.FullOpen = True
        If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        ' As with the circle border, the choice is kept only in the label's BackColor.
        lblArcColorBorder.BackColor = ColorDialog.Color
    End Sub

#End Region

End Class
