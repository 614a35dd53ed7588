Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Partial Public Class frmBoard
    Inherits System.Windows.Forms.Form

    Public Delegate Sub DrawStratInvoker(ByVal mStrat As Strat)
    Public Delegate Sub BoxEnabledInvoker(ByVal bool As Boolean)
    Public Delegate Sub ReceiveUserListInvoker(ByVal c As ClientList)
    Public Delegate Sub ReceivePersonInvoker(ByVal p As Person)
    Public Delegate Sub UploadRequestInvoker()
    Public Delegate Sub ReceiveSharedMapInvoker(ByVal Name As String, ByVal img As Image)
    Public Delegate Sub ReceiveDrawingObjectInvoker(ByVal o As GraphicsItem)
    Public Delegate Sub DisplayInvoker(ByVal t As String)
    Public Delegate Sub ServerRevokeInvoker()
    Public Delegate Sub WhoIsDrawingInvoker(ByVal b As mDrawing, ByVal ID As Int16)
    Public Delegate Sub tsUpdateInvoker(ByVal tsControl As ToolStripStatusLabel, ByVal t As String, ByVal clr As Object)
    Public Delegate Sub SetTextInvoker(ByVal c As TextBox, ByVal t As String)
    Public Delegate Sub ZoomInvoker(ByVal z As Byte)
    Public Delegate Sub SocketStatusInvoker(ByVal t As String, ByVal clr As Color)
    Public Delegate Sub ShowPanelInvoker()
    Public Delegate Sub EraserInvoker(ByVal pt As Point)
    Public Delegate Sub EraseAllInvoker()
    Public Delegate Function SetPackAndMapInvoker(ByVal p As String, ByVal m As String) As Boolean

#Region " Windows Form Designer generated code "


#End Region

    Private Sub DrawingBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim searchThisForm As Form
        searchThisForm = Form.ActiveForm
        Try
            If searchThisForm.Name = "frmBoard" Then
                DrawingBox1.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DrawingBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim p As Point = e.Location
        Dim realp As Point

        realp = DContainer.PointToClient(DrawingBox1.PointToScreen(e.Location))
        If realp.X <= DContainer.Width And realp.Y <= DContainer.Height And p.X <= DrawingBox1.Width And p.X >= 0 And p.Y <= DrawingBox1.Height And p.Y >= 0 Then
            Select Case e.Delta
                Case Is > 0
                    If DrawingBox1.ZoomF <> 2 Then Zoom2()

                Case Is < 0
                    If DrawingBox1.ZoomF <> 1 Then Zoom1()

            End Select
        End If

    End Sub

#Region "Toolstrip items"
    Private Sub btnJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        grpHost.Hide()
        grpJoin.Show()
        btnBack.Show()
    End Sub

    Private Sub btnHost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        grpJoin.Hide()
        grpHost.Show()
        btnBack.Show()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        grpJoin.Hide()
        grpHost.Hide()
        btnBack.Hide()
        If txtConnectError.Visible = True Then txtConnectError.Hide()
    End Sub

    Private Sub ToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If myClient.tcpClient.Connected = True Then
            mnuDisconnect.Enabled = True
        Else
            mnuDisconnect.Enabled = False
        End If

    End Sub

    Private Sub toolConnect_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If myClient.tcpClient.Connected = True Then
            tcDisconnect.Enabled = True
        Else
            tcDisconnect.Enabled = False
        End If
        toolConnect.ShowDropDown()
    End Sub


    Private Sub MenuJoin()
        If myClient.tcpClient.Connected = False Then
            grpHost.Hide()
            grpJoin.Show()
            btnBack.Show()
            pnlConnect.Show()
            Me.AcceptButton = btnConnect
        Else
            MsgBox("Please disconnect from your current session first.", MsgBoxStyle.OkOnly, "Join Error")
        End If
    End Sub
    Private Sub MenuHost()
        If myClient.tcpClient.Connected = False Then
            grpJoin.Hide()
            grpHost.Show()
            btnBack.Show()
            pnlConnect.Show()
            Me.AcceptButton = btnStartServer
        Else
            MsgBox("You must disconnect from your current session first.", MsgBoxStyle.OkOnly, "Error")
        End If
    End Sub
    Private Sub MenuDisconnect()
        MarkAsDisconnected(myClient)
    End Sub

