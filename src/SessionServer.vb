Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading

''' <summary>
''' The program's own session server. Members join over TCP and each gets a Person; the first to
''' join (the host) is admin. It hands the drawing token to one member at a time and relays the
''' members' drawings to the others; clearing, zoom, map, strat and shared maps come only from the admin.
''' </summary>
Public Class SessionServer

    Private Class Member
        Public Client As TcpClient
        Public Person As New Person
    End Class

    Private listener As TcpListener
    Private members As New List(Of Member)
    Private nextID As Int16 = 1
    ''' <summary>The ID of the member holding the drawing token, 0 while nobody does.</summary>
    Private drawer As Int16 = 0

    Public Sub New(ByVal port As Integer)
        listener = New TcpListener(IPAddress.Any, port)
    End Sub

    Public Sub Start()
        listener.Start()
        Dim t As New Thread(AddressOf Accept)
        t.IsBackground = True
        t.Start()
    End Sub

    Public Sub [Stop]()
        listener.Stop()
        SyncLock members
            For Each m As Member In members
                m.Client.Close()
            Next
        End SyncLock
    End Sub

    Private Sub Accept()
        Try
            Do
                Dim m As New Member
                m.Client = listener.AcceptTcpClient()
                Dim t As New Thread(AddressOf Receive)
                t.IsBackground = True
                t.Start(m)
            Loop
        Catch ex As SocketException
            ' The listener was stopped.
        End Try
    End Sub

    ''' <summary>Reads one member's messages, exactly as the client writes them, until it leaves.</summary>
    Private Sub Receive(ByVal state As Object)
        Dim m As Member = CType(state, Member)
        Dim stream As NetworkStream = m.Client.GetStream()
        Dim reader As New BinaryReader(stream)
        Dim formatter As New BinaryFormatter
        Try
            Do
                Dim code As Protocol = CType(reader.ReadByte(), Protocol)
                Select Case code
                    Case Protocol.name
                        Join(m, CStr(formatter.Deserialize(stream)))
                    Case Protocol.isDrawing, Protocol.notDrawing
                        Token(m, code)
                    Case Protocol.Pen
                        Send(Others(m), code, reader.ReadBytes(13))
                    Case Protocol.Eraser
                        Send(Others(m), code, reader.ReadBytes(4))
                    Case Protocol.Line, Protocol.Icon, Protocol.Text, Protocol.Arc, Protocol.Circle
                        Send(Others(m), code, Pack(formatter.Deserialize(stream)))
                    Case Protocol.Zoom
                        Dim z() As Byte = reader.ReadBytes(1)
                        If m.Person.IsAdmin Then Send(Others(m), code, z)
                    Case Protocol.EraseAll, Protocol.UploadRequest
                        If m.Person.IsAdmin Then Send(Others(m), code, New Byte() {})
                    Case Protocol.setMap, Protocol.UploadMap
                        Dim data() As Byte = Pack(formatter.Deserialize(stream))
                        If m.Person.IsAdmin Then
                            If code = Protocol.setMap Then Send(Matching(Function(x) x.Person.ID = drawer), Protocol.ServerRevoke, New Byte() {})
                            Send(Others(m), code, data)
                        End If
                    Case Protocol.Strat
                        ' The admin's own board draws the strat when it comes back.
                        Dim data() As Byte = Pack(formatter.Deserialize(stream))
                        If m.Person.IsAdmin Then Send(Matching(Function(x) True), code, data)
                    Case Protocol.Person
                        Dim p As Person = CType(formatter.Deserialize(stream), Person)
                        If m.Person.IsAdmin Then
                            For Each x As Member In Matching(Function(y) y.Person.ID = p.ID)
                                x.Person = p
                            Next
                            Send(Matching(Function(x) True), code, Pack(p))
                        End If
                End Select
            Loop
        Catch ex As Exception
            ' The member left or the server stopped.
        End Try
        Leave(m)
    End Sub

    Private Sub Join(ByVal m As Member, ByVal name As String)
        SyncLock members
            m.Person.ID = nextID
            nextID += 1S
            m.Person.Name = name
            m.Person.IsAdmin = (members.Count = 0)
            m.Person.CanDraw = True
            members.Add(m)
        End SyncLock
        ' The member learns its own Person first, then everyone gets the new list.
        Send(New Member() {m}, Protocol.Person, Pack(m.Person))
        SendClientList()
    End Sub

    Private Sub Leave(ByVal m As Member)
        m.Client.Close()
        SyncLock members
            If Not members.Remove(m) Then Exit Sub
        End SyncLock
        Token(m, Protocol.notDrawing)
        SendClientList()
    End Sub

    ''' <summary>The token goes to a member who asks while nobody holds it, and is freed by its holder.</summary>
    Private Sub Token(ByVal m As Member, ByVal code As Protocol)
        SyncLock members
            If code = Protocol.isDrawing And drawer = 0 Then
                drawer = m.Person.ID
            ElseIf code = Protocol.notDrawing And drawer = m.Person.ID Then
                drawer = 0
            Else
                Exit Sub
            End If
            m.Person.IsDrawing = (code = Protocol.isDrawing)
        End SyncLock
        Send(Matching(Function(x) True), code, BitConverter.GetBytes(m.Person.ID))
    End Sub

    Private Sub SendClientList()
        Dim list As New ClientList
        For Each m As Member In Matching(Function(x) True)
            list.Clients().Add(m.Person)
        Next
        Send(Matching(Function(x) True), Protocol.ClientList, Pack(list))
    End Sub

    Private Function Matching(ByVal match As Func(Of Member, Boolean)) As List(Of Member)
        SyncLock members
            Return members.Where(match).ToList()
        End SyncLock
    End Function

    Private Function Others(ByVal m As Member) As List(Of Member)
        Return Matching(Function(x) x IsNot m)
    End Function

    Private Function Pack(ByVal o As Object) As Byte()
        Using ms As New MemoryStream
            Dim formatter As New BinaryFormatter
            formatter.Serialize(ms, o)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>Writes a message, its code and its data, to each member.</summary>
    Private Sub Send(ByVal targets As IEnumerable(Of Member), ByVal code As Protocol, ByVal data() As Byte)
        For Each m As Member In targets
            Try
                SyncLock m
                    Dim stream As NetworkStream = m.Client.GetStream()
                    stream.WriteByte(code)
                    stream.Write(data, 0, data.Length)
                End SyncLock
            Catch ex As Exception
                ' That member is leaving: its own reader ends it.
            End Try
        Next
    End Sub

End Class
