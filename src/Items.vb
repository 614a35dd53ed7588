' Defines the serializable shapes a board draws, each overriding Draw to paint itself onto the
' Graphics it is handed. The abstract base holds the shared state: colour, fill flag, bounding
' Rectangle, start and end points and pen width. SetPoint fills that state once the end point is
' known, and Zoom rescales it in place. Subclasses add their own fields, such as alpha bytes,
' inner rectangles, caps, text or an icon key, and read them only inside their own Draw.
Option Strict On
Option Explicit On
Imports System.Drawing.Drawing2D

<Serializable()> Public MustInherit Class GraphicsItem

    Public Color As Color
    Public IsFilled As Boolean
    Public Rectangle As Rectangle
    ''' <summary>
    ''' SetPoint reads prevPoint as the item's start point, so prevPoint must be set before SetPoint
    ''' is called. currPoint is the end point that SetPoint writes.
    ''' </summary>
    Public prevPoint As Point
    Public currPoint As Point
    Public Width As Integer

    Public MustOverride Sub Draw(ByVal graphics As Graphics)

    ''' <summary>
    ''' Each coordinate and size is multiplied by f and rounded with CInt, which rounds halves to
    ''' even. Zooming by 0.5 and then by 2 can therefore change odd values: X=5 becomes 2.5, rounds
    ''' to 2, and then doubles to 4.
    ''' </summary>
    Public Sub Zoom(ByVal f As Single)

        prevPoint.X = CInt(prevPoint.X * f)
        prevPoint.Y = CInt(prevPoint.Y * f)

        currPoint.X = CInt(currPoint.X * f)
        currPoint.Y = CInt(currPoint.Y * f)

        Rectangle.X = CInt(Rectangle.X * f)
        Rectangle.Y = CInt(Rectangle.Y * f)
        Rectangle.Width = CInt(Rectangle.Width * f)
        Rectangle.Height = CInt(Rectangle.Height * f)

        Width = CInt(Width * f)

    End Sub

    ''' <summary>
    ''' Ends the item at (x, y): Rectangle holds prevPoint to currPoint, widened by the pen width.
    ''' </summary>
    Public Sub SetPoint(ByVal x As Integer, ByVal y As Integer, ByVal size As Integer, ByVal clr As Color, ByVal filled As Boolean)
        currPoint = New Point(x, y)
        Width = size
        Color = clr
        IsFilled = filled
        ' Using Min and Max keeps the rectangle's width and height non-negative whatever the drag
        ' direction. For example, prevPoint (50,40) with x,y = (10,60) gives left 10, top 40, and
        ' a size of 40x20.
        Rectangle = System.Drawing.Rectangle.FromLTRB(Math.Min(prevPoint.X, x), Math.Min(prevPoint.Y, y), _
            Math.Max(prevPoint.X, x), Math.Max(prevPoint.Y, y))
        ' Inflate moves every edge out by size. With size 3, the 40x20 rectangle at (10,40)
        ' becomes 46x26 at (7,37), so the pen stroke stays inside the bounds.
        Rectangle.Inflate(size, size)
    End Sub

End Class