#End Region

    Private Sub tcJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MenuJoin()
    End Sub

    Private Sub tcDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MenuDisconnect()
    End Sub

    Private Sub tcHost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MenuHost()
    End Sub

    Private Sub DonateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Process.Start("http://www.mapvault.example/donate.html")
    End Sub

    Private Sub ForumToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Process.Start("http://www.mapvault.example/forum/")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmAbout.Show()
    End Sub

    Private Sub frmBoard_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub optSCapNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btStartCap = 0
    End Sub
    Private Sub optSCapArrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btStartCap = 20
    End Sub
    Private Sub optSCapDiamond_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btStartCap = 19
    End Sub
    Private Sub optSCapRound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btStartCap = 18
    End Sub

    Private Sub optECapNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btEndCap = 0
    End Sub

    Private Sub optECapArrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btEndCap = 20
    End Sub

    Private Sub optECapDiamond_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btEndCap = 19
    End Sub

    Private Sub optECapRound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btEndCap = 18
    End Sub

    Private Sub optLStyleSolid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btLineStyle = 0
    End Sub

    Private Sub optLStyleDash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btLineStyle = 1
    End Sub

    Private Sub optLStyleDotDash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btLineStyle = 3
    End Sub


    Private Sub optLStyleDot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DrawingBox1.btLineStyle = 2
    End Sub
    Private Sub mnuSaveStrat_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim mPath As String = My.Application.Info.DirectoryPath & "\Strats\"
        Dim mReturn As DialogResult
        SaveDialog.InitialDirectory = mPath
        SaveDialog.DefaultExt = "strat"
        SaveDialog.Filter = "Strat (*.strat)|*strat"

        mReturn = SaveDialog.ShowDialog()


        If ReplayItems.Count > 0 Then
            DrawingBox1.GraphicsItems.AddRange(ReplayItems)
            ReplayItems.Clear()
            DrawingBox1.Refresh()
        End If

        If mReturn = Windows.Forms.DialogResult.OK Then
            If Not SaveDialog.FileName = "" Then
                Dim myPath As String = SaveDialog.FileName
                Dim binFormatter As BinaryFormatter
                Dim myOpener As FileStream
                Dim myStrat As New Strat
                With myStrat
                    .Pack = strSelectedPack
                    .Map = strSelectedMap
                    .Zoom = DrawingBox1.ZoomF
                    .StratObjects = DrawingBox1.GraphicsItems
                End With

                myOpener = New FileStream(myPath, FileMode.Create)
                binFormatter = New BinaryFormatter

                binFormatter.Serialize(myOpener, myStrat)
                myOpener.Close()
            End If
        End If


    End Sub
    Private Sub mnuLoadStrat_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim myStrat As New Strat
        If myClient.tcpClient.Connected Then
            If myPerson.IsAdmin = False Then Exit Sub
            DrawingBox1.Enabled = False
            myStrat = OpenStrat()
            If myStrat IsNot Nothing Then 'user clicked okay
                SendtoServer(Protocol.Strat, myStrat)
            End If
            DrawingBox1.Enabled = True
        Else
            DrawingBox1.Enabled = False
            myStrat = OpenStrat()
            If myStrat IsNot Nothing Then 'user clicked okay
                DrawStrat(myStrat)
            End If
            DrawingBox1.Enabled = True
        End If

    End Sub

    Private Function OpenStrat() As Strat
        Dim mReturn As DialogResult
        OpenDialog.Filter = "Strat (*.strat)|*strat"
        mReturn = OpenDialog.ShowDialog()
        If mReturn = Windows.Forms.DialogResult.OK Then
            If OpenDialog.FileName <> "" Then

                Dim mFile As String = OpenDialog.FileName
                Dim objBinaryFormatter As BinaryFormatter
                Dim objFileStream As FileStream
                objFileStream = New FileStream(mFile, FileMode.Open)

                objBinaryFormatter = New BinaryFormatter()
                Dim myObjOnDisk As Strat
                myObjOnDisk = CType(objBinaryFormatter.Deserialize(objFileStream), Strat)
                objFileStream.Close()
                Return myObjOnDisk
            Else
                Return Nothing
            End If
        ElseIf mReturn = Windows.Forms.DialogResult.Cancel Then
            Return Nothing
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Selects an installed pack, lists its maps and icons and loads the map; False where the pack
    ''' or the map is not installed.
    ''' </summary>
    Private Function SetPackAndMap(ByVal p As String, ByVal m As String) As Boolean
        Dim MapPath As String = My.Application.Info.DirectoryPath & "\Map Packs\" & p & "\Maps\" & m
        If Not PackPresent(p) Or Not File.Exists(MapPath) Then
            MsgBox("The map " & m & " of pack " & p & " is not installed.", , "Missing map")
            Return False
        End If
        strSelectedPack = p
        strPreviewPack = p
        strSelectedMap = m
        PopulateMapsNIcons(p)
        DrawingBox1.LoadMap(MapPath)
        Return True
    End Function

    Friend Sub Zoom1()
        SetZoom(1)
    End Sub

    Friend Sub Zoom2()
        SetZoom(2)
    End Sub

    ''' <summary>
    ''' Alone the zoom is always set; in a session only the admin sets it, and for everyone.
    ''' </summary>
    Private Sub SetZoom(ByVal z As Byte)
        If myClient.tcpClient.Connected Then
            If Not myPerson.IsAdmin Then Exit Sub
            SendtoServer(Protocol.Zoom, z)
        End If
        DrawingBox1.Zoom(z)
    End Sub

    Private Sub DrawStrat(ByVal myStrat As Strat)
        If SetPackAndMap(myStrat.Pack, myStrat.Map) Then

            If myStrat.Zoom <> 0 And myStrat.Zoom <> DrawingBox1.ZoomF Then DrawingBox1.Zoom(myStrat.Zoom)
            DrawingBox1.GraphicsItems = myStrat.StratObjects
            DrawingBox1.Refresh()
        End If
    End Sub

    Private Sub toolStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If myClient.tcpClient.Connected Then
            If myPerson.IsAdmin = False Then Exit Sub
        Else
            Dim s As GraphicsItem
            Dim sp As New StopPoint()

            s = sp
            DrawingBox1.GraphicsItems.Add(s)
        End If
    End Sub


    Private Sub tvMapList_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)

    End Sub

End Class
