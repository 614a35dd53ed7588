' A stand-in for the web services that QuateTra calls (ip status, banner ad and the map pack
' vault). It is not the real service: a small HTTP server on 127.0.0.1 that the program reaches
' through http_proxy, answering every host name by path alone from the data folder beside it.
' Usage: mono WebStub.exe [port] [data folder]   (defaults: 8080, the data folder beside the exe)
Module WebStub

    Dim dataRoot As String
    Dim downloads As New Dictionary(Of String, Integer)

    Sub Main(ByVal args() As String)
        Dim port As Integer = If(args.Length > 0, CInt(args(0)), 8080)
        dataRoot = Path.GetFullPath(If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("web stand-in on 127.0.0.1:" & port & ", data " & dataRoot)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(AddressOf Serve, client)
        Loop
    End Sub

    Private Sub Serve(ByVal state As Object)
        Using client As TcpClient = CType(state, TcpClient)
            Try
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine As String = reader.ReadLine()
                Do While reader.ReadLine() <> ""
                Loop
                ' A proxy request names the whole URL; a direct one only its path.
                Dim target As String = requestLine.Split(" "c)(1)
                Dim url As New Uri(If(target.StartsWith("/"), "http://localhost" & target, target))
                Dim query As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each pair As String In url.Query.TrimStart("?"c).Split("&"c)
                    Dim kv() As String = pair.Split("="c)
                    If kv.Length = 2 Then query(kv(0)) = Uri.UnescapeDataString(kv(1))
                Next
                Dim caller As String = CType(client.Client.RemoteEndPoint, IPEndPoint).Address.ToString()
                Dim status As String = "200 OK"
                Dim type As String = "text/plain"
                Dim body() As Byte = Answer(url.AbsolutePath, query, caller, type)
                If body Is Nothing Then
                    status = "404 Not Found"
                    body = Encoding.ASCII.GetBytes("not found")
                End If
                Console.WriteLine(requestLine & " -> " & status)
                Dim head As String = "HTTP/1.1 " & status & vbCrLf & "Content-Type: " & type & vbCrLf & _
                    "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                Dim headBytes() As Byte = Encoding.ASCII.GetBytes(head)
                stream.Write(headBytes, 0, headBytes.Length)
                stream.Write(body, 0, body.Length)
                stream.Flush()
            Catch ex As Exception
                Console.WriteLine("error: " & ex.Message)
            End Try
        End Using
    End Sub

    Private Function Answer(ByVal urlPath As String, ByVal query As Dictionary(Of String, String), ByVal caller As String, ByRef type As String) As Byte()
        Select Case urlPath.ToLowerInvariant()
            Case "/ipstatus.php"
                If query.ContainsKey("action") AndAlso query("action") = "1" Then
                    Console.WriteLine("session report from " & caller & ": " & query("session") & " ticks (" & _
                        (CLng(query("session")) \ 10000000L) & " s)")
                    Return Encoding.ASCII.GetBytes("ok")
                End If
                Return Encoding.ASCII.GetBytes(caller)
            Case "/banners/banner.php"
                Return Encoding.ASCII.GetBytes("http://www.boardserver.example/banners/ad.png ^ http://www.boardserver.example/")
            Case "/vault/vault.php"
                type = "text/xml"
                Return Xml(Vault())
            Case "/vault/maps.php"
                type = "text/xml"
                Return Xml(FileList("maps", query("ID")))
            Case "/vault/icons.php"
                type = "text/xml"
                Return Xml(FileList("icons", query("ID")))
            Case "/vault/dcounter.php"
                SyncLock downloads
                    downloads(query("ID")) = Downloaded(query("ID")) + 1
                End SyncLock
                Return Encoding.ASCII.GetBytes("ok")
        End Select
        ' Anything else is a file of the data folder: vault/packs/ID/... and banners/ad.png.
        Dim file As String = Path.GetFullPath(Path.Combine(dataRoot, urlPath.Replace("/vault/", "/").TrimStart("/"c)))
        If Not file.StartsWith(dataRoot & Path.DirectorySeparatorChar) OrElse Not IO.File.Exists(file) Then Return Nothing
        If file.EndsWith(".png") Then type = "image/png"
        If file.EndsWith(".xml") Then type = "text/xml"
        Return IO.File.ReadAllBytes(file)
    End Function

    Private Function Downloaded(ByVal id As String) As Integer
        Dim count As Integer = 0
        downloads.TryGetValue(id, count)
        Return count
    End Function

    ' One entry per pack of data/packs: game, id and name from the pack's own entry, the rest
    ' from data/vault.xml, and the downloads counted here.
    Private Function Vault() As XmlDocument
        Dim info As New XmlDocument
        info.Load(Path.Combine(dataRoot, "vault.xml"))
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateElement("vault"))
        For Each dir As String In Directory.GetDirectories(Path.Combine(dataRoot, "packs"))
            Dim id As String = Path.GetFileName(dir)
            Dim entry As New XmlDocument
            entry.Load(Path.Combine(dir, id & ".xml"))
            Dim pack As XmlElement = doc.CreateElement("pack")
            Add(pack, "game", entry.DocumentElement("game_name").InnerText)
            Add(pack, "id", id)
            Add(pack, "name", entry.DocumentElement("pack_name").InnerText)
            Dim extra As XmlNode = info.SelectSingleNode("/vault/pack[id='" & id & "']")
            For Each field As String In New String() {"author", "date", "description"}
                Add(pack, field, If(extra Is Nothing, "", extra(field).InnerText))
            Next
            SyncLock downloads
                Add(pack, "downloads", Downloaded(id).ToString())
            End SyncLock
            Add(pack, "banner", "http://www.mapvault.example/vault/packs/" & id & "/banner.png")
            doc.DocumentElement.AppendChild(pack)
        Next
        Return doc
    End Function

    Private Function FileList(ByVal kind As String, ByVal id As String) As XmlDocument
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateElement(kind))
        Dim dir As String = Path.Combine(dataRoot, "packs", Path.GetFileName(id), kind)
        If Directory.Exists(dir) Then
            For Each file As String In Directory.GetFiles(dir)
                Add(doc.DocumentElement, "file", Path.GetFileName(file))
            Next
        End If
        Return doc
    End Function

    Private Sub Add(ByVal parent As XmlElement, ByVal name As String, ByVal text As String)
        parent.AppendChild(parent.OwnerDocument.CreateElement(name)).InnerText = text
    End Sub

    Private Function Xml(ByVal doc As XmlDocument) As Byte()
        Return Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & doc.OuterXml)
    End Function

End Module
