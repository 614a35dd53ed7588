Imports System.Net
Imports System.IO
Imports System.Xml

Public Class frmPackInstall
    Public strID As String
    Private baseURL, basePath As String
    Private xMaps As New XmlDocument
    Private xIcons As New XmlDocument
    ''' <summary>
    ''' intFiles is the number of files expected: one for the pack's own XML, plus the number of
    ''' child elements in each list LoadXML reads. intDownloaded counts finished downloads, and
    ''' their ratio drives the progress bar.
    ''' </summary>
    Private intFiles, intDownloaded As Integer

    ''' <summary>
    ''' Both lists are fetched before any folder is created, so a failed list leaves nothing on
    ''' disk. After the downloads, the pack XML is read back and merged into the master list on
    ''' frmBoard.
    ''' </summary>
    Public Sub DownloadPack()
        lblStatus.Text = "Initializaing pack..."
        baseURL = "http://www.mapvault.example/vault/packs/" & strID & "/"
        basePath = My.Application.Info.DirectoryPath & "\Map Packs\" & strID & "\"

        LoadXML(xMaps, "http://www.mapvault.example/vault/maps.php?ID=" & strID)
        LoadXML(xIcons, "http://www.mapvault.example/vault/icons.php?ID=" & strID)
        ' LoadXML empties a document when its request fails, so a failed request or a wrong root
        ' element both give Nothing here.
        If xMaps.Item("maps") Is Nothing Or xIcons.Item("icons") Is Nothing Then
            lblStatus.Text = "PACK INSTALL FAILED"
            Exit Sub
        End If

        FolderCreate(basePath)
        FolderCreate(basePath & "Maps\")
        FolderCreate(basePath & "icons\")

        pbar.Show()


        ' This file is read back at the finalizing step, so if its download fails, the install
        ' stops there.
        DownloadFiles(baseURL & strID & ".xml", basePath & strID & ".xml")
        DownloadFiles(baseURL & "maps/", basePath & "Maps\", xMaps.Item("maps").ChildNodes)
        DownloadFiles(baseURL & "icons/", basePath & "icons\", xIcons.Item("icons").ChildNodes)

        lblStatus.Text = "finalizing install..."

        Dim mDoc As New XmlDocument
        LoadXML(mDoc, basePath & strID & ".xml")
        If mDoc.DocumentElement Is Nothing Then
            lblStatus.Text = "PACK INSTALL FAILED"
            Exit Sub
        End If

        ' ImportNode with True copies the pack element and all its descendants into xMaster's
        ' document, because a node from another document cannot be appended directly.
        frmBoard.xMaster.Item("master_pack_list").AppendChild(frmBoard.xMaster.ImportNode(mDoc.DocumentElement, True))
        frmBoard.xMaster.Save(My.Application.Info.DirectoryPath & "\QuateTra_Packs.xml")

        ' The tree is cleared first so that the pack list is rebuilt, not added to.
        frmBoard.tvPacks.Nodes.Clear()
        frmBoard.PopulatePackList()
        UpdatePackCounter()
        frmVault.LoadVault()
        frmVault.CheckForPack()
        lblStatus.Text = "PACK INSTALL COMPLETE"

    End Sub

    ''' <summary>
    ''' This also loads the downloaded pack file, because WebRequest.Create accepts an absolute
    ''' local path as a file URI.
    ''' </summary>
    Private Sub LoadXML(ByVal xDoc As XmlDocument, ByVal address As String)

        Dim myXMLSettings As New XmlReaderSettings()
        myXMLSettings.IgnoreWhitespace = True
        myXMLSettings.IgnoreComments = True
        myXMLSettings.IgnoreProcessingInstructions = True


        Try

            Dim myRequest As WebRequest = WebRequest.Create(address)
            myRequest.Timeout = 5000
            Using objStream As Stream = myRequest.GetResponse.GetResponseStream
                Dim myResponse As WebResponse = myRequest.GetResponse
                Dim myReader As XmlReader = XmlReader.Create(objStream, myXMLSettings, address)

                myReader.Read() 'Forces the reader to open the document
                ' An empty response gives no node, so Name stays empty and xDoc is left as it was.
                If myReader.Name <> "" Then
                    xDoc.Load(myReader)
                    ' Each child of the root element names one file to download.
                    intFiles = intFiles + xDoc.DocumentElement.ChildNodes.Count
                End If

                myResponse.Close()
                myReader.Close()

            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
            ' A failed request leaves no list from an earlier install behind.
            xDoc.RemoveAll()
        End Try
    End Sub


    Private Sub FolderCreate(ByVal strPath As String)
        Dim mInfo As New IO.DirectoryInfo(strPath)
        If mInfo.Exists() = False Then
            mInfo.Create()
        End If
    End Sub

    ''' <summary>
    ''' Without xList, one file is saved to targetPath. With xList, each node's text is a file name
    ''' that is appended to both srcURL and targetPath.
    ''' </summary>
    Private Sub DownloadFiles(ByVal srcURL As String, ByVal targetPath As String, Optional ByVal xList As XmlNodeList = Nothing)
        Dim myClient As New WebClient
        If xList Is Nothing Then
            Try
                myClient.DownloadFile(srcURL, targetPath)
                intDownloaded = intDownloaded + 1
                UpdateProgress()
            Catch ex As Exception
                MsgBox(ex.Message, , "Download Error")
            End Try

        Else
            Dim xNode As XmlNode
            Dim strFile As String

            For Each xNode In xList
                strFile = xNode.FirstChild.Value.ToString
                lblStatus.Text = strFile

                Try
                    ' GetFullPath resolves ".." segments. A name such as "..\x.png" resolves
                    ' outside targetPath, so it is skipped and not counted.
                    Dim strTarget As String = Path.GetFullPath(Path.Combine(targetPath, strFile))
                    If IsInsideFolder(strTarget, targetPath) Then
                        myClient.DownloadFile(srcURL & strFile, strTarget)
                        intDownloaded = intDownloaded + 1
                        UpdateProgress()
                    End If
                    ' This keeps the form repainting during the blocking download loop.
                    Application.DoEvents()
                Catch ex As Exception
                    MsgBox(ex.Message, , "Download Error")
                End Try
            Next
        End If

        myClient.Dispose()


    End Sub

    Private Function IsInsideFolder(ByVal fullPath As String, ByVal folder As String) As Boolean
        Dim root As String = Path.GetFullPath(folder)
        ' The trailing separator stops a sibling folder such as "Maps2" from matching the prefix
        ' "Maps".
        If Not root.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
            root &= Path.DirectorySeparatorChar
        End If
        Return fullPath.StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub UpdateProgress()
        ' Example: with 1 pack file, 4 maps and 6 icons, intFiles is 11, and 3 downloads give
        ' Round(27.27) = 27.
        pbar.Value = CInt(Math.Round(intDownloaded / intFiles * 100, 0))
        pbar.Refresh()
    End Sub

    Private Sub UpdatePackCounter()
        ' The response is discarded and errors are ignored, so this request never holds up the
        ' install.
        Dim myRequest As WebRequest = WebRequest.Create("http://www.mapvault.example/vault/dcounter.php?ID=" & strID)
        myRequest.Timeout = 3000
        Try
            Dim myResponse As WebResponse = myRequest.GetResponse
            myResponse.Close()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub frmPackInstall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Showing the form and pumping messages first makes it visible before DownloadPack blocks
        ' the thread. The counters are reset here, and intFiles starts at 1 for the pack XML.
        Me.Show()
        pbar.Value = 0
        intFiles = 0
        intDownloaded = 0
        intFiles += 1 'Core Files
        Application.DoEvents()
        Me.Activate()
        DownloadPack()
    End Sub
End Class