''' <summary>
''' Marks where a replay pauses. It draws nothing.
''' </summary>
<Serializable()> Public Class StopPoint
    Inherits GraphicsItem

    Public Overrides Sub Draw(ByVal graphics As Graphics)
    End Sub

End Class
<Serializable()> Public Class GraphicsArc
    Inherits GraphicsItem

    Public point0 As Point
    Public point1 As Point
    ''' <summary>
    ''' Angle is the direction the pie points to and Sweep its opening, both in degrees as GDI+ pie
    ''' calls take them.
    ''' </summary>
    Public Angle As Short
    Public Sweep As Short
    Public intAlphaBorder As Byte
    Public intAlphaFill As Byte
    Public BorderColor As Color
    Public InnerRect As Rectangle

    Public Overrides Sub Draw(ByVal graphics As Graphics)

        Using newPen = New Pen(Me.BorderColor)

            ' The border and the fill take separate alpha bytes, so each can have its own
            ' transparency. Any alpha already in BorderColor or Color is replaced.
            newPen.Color = Color.FromArgb(intAlphaBorder, newPen.Color)
            newPen.Width = Width

            Using newBrush As SolidBrush = New SolidBrush(Me.Color)
                newBrush.Color = Color.FromArgb(intAlphaFill, newBrush.Color)

                Dim StartAngleF As Single

                ' Subtracting half the sweep centres the pie on Angle. Angle 90 with Sweep 60
                ' starts at 60 and spans 60 to 120 degrees. An odd sweep of 45 halves to 22.5,
                ' which Math.Round takes to 22.
                StartAngleF = CSng(Angle - System.Math.Round((Sweep / 2)))
                graphics.DrawPie(newPen, InnerRect, StartAngleF, Sweep)
                ' The fill is painted after the border, so it covers the inner half of the border
                ' stroke.
                graphics.FillPie(newBrush, InnerRect, StartAngleF, Sweep)
            End Using
        End Using
    End Sub

End Class

<Serializable()>Public Class GraphicsCircle
    Inherits GraphicsItem

    Public intAlpha As Byte
    Public borderColor As Color
    Public InnerRect As Rectangle
    Public DistLeg As Integer

    Public Overrides Sub Draw(ByVal graphics As Graphics)

        Using newPen = New Pen(Me.borderColor)

            newPen.Color = Color.FromArgb(intAlpha, newPen.Color)
            newPen.Width = Width

            ' Unlike the arc, one alpha byte serves both the border and the fill.
            Using newBrush = New SolidBrush(Color.FromArgb(intAlpha, Me.Color))


                graphics.DrawEllipse(newPen, InnerRect)
                graphics.FillEllipse(newBrush, InnerRect)

            End Using
        End Using
    End Sub

End Class

<Serializable()>Public Class GraphicsLine
    Inherits GraphicsItem

    Public originPoint As Point
    Public endPoint As Point
    Public intAlpha As Integer
    Public btStartCap As Byte = 0
    Public btEndCap As Byte = 0
    Public btLineStyle As Byte = 0

    Public Overrides Sub Draw(ByVal graphics As Graphics)

        Using newPen = New Pen(Me.Color)

            ' The bytes are cast straight to GDI+ enum values. The default of 0 gives LineCap.Flat
            ' and DashStyle.Solid.
            newPen.StartCap = CType(btStartCap, LineCap)
            newPen.EndCap = CType(btEndCap, LineCap)
            newPen.DashStyle = CType(btLineStyle, DashStyle)
            newPen.LineJoin = Drawing2D.LineJoin.Round
            newPen.Width = Width
            ' Color.FromArgb throws if intAlpha is outside 0 to 255.
            newPen.Color = Color.FromArgb(intAlpha, newPen.Color)

            graphics.DrawLine(newPen, originPoint, endPoint)
        End Using
    End Sub


End Class
<Serializable()>Public Class GraphicsPen
    Inherits GraphicsItem

    Public Overrides Sub Draw(ByVal graphics As Graphics)

        Using newPen = New Pen(Me.Color)

            newPen.EndCap = Drawing2D.LineCap.Round
            newPen.Width = Width
            newPen.LineJoin = Drawing2D.LineJoin.Round

            ' A click with no movement has equal points, so it is drawn as a filled dot with a
            ' diameter of Width instead of a line.
            If prevPoint = currPoint Then
                Using newBrush As SolidBrush = New SolidBrush(Me.Color)
                    Dim d As Single = Me.Width
                    ' The dot is centred on currPoint using floating division. Width 5 at (20,20)
                    ' fills a 5x5 circle from (17.5,17.5).
                    graphics.FillEllipse(newBrush, CSng(currPoint.X - Me.Width / 2), CSng(currPoint.Y - Me.Width / 2), d, d)
                End Using

            Else
                graphics.DrawLine(newPen, prevPoint, currPoint)
            End If
        End Using

    End Sub

End Class
<Serializable()>Public Class GraphicsText
    Inherits GraphicsItem

    Public myString As String
    Public intFontSize As Integer
    Public blnBold As Boolean
    Public blnItalic As Boolean
    Public blnUnderline As Boolean
    Public intAlpha As Integer

    Public Overrides Sub Draw(ByVal graphics As Graphics)

        'initialise the font style attributes to a default value of regular.
        Dim FontStyle As FontStyle
        FontStyle = FontStyle.Regular
        If blnBold = False And blnItalic = False And blnUnderline = False Then
            FontStyle = FontStyle.Regular
        Else
            If blnBold = True Then FontStyle = FontStyle Or FontStyle.Bold
            If blnItalic = True Then FontStyle = FontStyle Or FontStyle.Italic
            If blnUnderline = True Then FontStyle = FontStyle Or FontStyle.Underline
        End If

        '------------- Specifies a new font  ---------------------
        'arguments - font family, emSize (size in specified units)
        '   style - add bold/italic etc with "New FontStyle(FontStyle.Bold Or FontStyle.Italic) 
        '           - default style is Regular if none is specified
        '-----------------------------------------------------------

        Using newFont As Font = New Font("Arial", intFontSize, FontStyle, GraphicsUnit.Pixel)
            '------------------------------------------------------
            'Enclose this statement in a using block to make sure this object is disposed.
            '-------------------------------------------------------------------

            Using strFormat = New StringFormat()
                strFormat.Alignment = StringAlignment.Near
                strFormat.LineAlignment = StringAlignment.Center

                Using newBrush As SolidBrush = New SolidBrush(Color.FromArgb(intAlpha, Me.Color))

                    Dim stringSize As SizeF 'stores the size the string proposes to be drawn at.

                    stringSize = graphics.MeasureString(myString, newFont)
                    ' Rectangle is rebuilt from the measured text on every draw, so it follows
                    ' changes to the string or the font size.
                    Me.Rectangle.Location = Me.currPoint
                    Me.Rectangle.Size = stringSize.ToSize
                    ' LineAlignment.Center draws the text vertically centred on currPoint, so the
                    ' bounds are shifted up by half the height. A height of 20 at y=100 gives a
                    ' top of 90.
                    Me.Rectangle.Offset(0, -CInt(stringSize.Height / 2))

                    graphics.DrawString(myString, newFont, newBrush, currPoint, strFormat)

                End Using
            End Using
        End Using
    End Sub
End Class

<Serializable()>Public Class GraphicsIcon
    Inherits GraphicsItem

    ''' <summary>
    ''' Names the image to fetch from frmBoard.imgListIcons when the icon is drawn.
    ''' </summary>
    Friend strIconName As String

    Public Overrides Sub Draw(ByVal graphics As Graphics)

        ' The image list hands out a new copy of the icon each time, disposed after this draw.
        Using bmpMod As Image = frmBoard.imgListIcons.Images(Me.strIconName)

            ' The icon is stretched to Rectangle, which Zoom scales; an icon of a pack that is
            ' not picked now has no image in the list and is left out.
            If bmpMod IsNot Nothing Then graphics.DrawImage(bmpMod, Rectangle)
        End Using
    End Sub

End Class
