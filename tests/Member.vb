Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports QuateTra

''' <summary>A session member speaking the program's protocol over its own TCP connection.</summary>
Public Class Member
    Implements IDisposable

    Public ReadOnly Client As New TcpClient
    Private ReadOnly formatter As New BinaryFormatter

    Public Sub New(ByVal port As Integer, ByVal name As String)
        Client.Connect("127.0.0.1", port)
        Client.ReceiveTimeout = 10000
        Send(Protocol.name, name)
    End Sub

    ''' <summary>Writes a code and its data: raw bytes, or an object the formatter writes.</summary>
    Public Sub Send(ByVal code As Protocol, Optional ByVal data As Object = Nothing)
        Dim stream As NetworkStream = Client.GetStream()
        stream.WriteByte(code)
        If TypeOf data Is Byte() Then
            stream.Write(data, 0, data.Length)
        ElseIf data IsNot Nothing Then
            formatter.Serialize(stream, data)
        End If
    End Sub

    ''' <summary>Reads the next message of the given code, skipping others; returns its data.</summary>
    Public Function Read(ByVal wanted As Protocol) As Object
        Dim reader As New IO.BinaryReader(Client.GetStream())
        Do
            Dim code As Protocol = CType(reader.ReadByte(), Protocol)
            Dim data As Object
            Select Case code
                Case Protocol.isDrawing, Protocol.notDrawing
                    data = reader.ReadInt16()
                Case Protocol.Pen
                    data = reader.ReadBytes(13)
                Case Protocol.Eraser
                    data = reader.ReadBytes(4)
                Case Protocol.Zoom
                    data = reader.ReadByte()
                Case Protocol.EraseAll, Protocol.UploadRequest, Protocol.ServerRevoke
                    data = code
                Case Else
                    data = formatter.Deserialize(Client.GetStream())
            End Select
            If code = wanted Then Return data
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Client.Close()
    End Sub

End Class
