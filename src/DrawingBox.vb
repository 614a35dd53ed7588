Imports System.IO
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' A PictureBox that holds the board image and keeps the drawn shapes in GraphicsItems. Left-button
''' gestures become shapes through DoMousePaint, and a right-button drag moves the whole box inside
''' frmBoard.DContainer. While frmBoard.myClient.tcpClient is connected, a finished shape is written
''' to the network stream and then added locally, but only when Token is 1 or the tool is the icon
''' tool. While it is not connected, shapes go straight into GraphicsItems.
''' </summary>
Public Class DrawingBox
    Inherits PictureBox
    Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As Long) As Long

    Public Enum GraphicTools
        PenTool
        LineTool
        IconTool
        TextTool
        EraserTool
        ArcTool
        CircleTool
    End Enum

    Public Enum GraphicSizes
        Small = 4
        Medium = 2
        Large = 20
    End Enum

    ''' <summary>
    ''' The MouseMove handler calls DoMousePaint only once per DrawThrottle + 1 left-button move
    ''' events. With 4, intCounter counts 1, 2, 3, 4, 5, paints on the fifth event and starts again
    ''' at 1.
    ''' </summary>
    Public DrawThrottle As Integer = 4
    ''' <summary>
    ''' Holds the current zoom factor. Zoom divides the requested factor by this value to get a
    ''' relative scale, so it must always match the scale the items and size were last set to.
    ''' </summary>
    Public ZoomF As Byte = 1

    ''' <summary>
    ''' Writes line, circle, arc, text and icon items straight onto the network stream, right after
    ''' their one-byte Protocol tag.
    ''' </summary>
    Private bFormatter As New BinaryFormatter
    ''' <summary>
    ''' DoMousePaint treats 1 as permission to commit shapes while connected. This class only ever
    ''' sets it back to 0, usually along with a Protocol.notDrawing message.
    ''' </summary>
    Friend Token As Byte = 0

    'Graphics specific variables
    Private bMap As Bitmap
    ''' <summary>
    ''' Copied into every new GraphicsLine, so style and caps are fixed when the line is built, not
    ''' when it is drawn.
    ''' </summary>
    Friend btStartCap, btEndCap, btLineStyle As Byte
    ''' <summary>
    ''' Committed shapes in insertion order. Paint draws them in this order, so later items cover
    ''' earlier ones. The eraser removes entries and Zoom rescales them in place.
    ''' </summary>
    Public GraphicsItems As New ArrayList
    Public GraphicTool As GraphicTools = GraphicTools.PenTool
    Public GraphicSizePen As Integer = 2
    Public GraphicSizeLine As Integer = 2
    Public GraphicSizeArc As Integer = 1
    Public GraphicSizeCircle As Integer = 2
    Public GraphicColor As Color = Color.Yellow

    ''' <summary>
    ''' Gesture state shared by the mouse handlers and DoMousePaint. An empty Point (0,0) means "not
    ''' set": DoMousePaint treats endPoint = Nothing as "still dragging", and MouseUp resets all
    ''' three to New Point. A press exactly at (0,0) therefore cannot be told apart from no press.
    ''' </summary>
    Public prevPoint, originPoint, endPoint As New Point

    ''' <summary>
    ''' Preview items. They are drawn by Paint only while the matching tool is selected, are never
    ''' put into GraphicsItems, and are cleared on every left-button MouseUp.
    ''' </summary>
    Public tempGraphicsLine As GraphicsItem
    Public tempGraphicsArc As GraphicsItem
    Public tempGraphicsCircle As GraphicsItem
    ''' <summary>
    ''' The arc's bounding square, fixed by the first arc step. Later steps reuse it because only
    ''' that step computes a radius.
    ''' </summary>
    Public tempArcRectangle As Rectangle
    ''' <summary>
    ''' Arc start angle and sweep, in degrees, carried across the several DoMousePaint calls of one
    ''' arc gesture and read again at commit time.
    ''' </summary>
    Private intSweep, intStart As Short
    Private radians As Double
    ''' <summary>
    ''' angle is the pointer's direction around the arc centre, from 0 to 359 degrees. angleB is
    ''' that direction when the radius was set, and it is the reference for the sweep.
    ''' </summary>
    Private angle, angleB As Short
    Public strInput As String
    ''' <summary>
    ''' Set by MouseUp on the second arc release so that DoMousePaint commits the arc instead of
    ''' previewing it. It is cleared at the end of that MouseUp.
    ''' </summary>
    Public blnObjectComplete As Boolean = False

    Public Const WM_NCLBUTTONDOWN = &HA1
    Public Const HTCAPTION = 2

    'Variables used for allowing movement of the map box
    Private prevPos, curPos As Point
    ''' <summary>
    ''' The cursor saved when a right-button drag starts and put back when it ends.
    ''' </summary>
    Private tempCurs As Cursor

    Public Sub New()
        ' Selectable, so that DrawingBox1_MouseEnter can focus the board and it gets the wheel.
        SetStyle(ControlStyles.Selectable, True)
    End Sub

    ''' <summary>
    ''' Builds the GraphicsItem for the current tool from the mouse position and the gesture fields.
    ''' Preview steps replace a temp field, invalidate the old and new areas, and leave tempGraphics
    ''' as Nothing. Commit steps set tempGraphics, and the tail of the method sends it (if
    ''' connected), appends it to GraphicsItems and invalidates its rectangle. The pen commits on
    ''' every call, so a stroke is stored as many short segments.
    ''' </summary>
    Private Sub DoMousePaint(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tempGraphics As GraphicsItem
        Select Case GraphicTool
            Case GraphicTools.PenTool
                Dim myPen As New GraphicsPen()
                myPen.prevPoint = prevPoint
                myPen.currPoint = e.Location
                ' prevPoint moves on to this sample, so each call adds one segment from the
                ' previous sample, chaining the calls into a stroke.
                prevPoint = e.Location
                myPen.SetPoint(e.X, e.Y, GraphicSizePen, Color.FromArgb(frmBoard.sldAlphaPen.Value, GraphicColor), True)
                tempGraphics = myPen

                'GRAPHIC CIRCLE
            Case GraphicTools.CircleTool
                Dim myCircle As New GraphicsCircle()
                myCircle.prevPoint = originPoint
                myCircle.currPoint = e.Location()
                myCircle.Color = GraphicColor
                myCircle.borderColor = frmBoard.lblCircleColorBorder.BackColor
                myCircle.intAlpha = frmBoard.sldAlphaCircle.Value
                myCircle.Width = GraphicSizeCircle

                'if tcpcleint not connected then just paint legacy
                If frmBoard.myClient.tcpClient.Connected = True Then
                    ' When connected without the token, the circle is neither previewed nor
                    ' committed.
                    If Token <> 1 Then
                        Exit Sub
                    End If
                End If

                'The distance between origin and current angle is divided in 2 parts.
                'The limiting element decides what the resulting circle diameter will be.
                Dim distX As Integer = Math.Abs(myCircle.currPoint.X - originPoint.X)
                Dim distY As Integer = Math.Abs(myCircle.currPoint.Y - originPoint.Y)
                ' The larger of the two offsets becomes the radius. Example: origin (100,100) and
                ' pointer (130,110) give distX 30 and distY 10, so DistLeg is 30 and InnerRect is
                ' (70,70,60,60). On a tie, distX equals distY, so either one serves.
                If distX > distY Then
                    myCircle.DistLeg = (distX)
                ElseIf distY > distX Then
                    myCircle.DistLeg = (distY)
                Else
                    myCircle.DistLeg = (distX)
                End If
                myCircle.InnerRect.X = originPoint.X - myCircle.DistLeg
                myCircle.InnerRect.Y = originPoint.Y - myCircle.DistLeg
                myCircle.InnerRect.Width = myCircle.DistLeg * 2
                myCircle.InnerRect.Height = myCircle.DistLeg * 2
                ' Rectangle is InnerRect grown by the pen width plus 1 and shifted back by half
                ' the width, so the repaint area covers the border stroke. With Width 2, InnerRect
                ' (70,70,60,60) gives Rectangle (69,69,63,63).
                myCircle.Rectangle = myCircle.InnerRect
                myCircle.Rectangle.Width += myCircle.Width + 1
                myCircle.Rectangle.Height += myCircle.Width + 1
                myCircle.Rectangle.Offset(-(myCircle.Width / 2), -(myCircle.Width / 2))

                ' endPoint is empty during MouseMove, so the circle is only previewed. The old
                ' preview area is invalidated before the temp is replaced, so the previous outline
                ' gets repainted away. MouseUp sets endPoint before calling, which takes the
                ' commit branch.
                If endPoint = Nothing Then
                    If Not tempGraphicsCircle Is Nothing Then
                        'Invalidate last
                        Invalidate(tempGraphicsCircle.Rectangle)
                    End If
                    tempGraphicsCircle = myCircle
                    'Invalidate new
                    Invalidate(tempGraphicsCircle.Rectangle)
                Else
                    ' Circles under 2 pixels across are dropped. Setting the circle to Nothing
                    ' leaves tempGraphics as Nothing, so the tail commits nothing.
                    If myCircle.InnerRect.Width < 2 Or myCircle.InnerRect.Height < 2 Then
                        myCircle = Nothing
                    End If
                    tempGraphics = myCircle
                End If

            Case GraphicTools.LineTool
                Dim myLine As New GraphicsLine()
                myLine.originPoint = originPoint
                myLine.prevPoint = originPoint
                myLine.currPoint = e.Location
                myLine.intAlpha = frmBoard.sldAlphaLine.Value
                myLine.btLineStyle = btLineStyle
                myLine.btStartCap = btStartCap
                myLine.btEndCap = btEndCap
                myLine.SetPoint(e.X, e.Y, GraphicSizeLine, GraphicColor, True)
                ' Widens the repaint area by 5 pixels on each side beyond what SetPoint produced,
                ' so moving the preview repaints a margin around both the old line and the new
                ' line.
                myLine.Rectangle.X -= 5
                myLine.Rectangle.Y -= 5
                myLine.Rectangle.Width += 10
                myLine.Rectangle.Height += 10

                'if tcpclint not connected then just paint legacy
                If frmBoard.myClient.tcpClient.Connected = True Then
                    ' When connected without the token, the line is neither previewed nor
                    ' committed.
                    If Token <> 1 Then
                        Exit Sub
                    End If
                End If

                ' Works like the circle: an empty endPoint means preview and invalidate the old
                ' and new areas; a set endPoint means commit.
                If endPoint = Nothing Then
                    If Not tempGraphicsLine Is Nothing Then
                        'Invalidate last
                        Invalidate(tempGraphicsLine.Rectangle)
                    End If
                    myLine.endPoint = e.Location
                    tempGraphicsLine = myLine
                    'Invalidate new
                    Invalidate(tempGraphicsLine.Rectangle)
                Else
                    ' The committed line ends at endPoint, which MouseUp fills from the release
                    ' position.
                    myLine.currPoint = endPoint
                    myLine.endPoint = endPoint
                    tempGraphics = myLine
                End If

            ' An arc takes two press-release cycles. The first press fixes the centre and the drag
            ' sets the radius. The first release stores endPoint. Buttonless moves and the second
            ' press then change the sweep, and the second release commits the arc.
            Case GraphicTools.ArcTool
                Dim myArc As New GraphicsArc()
                Dim distX, distY, distLeg As Short
                myArc.point0 = originPoint
                myArc.point1 = endPoint
                myArc.Width = GraphicSizeArc
                myArc.intAlphaBorder = frmBoard.sldAlphaArc.Value
                myArc.intAlphaFill = frmBoard.sldAlphaArc.Value
                myArc.BorderColor = frmBoard.lblArcColorBorder.BackColor
                myArc.Color = GraphicColor

                'if tcpclint not connected then just paint legacy
                If frmBoard.myClient.tcpClient.Connected = True Then
                    ' Without the token while connected, nothing is previewed for the arc.
                    If Token <> 1 Then
                        Exit Sub
                    End If
                End If

                ' Uses screen coordinates, where Y grows downward, so angles increase clockwise on
                ' screen. Negative results are shifted into the 0 to 359 range; for example, -90
                ' becomes 270.
                radians = Math.Atan2(e.Y - myArc.point0.Y, e.X - myArc.point0.X)
                angle = (radians * 180 / Math.PI)
                If angle < 0 Then
                    angle = 360 + angle
                End If
                Select Case True
                    ' Radius phase, while endPoint is still empty. The radius is the larger of the
                    ' two offsets, the start angle follows the pointer, and the sweep stays at 1
                    ' degree until the second phase.
                    Case myArc.point1 = Nothing
                        distX = Math.Abs(e.X - myArc.point0.X)
                        distY = Math.Abs(e.Y - myArc.point0.Y)
                        angleB = angle
                        If distX > distY Then
                            distLeg = distX
                        ElseIf distY > distX Then
                            distLeg = distY
                        Else
                            distLeg = distX
                        End If
                        myArc.InnerRect.X = myArc.point0.X - distLeg
                        myArc.InnerRect.Y = myArc.point0.Y - distLeg
                        myArc.InnerRect.Width = distLeg * 2
                        myArc.InnerRect.Height = distLeg * 2
                        intStart = angle
                        intSweep = 1
                        tempArcRectangle = myArc.InnerRect

                    ' Sweep phase: twice the angular distance from angleB. The eraser takes the
                    ' start as Angle minus half the sweep, so the arc spreads evenly on both sides
                    ' of Angle. The two corrections undo a wrap past 0 degrees. For angle 10 and
                    ' angleB 350, 680 becomes |370-350|*2 = 40. For angle 350 and angleB 10, 680
                    ' and then 1400 become |(350-360)-10|*2 = 40.
                    Case Not blnObjectComplete
                        intSweep = Math.Abs(angle - angleB) * 2
                        If intSweep > 360 Then
                            intSweep = Math.Abs((angle + 360) - angleB) * 2
                        End If
                        If intSweep > 360 Then
                            intSweep = Math.Abs((angle - 360) - angleB) * 2
                        End If
                End Select

                ' Every arc step takes its square and angles from the class fields, so after the
                ' first phase only the sweep changes.
                myArc.InnerRect = tempArcRectangle
                myArc.Sweep = intSweep
                myArc.Angle = intStart
                ' The repaint rectangle is set only once the square has a size, and then it is
                ' padded by 4 pixels on each side.
                If myArc.InnerRect.Width <> 0 And myArc.InnerRect.Height <> 0 Then
                    myArc.Rectangle = myArc.InnerRect
                    myArc.Rectangle.Width += 8
                    myArc.Rectangle.Height += 8
                    myArc.Rectangle.Offset(-4, -4)
                End If
                ' Until the second release, the arc only replaces the preview. At commit, arcs
                ' under 2 pixels across are dropped.
                If Not blnObjectComplete Then
                    tempGraphicsArc = myArc
                    Invalidate(tempGraphicsArc.Rectangle)
                Else
                    If myArc.InnerRect.Width < 2 Or myArc.InnerRect.Height < 2 Then
                        myArc = Nothing
                    End If
                    tempGraphics = myArc
                End If

            ' Icons have a fixed 25-pixel square centred on the click, named by the focused item
            ' in lvIcons. A click at (100,100) gives Rectangle (88,88,25,25). They commit at once
            ' and are never previewed.
            Case GraphicTools.IconTool
                Dim myIcon As New GraphicsIcon()
                Dim s As Integer = 25
                myIcon.strIconName = frmBoard.lvIcons.FocusedItem.ImageKey
                myIcon.currPoint = e.Location
                myIcon.Width = s
                myIcon.Rectangle.Location = e.Location
                myIcon.Rectangle.Width = s
                myIcon.Rectangle.Height = s
                myIcon.Rectangle.Offset(-(s / 2), -(s / 2))
                tempGraphics = myIcon

            ' Places the text dialog 15 pixels left of and 20 pixels above the click, in screen
            ' coordinates. ShowDialog blocks, so strInput is read only after the dialog closes.
            Case GraphicTools.TextTool
                'MoveFormToCursor
                Dim xy As New Point
                xy.X += -15
                xy.Y += -20
                frmText.Location = PointToScreen(e.Location) + xy
                frmText.ShowDialog()
                frmText.txtInput.Focus()

                ' An empty entry creates nothing. The token is handed back and the server is told
                ' Protocol.notDrawing, which ends the text gesture.
                If strInput <> "" Then
                    Dim myText As New GraphicsText()
                    myText.myString = strInput
                    myText.intFontSize = frmBoard.cboTextSize.Text
                    myText.currPoint = e.Location
                    myText.intAlpha = frmBoard.sldAlphaText.Value
                    myText.blnBold = frmBoard.chkBold.Checked
                    myText.blnItalic = frmBoard.chkItalic.Checked
                    myText.blnUnderline = frmBoard.chkUnderline.Checked
                    myText.Color = GraphicColor
                    ' Drawing sets Rectangle to the text's bounds: an eraser elsewhere leaves it.
                    Using b As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(b)
                        myText.Draw(g)
                    End Using
                    tempGraphics = myText
                    frmBoard.CountObjects()
                Else
                    Token = 0
                    frmBoard.SendtoServer(Protocol.notDrawing, Nothing)
                End If

            Case GraphicTools.EraserTool
                ' When connected, an erase with the token is sent as the Eraser tag followed by X
                ' and Y as 16-bit values before erasing locally. Without the token, nothing is
                ' erased. When offline, the erase is local only.
                If frmBoard.myClient.tcpClient.Connected = True Then
                    If Token = 1 Or GraphicTool = GraphicTools.IconTool Then
                        Dim myUplink As NetworkStream = frmBoard.myClient.tcpClient.GetStream()
                        Dim myBinWriter As New BinaryWriter(myUplink)
                        myBinWriter.Write(CByte(Protocol.Eraser))
                        myBinWriter.Write(CShort(e.X))
                        myBinWriter.Write(CShort(e.Y))
                        myBinWriter.Flush()
                        eraser(e.Location)
                    End If
                Else
                    eraser(e.Location)
                End If
        End Select

        ' Preview steps and dropped shapes leave tempGraphics as Nothing, so only real commits get
        ' past this check.
        If Not tempGraphics Is Nothing Then
            'if tcpclint is not connected then just paint legacy
            If frmBoard.myClient.tcpClient.Connected = True Then
                ' Without the token, a connected client discards a non-icon shape here, and it is
                ' not added to GraphicsItems either.
                If Token = 1 Or GraphicTool = GraphicTools.IconTool Then
                    'Send over net
                    Dim myUplink As NetworkStream = frmBoard.myClient.tcpClient.GetStream()
                    Dim myBinWriter As New BinaryWriter(myUplink)
                    ' Each message is a one-byte Protocol tag followed by its payload. A pen
                    ' segment has a fixed layout: a 32-bit ARGB colour, four 16-bit coordinates
                    ' and a one-byte width, 14 bytes in total. Coordinates must fit in Int16 and
                    ' the width in a byte, or the conversion throws.
                    Select Case GraphicTool
                        Case GraphicTools.PenTool
                            myBinWriter.Write(CByte(Protocol.Pen))
                            myBinWriter.Write(CInt(tempGraphics.Color.ToArgb))
                            myBinWriter.Write(CShort(tempGraphics.prevPoint.X))
                            myBinWriter.Write(CShort(tempGraphics.prevPoint.Y))
                            myBinWriter.Write(CShort(tempGraphics.currPoint.X))
                            myBinWriter.Write(CShort(tempGraphics.currPoint.Y))
                            myBinWriter.Write(CByte(tempGraphics.Width))
                            myBinWriter.Flush()
                        Case GraphicTools.LineTool
                            myBinWriter.Write(CByte(Protocol.Line))
                            bFormatter.Serialize(myUplink, tempGraphics)
                        Case GraphicTools.CircleTool
                            myBinWriter.Write(CByte(Protocol.Circle))
                            bFormatter.Serialize(myUplink, tempGraphics)
                        Case GraphicTools.ArcTool
                            myBinWriter.Write(CByte(Protocol.Arc))
                            bFormatter.Serialize(myUplink, tempGraphics)
                        ' A text item is placed in one step, so the token is released right after
                        ' it is sent.
                        Case GraphicTools.TextTool
                            myBinWriter.Write(CByte(Protocol.Text))
                            bFormatter.Serialize(myUplink, tempGraphics)
                            Token = 0
                            frmBoard.SendtoServer(Protocol.notDrawing, Nothing)
                        Case GraphicTools.IconTool
                            myBinWriter.Write(CByte(Protocol.Icon))
                            bFormatter.Serialize(myUplink, tempGraphics)
                    End Select
                    'add to array and invalidate
                    GraphicsItems.Add(tempGraphics)
                    Invalidate(tempGraphics.Rectangle)
                End If
            Else
                'if tcpcleint is not connected then paint done legacy
                'add to array and invalidate
                GraphicsItems.Add(tempGraphics)
                Invalidate(tempGraphics.Rectangle)
            End If
        End If
    End Sub

    ''' <summary>
    ''' For the left button while connected, drawing needs an unlocked board, a person allowed to
    ''' draw and a loaded image. Otherwise the press is ignored. Every tool except the icon tool
    ''' first sends Protocol.isDrawing. The method then sets the tool's origin and calls
    ''' DoMousePaint once, so a plain click also paints or previews.
    ''' </summary>
    Private Sub DrawingBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown

        Select Case e.Button
            Case MouseButtons.Left
                'if set to server
                If frmBoard.myClient.tcpClient.Connected = True Then
                    'permission check
                    If frmBoard.BoardLock = False And frmBoard.myPerson.CanDraw = True And Not Image Is Nothing Then
                        'if not an icon tool, ask for the token
                        If Not GraphicTool = GraphicTools.IconTool Then
                            frmBoard.SendtoServer(Protocol.isDrawing, Nothing)
                        End If
                    Else
                        Exit Sub
                    End If
                End If

                'Sub to set the origin of all the drawings
                Select Case GraphicTool
                    Case GraphicTools.PenTool
                        prevPoint = e.Location
                    Case GraphicTools.LineTool
                        originPoint = e.Location
                    Case GraphicTools.CircleTool
                        originPoint = e.Location
                    Case GraphicTools.ArcTool
                        'Complete first arc before starting a new one
                        If originPoint.IsEmpty Then originPoint = e.Location
                    Case GraphicTools.IconTool
                        ' The icon tool needs a selection in lvIcons; without one, the press does
                        ' nothing.
                        If frmBoard.lvIcons.SelectedItems.Count = 0 Then Exit Sub
                    Case Else
                        prevPoint = e.Location
                End Select
                DoMousePaint(e)

            Case MouseButtons.Right
                'Changing these two vars allows the box to move
                prevPos = PointToScreen(e.Location)
                tempCurs = Cursor
                Cursor = System.Windows.Forms.Cursors.NoMove2D
        End Select
    End Sub

    Private Sub DrawingBox_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' A Static local, so the throttle count survives between move events.
        Static intCounter As Integer = 1
        Select Case e.Button
            Case MouseButtons.Left
                'Throttles the drawing on mouse move
                If intCounter > DrawThrottle Then
                    'Icon insertion doesn't need a screen refresh
                    If Not GraphicTool = GraphicTools.IconTool Then
                        'The origin of the drawing needs to be reset on the when performing a move when
                        'starting a drawing in this manner. Otherwise the initial drawing point is the origin.
                        If prevPoint.IsEmpty Then prevPoint = e.Location
                        DoMousePaint(e)
                    End If
                    intCounter = 1
                Else
                    intCounter += 1
                End If

            Case MouseButtons.Right

                'Do the checking here to set the map back on screen

                Dim MovePoint As Point = PointToScreen(e.Location)
                'Performs the map translocation
                Location = New Point(Location.X + (MovePoint.X - prevPos.X), Location.Y + (MovePoint.Y - prevPos.Y))
                Refresh()
                prevPos = MovePoint
                CheckMapPos()

            Case MouseButtons.None
                ' With no button held, only the arc's second phase follows the pointer, so that
                ' the sweep preview tracks it.
                If GraphicTool = GraphicTools.ArcTool And Not endPoint.IsEmpty Then
                    DoMousePaint(e)
                End If

        End Select
    End Sub

    ''' <summary>
    ''' A release finishes the gesture. Line and circle commit with endPoint set. The arc either
    ''' enters its sweep phase or commits. Then all gesture state is reset, the token is handed
    ''' back, the board is repainted and the objects are recounted.
    ''' </summary>
    Private Sub DrawingBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                'Finishes off the last point of a polygon drawing
                Select Case GraphicTool
                    Case GraphicTools.PenTool

                    Case GraphicTools.LineTool
                        endPoint = e.Location
                        DoMousePaint(e)

                    Case GraphicTools.CircleTool
                        endPoint = e.Location
                        DoMousePaint(e)

                    Case GraphicTools.ArcTool
                        'check token availability
                        If frmBoard.myClient.tcpClient.Connected = True Then
                            ' When connected without the token, the arc gesture is dropped by
                            ' clearing its points, so the next press starts a fresh centre.
                            If Token = 0 Then
                                ' if token not available then resint all and exit sub
                                originPoint = New Point
                                endPoint = New Point
                                prevPoint = New Point
                                Exit Sub
                            End If
                        End If

                        ' The first release fixes the radius and starts the sweep phase. Exiting
                        ' early keeps originPoint and endPoint for the next press.
                        If endPoint.IsEmpty Then
                            endPoint = e.Location
                            DoMousePaint(e)
                            Exit Sub
                        Else
                            blnObjectComplete = True
                            DoMousePaint(e)
                        End If
                End Select

                prevPoint = New Point
                originPoint = New Point
                endPoint = New Point
                tempGraphicsLine = Nothing
                tempGraphicsArc = Nothing
                tempGraphicsCircle = Nothing
                blnObjectComplete = False

                'if set to server then send star drawng and request the token
                'the standard lock, dodrawing etc routines are in effect when the left button is down
                'the procedure is invoked on mouse up and the token returned.

                If Token = 1 Then
                    Token = 0
                    frmBoard.SendtoServer(Protocol.notDrawing, Nothing)
                End If
                ' Pending events are processed and then the board is repainted at once, so cleared
                ' previews disappear before the objects are recounted.
                Application.DoEvents()
                Refresh()
                frmBoard.CountObjects()

            Case MouseButtons.Right
                Cursor = tempCurs
                CheckMapPos()

        End Select
    End Sub

    ''' <summary>
    ''' Clamps the box against DContainer on each axis. A box larger than the container may not
    ''' leave a gap: with container width 800 and box width 1000, Left 50 becomes 0 and Left -300
    ''' (Right 700) becomes -200. A smaller box must stay fully inside, with Left between 0 and
    ''' container width minus box width.
    ''' </summary>
    Public Sub CheckMapPos()
        If Width > frmBoard.DContainer.Width Then
            If Left > 0 Then Left = 0
            If Right < frmBoard.DContainer.Width Then Left = frmBoard.DContainer.Width - Width
        Else
            If Left < 0 Then Left = 0
            If Right > frmBoard.DContainer.Width Then Left = frmBoard.DContainer.Width - Width
        End If
        If Height > frmBoard.DContainer.Height Then
            If Top > 0 Then Top = 0
            If Bottom < frmBoard.DContainer.Height Then Top = frmBoard.DContainer.Height - Height
        Else
            If Top < 0 Then Top = 0
            If Bottom > frmBoard.DContainer.Height Then Top = frmBoard.DContainer.Height - Height
        End If
    End Sub

    ''' <summary>
    ''' Erases with a 10x10 square centred on pt. Any item whose Rectangle meets the square is a
    ''' candidate. Arcs, lines and circles then need a finer shape test; every other item is removed
    ''' on the rectangle hit alone.
    ''' </summary>
    Public Sub eraser(ByVal pt As Point)

        Dim myRect As Rectangle
        myRect.Location = pt
        myRect.Width = 10
        myRect.Height = 10
        myRect.Offset(-5, -5)
        Try
            Dim i As Integer
            For i = 0 To GraphicsItems.Count - 1 Step 1
                ' Removals shrink the list while the For bound stays fixed. This guard stops the
                ' loop at the new end, and the i - 1 after each removal re-checks the index that
                ' now holds the next item.
                If i > GraphicsItems.Count - 1 Then Exit For
                Dim gi As GraphicsItem = GraphicsItems(i)
                If myRect.IntersectsWith(gi.Rectangle) = True Then
                    'select the shape/s
                    Select Case True
                        Case TypeOf (gi) Is GraphicsArc
                            Dim myArc As GraphicsArc = CType(gi, GraphicsArc)
                            'calculate the distance
                            Dim _distance As Integer
                            ' The sum of squares and its square root are both stored as Integer,
                            ' so the distance to the centre is a whole number of pixels.
                            _distance = Math.Pow(Math.Abs(pt.X - myArc.point0.X), 2) + Math.Pow(Math.Abs(pt.Y - myArc.point0.Y), 2)
                            _distance = Math.Pow(_distance, 1 / 2)

                            'calculate the angle
                            Dim radians As Double = Math.Atan2(pt.Y - myArc.point0.Y, pt.X - myArc.point0.X)
                            Dim myangle As Integer = (radians * 180 / Math.PI)
                            If myangle < 0 Then
                                myangle = 360 + myangle
                            End If
                            'Calculate start and stop angles
                            Dim intStart As Integer = myArc.Angle - Math.Round(myArc.Sweep / 2)
                            If intStart < 0 Then
                                intStart = intStart + 360
                            End If
                            Dim intStop As Integer = intStart + myArc.Sweep
                            ' Handles arcs that cross 0 degrees. For Angle 10 and Sweep 40, the
                            ' start is -10, which becomes 350, and the stop is 390. Because 360 -
                            ' 350 is less than 40, pointer angles under 30 get 360 added, so a
                            ' pointer at 5 degrees counts as 365 and falls inside (350, 390).
                            If 360 - intStart < myArc.Sweep Then
                                If myangle < myArc.Sweep - (360 - intStart) Then
                                    myangle = myangle + 360
                                End If
                            End If

                            'compare
                            If myangle > intStart And myangle < intStop And _distance <= (myArc.InnerRect.Width / 2) Then
                                GraphicsItems.Remove(gi)
                                Invalidate(gi.Rectangle)
                                i = i - 1
                            End If
                        Case TypeOf (gi) Is GraphicsLine
                            Dim myLine As GraphicsLine = CType(gi, GraphicsLine)
                            'calculate the line angle
                            'calculate angle AB
                            Dim radiansAB As Double = Math.Atan2(myLine.endPoint.Y - myLine.originPoint.Y, myLine.endPoint.X - myLine.originPoint.X)
                            Dim AngleAB As Integer = (radiansAB * 180 / Math.PI)
                            If AngleAB < 0 Then
                                AngleAB = 360 + AngleAB
                            End If
                            'calculate angle BA
                            Dim radiansBA As Double = Math.Atan2(myLine.originPoint.Y - myLine.endPoint.Y, myLine.originPoint.X - myLine.endPoint.X)
                            Dim AngleBA As Integer = (radiansBA * 180 / Math.PI)
                            If AngleBA < 0 Then
                                AngleBA = 360 + AngleBA
                            End If

                            'calculate the point angle for A
                            Dim radiansPA As Double = Math.Atan2(pt.Y - myLine.originPoint.Y, pt.X - myLine.originPoint.X)
                            Dim AngleR As Integer = (radiansPA * 180 / Math.PI)
                            If AngleR < 0 Then
                                AngleR = 360 + AngleR
                            End If
                            'calculate the point angle for B
                            Dim radiansPB As Double = Math.Atan2(pt.Y - myLine.endPoint.Y, pt.X - myLine.endPoint.X)
                            Dim AngleRV As Integer = (radiansPB * 180 / Math.PI)
                            If AngleRV < 0 Then
                                AngleRV = 360 + AngleRV
                            End If

                            'compare
                            If AngleAB = AngleR Or AngleBA = AngleRV Then
                                GraphicsItems.Remove(gi)
                                Invalidate(gi.Rectangle)
                                i = i - 1
                            End If

                        Case TypeOf (gi) Is GraphicsCircle
                            Dim myCircle As GraphicsCircle = CType(gi, GraphicsCircle)
                            'calculate the distance between the distance and centerpoint
                            Dim _distance As Integer
                            _distance = Math.Pow(Math.Abs(pt.X - myCircle.prevPoint.X), 2) + Math.Pow(Math.Abs(pt.Y - myCircle.prevPoint.Y), 2)
                            _distance = Math.Pow(_distance, 1 / 2)

                            ' prevPoint holds the circle's centre, so any point inside the disk of
                            ' radius DistLeg erases it.
                            If _distance <= myCircle.DistLeg Then
                                GraphicsItems.Remove(gi)
                                Invalidate(gi.Rectangle)
                                i = i - 1
                            End If
                        ' Pen segments, icons, text and any other item are removed as soon as
                        ' their rectangle meets the eraser square.
                        Case Else
                            GraphicsItems.Remove(gi)
                            Invalidate(gi.Rectangle)
                            i = i - 1
                    End Select

                End If
            Next
        Catch myE As Exception
            ' Any error during the sweep stops the erase and is shown in a message box.
            MsgBox("Erase error" & myE.Message)
        End Try
    End Sub

    Private Sub DrawingBox_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDoubleClick
        If GraphicTool = GraphicTools.LineTool Then
            If e.Button = MouseButtons.Left Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' Redraws only the items whose Rectangle meets the clip area, in list order, then the preview
    ''' for the current tool. Previews of other tools are not drawn.
    ''' </summary>
    Private Sub DrawingBox_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Try
            'Display the GraphicsItems collection.
            For Each gi As GraphicsItem In GraphicsItems
                If e.ClipRectangle.IntersectsWith(gi.Rectangle) Then
                    'Paint it if overlapped
                    gi.Draw(e.Graphics)
                End If
            Next

            'This displays the Temp Rectangle.
            If GraphicTool = GraphicTools.ArcTool Or GraphicTool = GraphicTools.LineTool Or GraphicTool = GraphicTools.CircleTool Then
                Select Case GraphicTool
                    Case GraphicTools.LineTool
                        If Not tempGraphicsLine Is Nothing Then
                            If e.ClipRectangle.IntersectsWith(tempGraphicsLine.Rectangle) Then
                                tempGraphicsLine.Draw(e.Graphics)
                            End If
                        End If
                    Case GraphicTools.CircleTool
                        If Not tempGraphicsCircle Is Nothing Then
                            If e.ClipRectangle.IntersectsWith(tempGraphicsCircle.Rectangle) Then
                                tempGraphicsCircle.Draw(e.Graphics)
                            End If
                        End If
                    Case GraphicTools.ArcTool
                        If Not tempGraphicsArc Is Nothing Then
                            If e.ClipRectangle.IntersectsWith(tempGraphicsArc.Rectangle) Then
                                tempGraphicsArc.Draw(e.Graphics)
                            End If
                        End If
                End Select
            End If

        Catch myEx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rescales by the ratio of the new factor to the current one: going from 2 to 3 gives 1.5, and
    ''' from 2 to 1 gives 0.5. The box size and each item's type-specific points and sizes are
    ''' scaled here, then the item's own Zoom runs. Because each step rounds to integers, repeated
    ''' zooming can drift by a pixel.
    ''' </summary>
    Public Sub Zoom(ByVal z As Byte)

        Dim fZoom As Single = CSng(z / ZoomF)

        Width = CInt(Width * fZoom)
        Height = CInt(Height * fZoom)

        'loop through all graphic elements and resize accordingly
        For Each gi As GraphicsItem In GraphicsItems

            Select Case True
                Case TypeOf (gi) Is GraphicsLine
                    Dim myLine As GraphicsLine = CType(gi, GraphicsLine)
                    With myLine
                        'Alter the Variables accordingly
                        .originPoint.X = CInt(.originPoint.X * fZoom)
                        .originPoint.Y = CInt(.originPoint.Y * fZoom)
                        .endPoint.X = CInt(.endPoint.X * fZoom)
                        .endPoint.Y = CInt(.endPoint.Y * fZoom)
                    End With

                Case TypeOf (gi) Is GraphicsArc
                    Dim myArc As GraphicsArc = CType(gi, GraphicsArc)
                    With myArc
                        .point0.X = CInt(.point0.X * fZoom)
                        .point0.Y = CInt(.point0.Y * fZoom)
                        .point1.X = CInt(.point1.X * fZoom)
                        .point1.Y = CInt(.point1.Y * fZoom)
                        .InnerRect.X = CInt(.InnerRect.X * fZoom)
                        .InnerRect.Y = CInt(.InnerRect.Y * fZoom)
                        .InnerRect.Width = CInt(.InnerRect.Width * fZoom)
                        .InnerRect.Height = CInt(.InnerRect.Height * fZoom)
                    End With
                Case TypeOf (gi) Is GraphicsCircle
                    Dim myCircle As GraphicsCircle = CType(gi, GraphicsCircle)
                    With myCircle
                        .InnerRect.X = CInt(.InnerRect.X * fZoom)
                        .InnerRect.Y = CInt(.InnerRect.Y * fZoom)
                        .InnerRect.Width = CInt(.InnerRect.Width * fZoom)
                        .InnerRect.Height = CInt(.InnerRect.Height * fZoom)
                        .DistLeg = CInt(.DistLeg * fZoom)
                    End With
                Case TypeOf (gi) Is GraphicsText
                    Dim myText As GraphicsText = CType(gi, GraphicsText)
                    With myText
                        .intFontSize = CInt(.intFontSize * fZoom)
                    End With
            End Select
            gi.Zoom(fZoom)
        Next
        ' Recorded last, so the next call measures from the factor that was just applied.
        ZoomF = z
        CheckMapPos()
    End Sub

    ''' <summary>
    ''' Passing an empty string only clears the image. Otherwise the file is loaded, the box is
    ''' resized to it, the current zoom is re-applied, the box is clamped and frmBoard.EraseAll is
    ''' called.
    ''' </summary>
    Friend Sub LoadMap(ByVal strMap As String)
        'Dispose of image in box
        'Sub is in place to allow for the empty load subs so that by calling
        'LoadMap with no arguments (sendtoserver) a slient image clear happens locally
        If Not Image Is Nothing Then
            Image.Dispose()
            Image = Nothing
        End If
        Application.DoEvents()

        If strMap <> "" Then
            ' Backslashes are replaced with the platform separator so stored paths resolve on any
            ' OS.
            Using myMap As New Bitmap(strMap.Replace("\", Path.DirectorySeparatorChar))
                Dim myPicMap As Bitmap
                ' The file bitmap is copied into a new 32bpp RGB bitmap before its Using block
                ' disposes it. The displayed image is therefore independent of the file, because
                ' GDI+ keeps a file-backed Bitmap bound to its file.
                myPicMap = New Bitmap(myMap.Width, myMap.Height, Imaging.PixelFormat.Format32bppRgb)
                Width = myMap.Width
                Height = myMap.Height

                Using g As Graphics = Graphics.FromImage(myPicMap)
                    g.DrawImage(myMap, 0, 0, myMap.Width, myMap.Height)
                    Image = myPicMap
                End Using
            End Using
        End If

        'reset zoom to 1
        If ZoomF <> 1 Then
            Dim SaveZoom As Short = ZoomF
            'resetzoom
            ZoomF = 1
            'backzoom
            Zoom(SaveZoom)
        End If
        CheckMapPos()

        'Erase all
        frmBoard.EraseAll()
    End Sub

    ''' <summary>
    ''' Drops the token and tells the server Protocol.notDrawing.
    ''' </summary>
    Public Sub ServerRevoker()
        'Token revocation and permissions revocation so that software must turn itself back on again when load map is complete
        Token = 0
        Application.DoEvents()
        frmBoard.SendtoServer(Protocol.notDrawing, Nothing)
    End Sub

    ''' <summary>
    ''' Only clears the token; nothing is sent to the server.
    ''' </summary>
    Public Sub UploadRequest()
        'Request for the upload token on server we set this to 0
        Token = 0
    End Sub

    ''' <summary>
    ''' Turns the whole box, and with it all mouse drawing, on or off.
    ''' </summary>
    Public Sub BoxEnabled(ByVal [bool] As Boolean)
        Enabled = [bool]
    End Sub

End Class
