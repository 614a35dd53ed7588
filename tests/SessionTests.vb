Imports QuateTra

''' <summary>
''' Runs SessionServer on a port of its own for each test, with Member objects as raw protocol
''' clients, and checks the server's relaying and token rules; the later tests put the board itself
''' into a session, first as host and then as a member. Member.Read skips any message with another
''' code, so each assertion sees the first message of the code it asks for.
''' </summary>
Public Class SessionTests

    ''' <summary>
    ''' These 13 raw bytes are the length that Member.Read takes for a Pen message, and they are
    ''' sent as they are, with no formatter.
    ''' </summary>
    Private Shared ReadOnly Pen() As Byte = {255, 0, 0, 255, 10, 0, 10, 0, 50, 0, 60, 0, 3}

    <Fact>
    Public Sub TheTokenGoesToOneMemberAtATime()
        Dim server As New SessionServer(5711)
        server.Start()
        ' The first to join is admin: b connects once a has its Person.
        Using a As New Member(5711, "a")
            Assert.True(CType(a.Read(Protocol.Person), Person).IsAdmin)
            Using b As New Member(5711, "b")
                Dim bob As Person = b.Read(Protocol.Person)
                Assert.False(bob.IsAdmin)
                a.Send(Protocol.isDrawing)
                ' When a asks for the token, both members get isDrawing carrying a's ID, 1, as an
                ' Int16.
                Assert.Equal(1S, b.Read(Protocol.isDrawing))
                Assert.Equal(1S, a.Read(Protocol.isDrawing))
                b.Send(Protocol.isDrawing)
                b.Send(Protocol.notDrawing)
                a.Send(Protocol.notDrawing)
                ' b's request and release while a holds the token send a nothing that a reads
                ' first, so the first notDrawing a reads is its own release, with ID 1.
                Assert.Equal(1S, a.Read(Protocol.notDrawing))
                b.Send(Protocol.isDrawing)
                ' Once the token is free, b's request succeeds and a sees b's ID.
                Assert.Equal(bob.ID, a.Read(Protocol.isDrawing))
            End Using
        End Using
        server.Stop()
    End Sub

    <Fact>
    Public Sub DrawingsGoToTheOthersAndClearingOnlyFromTheAdmin()
        Dim server As New SessionServer(5712)
        server.Start()
        Using a As New Member(5712, "a")
            a.Read(Protocol.Person)
            Using b As New Member(5712, "b")
                b.Read(Protocol.Person)
                ' b is not the admin: its EraseAll and Zoom are sent here, and the later reads
                ' check what actually reaches the other members.
                b.Send(Protocol.EraseAll)
                b.Send(Protocol.Zoom, New Byte() {2})
                b.Send(Protocol.Pen, Pen)
                Assert.Equal(Pen, a.Read(Protocol.Pen))
                a.Send(Protocol.EraseAll)
                b.Send(Protocol.Eraser, New Byte() {1, 0, 2, 0})
                Assert.Equal(New Byte() {1, 0, 2, 0}, a.Read(Protocol.Eraser))
                ' The EraseAll that b reads is the one sent by admin a.
                Assert.Equal(Protocol.EraseAll, b.Read(Protocol.EraseAll))
                a.Send(Protocol.Strat, New Strat With {.Pack = "900", .Map = "plain.png", .StratObjects = New ArrayList})
                ' A Strat reaches every member, the sender a included.
                Assert.Equal("plain.png", CType(a.Read(Protocol.Strat), Strat).Map)
                Assert.Equal("plain.png", CType(b.Read(Protocol.Strat), Strat).Map)
            End Using
        End Using
        server.Stop()
    End Sub

    <Fact>
    Public Sub TheBoardHostsASessionThatAMemberJoins()
        PickMap("Plain")
        Ui(Sub()
               Form.mnuHostSession.PerformClick()
               Form.txtHostUsername.Text = "host"
               Form.txtPort.Text = "5713"
               ' Hosting starts a server on port 5713 and connects the board to it as the first
               ' member, which makes it the admin.
               Form.btnStartServer.PerformClick()
               Assert.True(Form.myClient.tcpClient.Connected)
               Assert.True(Form.myPerson.IsAdmin)
           End Sub)
        Assert.True(WaitFor(Function() Form.myPerson.Name = "host"))
        Using guest As New Member(5713, "guest")
            Try
                ' The guest joins second and gets ID 2.
                Assert.Equal(2S, CType(guest.Read(Protocol.Person), Person).ID)
                Assert.True(WaitFor(Function() Form.grdUsers.Rows.Count = 2))
                Ui(Sub()
                       Form.toolClear.PerformClick()
                       Form.toolLine.PerformClick()
                       ' A MouseDown with a drawing tool asks for the token, and the check after
                       ' it waits until the token holds the host's ID, 1.
                       Mouse(Form.DrawingBox1, "MouseDown", 10, 10)
                   End Sub)
                Assert.True(WaitFor(Function() Form.DrawingBox1.Token = 1))
                Ui(Sub() Stroke(10, 10, 100, 10))
                ' The guest first gets the EraseAll sent by the host's Clear, then the line.
                Assert.Equal(Protocol.EraseAll, guest.Read(Protocol.EraseAll))
                Assert.Equal(New Point(100, 10), CType(guest.Read(Protocol.Line), GraphicsLine).endPoint)
                ' The admin replays the board in a session too, pausing at its stop point.
                Assert.Equal(0, Ui(Function()
                                       Form.toolStop.PerformClick()
                                       Form.toolReplay.PerformButtonClick()
                                       Return Form.DrawingBox1.GraphicsItems.Count
                                   End Function))
                ' In a session the replay also empties the board and then stops at the stop point,
                ' with the line and the StopPoint shown.
                Assert.True(WaitFor(Function() Not Form.tmrReplay.Enabled AndAlso Form.DrawingBox1.GraphicsItems.Count = 2))
                ' A text goes out with its own bounds: an eraser elsewhere, on a board that has not drawn it yet, leaves it.
                Modal(Sub()
                          Form.toolText.PerformClick()
                          Mouse(Form.DrawingBox1, "MouseDown", 150, 100)
                          Mouse(Form.DrawingBox1, "MouseUp", 150, 100)
                      End Sub, Sub(dialog)
                                   CType(dialog, frmText).txtInput.Text = "Go"
                                   CType(dialog, frmText).btnOK.PerformClick()
                               End Sub)
                Dim text As GraphicsText = guest.Read(Protocol.Text)
                ' A fresh DrawingBox has never drawn the text, yet the eraser at (10,10) leaves
                ' it, since the text's bounds came with it and lie around (150,100).
                Ui(Sub()
                       Dim other As New DrawingBox
                       other.GraphicsItems.Add(text)
                       other.eraser(New Point(10, 10))
                       Assert.Single(other.GraphicsItems)
                   End Sub)
                ' A Pen from the guest is relayed to the board, which adds a GraphicsPen.
                guest.Send(Protocol.Pen, Pen)
                Assert.True(WaitFor(Function() Form.DrawingBox1.GraphicsItems.OfType(Of GraphicsPen)().Any()))
            Finally
                ' The disconnect runs even after a failed check, so the shared form is not left in
                ' a session.
                Ui(Sub() Form.mnuDisconnect.PerformClick())
            End Try
            ' The guest's read then fails, either because its connection closed or because the
            ' 10-second receive timeout ran out.
            Assert.ThrowsAny(Of Exception)(Sub() guest.Read(Protocol.Person))
        End Using
        Assert.True(WaitFor(Function() Form.pnlConnect.Visible AndAlso Form.tsSocket.Text = "Disconnected" AndAlso Not Form.bgWrkrClientReceive.IsBusy))
    End Sub

    <Fact>
    Public Sub TheBoardAsMemberFollowsTheAdmin()
        Dim server As New SessionServer(5714)
        server.Start()
        Try
            Using admin As New Member(5714, "admin")
                admin.Read(Protocol.Person)
                Ui(Sub()
                       Form.mnuJoin.PerformClick()
                       Form.txtJoinUsername.Text = "me"
                       Form.txtJoinIP.Text = ""
                       ' With no IP entered, the connect only reports an error and does not try to
                       ' connect.
                       Form.btnConnect.PerformClick()
                   End Sub)
                Assert.Equal("Please enter an IP address to connect", Ui(Function() Form.txtConnectError.Text))
                Ui(Sub()
                       Form.txtJoinIP.Text = "127.0.0.1"
                       Form.txtJoinPort.Text = "5714"
                       Form.btnConnect.PerformClick()
                   End Sub)
                Assert.True(WaitFor(Function() Form.grdUsers.Rows.Count = 2 AndAlso Form.myPerson.Name = "me"))
                ' setMap carries the pack ID and the file name; the board loads hill.png, which is
                ' 300 wide.
                admin.Send(Protocol.setMap, New Object() {"900", "hill.png"})
                Assert.True(WaitFor(Function() Form.DrawingBox1.Image IsNot Nothing AndAlso Form.DrawingBox1.Image.Width = 300))
                admin.Send(Protocol.isDrawing)
                ' While the admin holds the token, BoardLock is set on the board.
                Assert.True(WaitFor(Function() Form.BoardLock))
                admin.Send(Protocol.Pen, Pen)
                admin.Send(Protocol.notDrawing)
                Assert.True(WaitFor(Function() Not Form.BoardLock AndAlso Form.DrawingBox1.GraphicsItems.Count = 1))
                Ui(Sub() Form.toolClear.PerformClick())
                ' Clear from a member who is not the admin leaves the admin's pen stroke on the
                ' board.
                Assert.Equal(1, Ui(Function() Form.DrawingBox1.GraphicsItems.Count))
                admin.Send(Protocol.Zoom, New Byte() {2})
                Assert.True(WaitFor(Function() Form.DrawingBox1.ZoomF = 2))
                admin.Send(Protocol.UploadRequest)
                admin.Send(Protocol.UploadMap, New Object() {"up.png", Drawing.Image.FromFile(Image(Folder & "disk/up.png", 50, 40, Color.Lime))})
                ' The uploaded 50×40 image is saved to Shared, added to the list and shown at the
                ' zoom of 2 set just before it, giving a width of 100.
                Assert.True(WaitFor(Function() Form.lstShared.Items.Contains("up.png") AndAlso Form.DrawingBox1.Width = 100))
                Assert.True(IO.File.Exists(Folder & "Shared/up.png"))
            End Using
        Finally
            server.Stop()
        End Try
        ' Stopping the server sends the board back to the connect panel; the zoom is then set back
        ' to 1 for the other tests.
        Assert.True(WaitFor(Function() Form.pnlConnect.Visible AndAlso Not Form.bgWrkrClientReceive.IsBusy))
        Ui(Sub() Form.DrawingBox1.Zoom(1))
    End Sub

    <Fact>
    Public Sub JoiningWhereNobodyHostsReportsTheFailure()
        Ui(Sub()
               ' Nothing listens on port 5719, so the connect fails.
               Form.tcJoin.PerformClick()
               Form.txtJoinUsername.Text = "me"
               Form.txtJoinIP.Text = "127.0.0.1"
               Form.txtJoinPort.Text = "5719"
           End Sub)
        Dim message As String = ""
        Modal(Sub() Form.btnConnect.PerformClick(), Sub(dialog)
                                                        ' The message box's text is gathered from all its
                                                        ' controls and its title, so the check does not
                                                        ' depend on where the text appears.
                                                        message = String.Join(" ", Controls(dialog).Select(Function(c) c.Text)) & dialog.Text
                                                        dialog.Close()
                                                    End Sub)
        Assert.Contains("Connect Failed", message)
        Assert.Equal("Disconnected", Ui(Function() Form.tsSocket.Text))
    End Sub

End Class
