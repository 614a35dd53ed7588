Imports QuateTra

''' <summary>
''' Calls GraphicsPen.SetPoint directly, without the board.
''' </summary>
Public Class ItemsTests

    <Fact>
    Public Sub SetPointHoldsBothPointsWidenedByThePenWidth()
        Dim pen As New GraphicsPen()
        pen.prevPoint = New Point(30, 10)
        pen.SetPoint(10, 40, 4, Color.Red, True)
        Assert.Equal(New Point(10, 40), pen.currPoint)
        ' The bounds span prevPoint (30,10) and the new point (10,40), grown by the width 4 on
        ' every side: 10-4=6, 10-4=6, 30+4=34, 40+4=44.
        Assert.Equal(Rectangle.FromLTRB(6, 6, 34, 44), pen.Rectangle)
        Assert.Equal(Color.Red, pen.Color)
        Assert.Equal(4, pen.Width)
    End Sub

End Class
