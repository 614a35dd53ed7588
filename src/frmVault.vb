' Downloads a catalog of map packs as XML from a web service, lists the packs grouped by game in a
' tree, and shows the selected pack's details and whether it is installed locally. Load fetches
' the catalog into xVault once and fills the tree. Selecting a pack stores its id in packID, which
' CheckForPack, the install button and the remove button all read. Removing a pack deletes its
' folder, drops its entry from frmBoard's master list, saves that list and refreshes both forms.
' MapPack and Map are plain data holders for pack metadata and single maps.
Imports System.Net
Imports System.IO
Imports System.Xml

Public Class frmVault

    ''' <summary>
    ''' Holds the downloaded catalog, a vault root with one child per pack; each child has game, id,
    ''' name, author, date, description, downloads and banner elements.
    ''' </summary>
    Dim xVault As New XmlDocument
    ''' <summary>
    ''' Id of the selected pack, copied from the tree node's Tag; it starts as "0" because the
    ''' Integer is converted to a String.
    ''' </summary>
    Dim packID As String = 0

    Private Sub frmVault_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        frmBoard.Activate()
    End Sub

    ''' <summary>
    ''' A failed download closes the form at once; the tree is filled only when the root has at
    ''' least one child.
    ''' </summary>
    Private Sub frmVault_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If LoadVault() Then
            If xVault.HasChildNodes AndAlso xVault.FirstChild.HasChildNodes Then
                PopulateVault()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only after an exception, such as a timeout or bad XML, whose message is shown;
    ''' a root with another name still returns True with xVault left empty.
    ''' </summary>
    Function LoadVault() As Boolean
        Dim strURL As String = "http://www.mappacks.example/vault/vault.php"
        Dim xmlSetting As New XmlReaderSettings
        ' Skipping whitespace, comments and processing instructions means ChildNodes and
        ' FirstChild later reach only elements and their text.
        xmlSetting.IgnoreWhitespace = True
        xmlSetting.IgnoreComments = True
        xmlSetting.IgnoreProcessingInstructions = True

        Try
            Dim wrVault As WebRequest = WebRequest.Create(strURL)
            ' Timeout in milliseconds, so a five second wait for the response.
            wrVault.Timeout = 5000

            Using streamVault As Stream = wrVault.GetResponse.GetResponseStream

                Dim srMaster As WebResponse = wrVault.GetResponse
                Dim xrVault As XmlReader = XmlReader.Create(streamVault, xmlSetting, strURL)

                ' Skips the XML declaration so Name is the root element's name.
                xrVault.MoveToContent()
                ' The document is loaded only when its root element is named vault; otherwise
                ' xVault stays empty but True is still returned.
                If xrVault.Name = "vault" Then
                    xVault.Load(xrVault)
                End If
                srMaster.Close()
                xrVault.Close()
            End Using
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each pack, finds the top-level node whose text equals its game, adds one if none exists,
    ''' then adds a child named after the pack with the id in Tag. Packs A and C of game X and B of
    ''' game Y give node X holding A and C, and node Y holding B.
    ''' </summary>
    Private Sub PopulateVault()
        Dim xL As XmlNodeList = xVault("vault").ChildNodes
        Dim strGame As String
        Dim strID As String
        Dim strName As String
        Dim i As Integer
        Dim ndTop As TreeNode
        Dim ndSub As TreeNode
        Dim xNode As XmlNode
        Dim tnSearch As TreeNode

        For i = 0 To xL.Count - 1 Step 1
            xNode = xL.Item(i)
            strGame = xNode.Item("game").FirstChild.Value
            For Each tnSearch In tvVault.Nodes
                If tnSearch.Text = strGame Then ndTop = tnSearch
            Next
            If ndTop Is Nothing Then ndTop = tvVault.Nodes.Add(strGame)
            strID = xNode.Item("id").FirstChild.Value
            strName = xNode.Item("name").FirstChild.Value
            ndSub = ndTop.Nodes.Add(strName)
            ndSub.Tag = strID
            ' Cleared so the next pack searches again; otherwise a pack of a new game would land
            ' under the previous game.
            ndTop = Nothing
        Next
        tvVault.Sort()
    End Sub

    ''' <summary>
    ''' Only child nodes at level 1 carry a pack id; game nodes at level 0 are ignored.
    ''' </summary>
    Private Sub tvVault_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvVault.AfterSelect
        If e.Node.Level > 0 Then
            packID = e.Node.Tag.ToString
            CheckForPack()
        End If
    End Sub

    ''' <summary>
    ''' Scans every catalog entry for an id equal to packID, fills the details, then switches the
    ''' buttons using frmBoard.PackPresent. A missing element throws inside the Try, so later fields
    ''' stay blank but the buttons are still switched.
    ''' </summary>
    Sub CheckForPack()
        Dim xFind As XmlNode = Nothing
        Dim xN As XmlNode
        For Each xN In xVault("vault")
            If xN.Item("id").FirstChild.Value = packID Then
                xFind = xN
                ClearDetails()
                Try
                    lblID.Text = xFind.Item("id").FirstChild.Value
                    txtAuthor.Text = xFind.Item("author").FirstChild.Value
                    lblDate.Text = xFind.Item("date").FirstChild.Value
                    ' Description and banner may be empty elements, so FirstChild is read only
                    ' when a child exists.
                    If xFind.Item("description").HasChildNodes Then
                        txtInfo.Text = xFind.Item("description").FirstChild.Value
                    End If
                    lblDownloads.Text = xFind.Item("downloads").FirstChild.Value
                    If xFind.Item("banner").HasChildNodes Then
                        picBanner.ImageLocation = xFind.Item("banner").FirstChild.Value
                        picBanner.Refresh()
                    Else
                        ' Clears the previous pack's banner when this pack has none.
                        picBanner.Image = Nothing
                    End If
                Catch ex As Exception
                End Try
                If frmBoard.PackPresent(packID) Then
                    PackExists()
                Else
                    PackNotExists()
                End If
            End If
        Next
    End Sub

    Private Sub ClearDetails()
        txtAuthor.Text = ""
        lblDate.Text = ""
        lblID.Text = ""
        lblDownloads.Text = ""
        txtInfo.Text = ""
    End Sub

    Private Sub PackExists()
        btnInstall.Hide()
        btnInstall.Enabled = False
        btnRemove.Show()
        lblPackPresent.Show()
    End Sub

    Private Sub PackNotExists()
        btnInstall.Show()
        btnInstall.Enabled = True
        btnRemove.Hide()
        lblPackPresent.Hide()
    End Sub

    ''' <summary>
    ''' Hands the selected id to the install dialog and waits while it is shown modally.
    ''' </summary>
    Private Sub btnInstall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstall.Click
        frmPackInstall.strID = Me.packID
        frmPackInstall.lblStatus.Text = "initializing..."
        frmPackInstall.ShowDialog()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim diPack As New DirectoryInfo(My.Application.Info.DirectoryPath & "\Map Packs\" & packID & "\")
        ' When the pack is the one open on the board, its icons, map list and drawing are cleared
        ' first, and pending UI messages are processed before the folder is removed.
        If frmBoard.strSelectedPack = packID Then
            frmBoard.imgListIcons.Images.Clear()
            frmBoard.lvIcons.Items.Clear()
            frmBoard.tvMapList.Nodes.Clear()
            frmBoard.DrawingBox1.LoadMap("")
            Application.DoEvents()
        End If
        ' The folder and everything in it is deleted only when it exists and lies under Map Packs.
        ' An id of "..\x" resolves outside that folder, so nothing is deleted.
        If diPack.Exists AndAlso IsInsidePacksFolder(diPack) Then
            diPack.Delete(True)
        End If
        PackNotExists()
        ' Removes the matching pack_id entry, saves the list, rebuilds the board's pack tree and
        ' rechecks this pack to update the buttons.
        For Each xN As XmlNode In frmBoard.xMaster("master_pack_list")
            If xN.Item("pack_id").FirstChild.Value = packID Then
                frmBoard.xMaster("master_pack_list").RemoveChild(xN)
            End If
        Next
        frmBoard.xMaster.Save(My.Application.Info.DirectoryPath & "\QuateTra_Packs.xml")
        frmBoard.tvPacks.Nodes.Clear()
        frmBoard.PopulatePackList()
        CheckForPack()
    End Sub

    ''' <summary>
    ''' The root keeps its trailing separator, so a sibling such as "Map PacksX" fails the prefix
    ''' test. The length check rejects the Map Packs folder itself, whose trimmed path is shorter
    ''' than the root.
    ''' </summary>
    Private Function IsInsidePacksFolder(ByVal diPack As DirectoryInfo) As Boolean
        Dim strRoot As String = Path.GetFullPath(My.Application.Info.DirectoryPath & "\Map Packs\")
        Dim strFull As String = diPack.FullName.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Return strFull.StartsWith(strRoot, StringComparison.OrdinalIgnoreCase) AndAlso strFull.Length > strRoot.Length
    End Function

End Class

''' <summary>
''' Serializable holder for a pack's metadata and its raw XML node.
''' </summary>
<Serializable()> _
Public Class MapPack

    Private _game As String
    Public Property Game() As String
        Get
            Return _game
        End Get
        Set(ByVal Value As String)
            _game = Value
        End Set
    End Property

    Private _name As String
    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal Value As String)
            _name = Value
        End Set
    End Property

    Private _ID As String
    Public Property ID() As String
        Get
            Return _ID
        End Get
        Set(ByVal Value As String)
            _ID = Value
        End Set
    End Property

    Private _author As String
    Public Property Author() As String
        Get
            Return _author
        End Get
        Set(ByVal Value As String)
            _author = Value
        End Set
    End Property

    Private _dateAdded As Date
    Public Property DateAdded() As Date
        Get
            Return _dateAdded
        End Get
        Set(ByVal Value As Date)
            _dateAdded = Value
        End Set
    End Property

    Private _version As UInt16
    Public Property Version() As UInt16
        Get
            Return _version
        End Get
        Set(ByVal Value As UInt16)
            _version = Value
        End Set
    End Property

    Private _description As String
    Public Property Description() As String
        Get
            Return _description
        End Get
        Set(ByVal Value As String)
            _description = Value
        End Set
    End Property

    Private _xml As XmlNode
    Public Property XML() As XmlNode
        Get
            Return _xml
        End Get
        Set(ByVal Value As XmlNode)
            _xml = Value
        End Set
    End Property

    ''' <summary>
    ''' Each is an array of ArrayList rather than one list, and stays Nothing until assigned.
    ''' </summary>
    Public Maps() As ArrayList
    Public Icons() As ArrayList
End Class

''' <summary>
''' One map's label and image.
''' </summary>
Public Class Map

    Private _label As String
    Public Property Label() As String
        Get
            Return _label
        End Get
        Set(ByVal Value As String)
            _label = Value
        End Set
    End Property

    Public Img As Image
End Class
