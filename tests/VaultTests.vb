Imports QuateTra

Public Class VaultTests

    <Fact>
    Public Sub VaultInstallsAPackFromTheStandInAndRemovesIt()
        Dim vault As frmVault = Ui(Function()
                                       Form.mnuVault.PerformClick()
                                       Return Global.QuateTra.My.MyProject.Forms.frmVault
                                   End Function)
        Dim before As Integer = Ui(Function()
                                       vault.tvVault.SelectedNode = Node(vault.tvVault.Nodes, "Harbours")
                                       Assert.Equal("Stand-in Maps", vault.txtAuthor.Text)
                                       Assert.True(vault.btnInstall.Visible)
                                       Return CInt(vault.lblDownloads.Text)
                                   End Function)
        Dim done As IAsyncResult = Form.BeginInvoke(New Action(Sub() vault.btnInstall.PerformClick()))
        Assert.True(WaitFor(Function() Global.QuateTra.My.MyProject.Forms.frmPackInstall.lblStatus.Text = "PACK INSTALL COMPLETE", 60))
        Ui(Sub() Global.QuateTra.My.MyProject.Forms.frmPackInstall.Close())
        Form.EndInvoke(done)
        Assert.True(IO.File.Exists(Folder & "Map Packs/102/Maps/harbour.png"))
        Assert.Contains("<pack_id>102</pack_id>", IO.File.ReadAllText(Folder & "QuateTra_Packs.xml"))
        Ui(Sub()
               Assert.Equal(before + 1, CInt(vault.lblDownloads.Text))
               Assert.True(vault.btnRemove.Visible)
               Form.tvPacks.SelectedNode = Node(Form.tvPacks.Nodes, "Harbours")
               Handler("tvMapList_NodeMouseClick", New TreeNodeMouseClickEventArgs(Node(Form.tvMapList.Nodes, "Harbour"), MouseButtons.Left, 1, 5, 5))
               Assert.Equal(800, Form.DrawingBox1.Image.Width)
               Assert.Equal("Boat", Form.lvIcons.Items(0).Text)
               vault.btnRemove.PerformClick()
               Assert.Null(Node(Form.tvPacks.Nodes, "Sea Lords"))
               Assert.Empty(Form.tvMapList.Nodes)
               Assert.Null(Form.DrawingBox1.Image)
               Assert.True(vault.btnInstall.Visible)
               vault.Close()
           End Sub)
        Assert.False(IO.Directory.Exists(Folder & "Map Packs/102"))
    End Sub

End Class
