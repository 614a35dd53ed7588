Imports QuateTra

Public Class VaultTests

    <Fact>
    Public Sub VaultInstallsAPackFromTheStandInAndRemovesIt()
        ' Opening the vault through its menu item shows the default frmVault instance, which the
        ' rest of the test drives.
        Dim vault As frmVault = Ui(Function()
                                       Form.mnuVault.PerformClick()
                                       Return Global.QuateTra.My.MyProject.Forms.frmVault
                                   End Function)
        ' The download count shown before installing is kept so the install can be checked to
        ' raise it by exactly one.
        Dim before As Integer = Ui(Function()
                                       vault.tvVault.SelectedNode = Node(vault.tvVault.Nodes, "Harbours")
                                       Assert.Equal("Stand-in Maps", vault.txtAuthor.Text)
                                       Assert.True(vault.btnInstall.Visible)
                                       Return CInt(vault.lblDownloads.Text)
                                   End Function)
        ' BeginInvoke queues the install click without waiting for it, so this thread stays free
        ' to poll frmPackInstall while the install runs.
        Dim done As IAsyncResult = Form.BeginInvoke(New Action(Sub() vault.btnInstall.PerformClick()))
        Assert.True(WaitFor(Function() Global.QuateTra.My.MyProject.Forms.frmPackInstall.lblStatus.Text = "PACK INSTALL COMPLETE", 60))
        Ui(Sub() Global.QuateTra.My.MyProject.Forms.frmPackInstall.Close())
        ' EndInvoke waits for the queued click to finish before the files on disk are checked.
        Form.EndInvoke(done)
        Assert.True(IO.File.Exists(Folder & "Map Packs/102/Maps/harbour.png"))
        Assert.Contains("<pack_id>102</pack_id>", IO.File.ReadAllText(Folder & "QuateTra_Packs.xml"))
        Ui(Sub()
               Assert.Equal(before + 1, CInt(vault.lblDownloads.Text))
               Assert.True(vault.btnRemove.Visible)
               Form.tvPacks.SelectedNode = Node(Form.tvPacks.Nodes, "Harbours")
               ' The map-list handler is called by name with a left-click on "Harbour", which
               ' loads the installed map and its icons into the main form.
               Handler("tvMapList_NodeMouseClick", New TreeNodeMouseClickEventArgs(Node(Form.tvMapList.Nodes, "Harbour"), MouseButtons.Left, 1, 5, 5))
               Assert.Equal(800, Form.DrawingBox1.Image.Width)
               Assert.Equal("Boat", Form.lvIcons.Items(0).Text)
               ' Removing the pack should clear the pack and map trees and the drawing, and bring
               ' back the install button.
               vault.btnRemove.PerformClick()
               Assert.Null(Node(Form.tvPacks.Nodes, "Sea Lords"))
               Assert.Empty(Form.tvMapList.Nodes)
               Assert.Null(Form.DrawingBox1.Image)
               Assert.True(vault.btnInstall.Visible)
           End Sub)
        Assert.False(IO.Directory.Exists(Folder & "Map Packs/102"))
        ' With the vault out of reach, each failed request is shown and the install stops there.
        Dim proxy As Net.IWebProxy = Net.WebRequest.DefaultWebProxy
        ' Every request now goes to a proxy on loopback port 1, so no connection can succeed; the
        ' Finally restores the proxy for later tests.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://127.0.0.1:1")
        Try
            done = Form.BeginInvoke(New Action(Sub() vault.btnInstall.PerformClick()))
            Assert.True(WaitFor(Function()
                                    ' Each failed request shows a modal message box that holds up
                                    ' the install until closed, so every poll closes them; ToList
                                    ' copies the forms first because closing one changes
                                    ' OpenForms.
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm").ToList()
                                        box.Close()
                                    Next
                                    Return Global.QuateTra.My.MyProject.Forms.frmPackInstall.lblStatus.Text = "PACK INSTALL FAILED"
                                End Function, 30))
        Finally
            Net.WebRequest.DefaultWebProxy = proxy
        End Try
        Ui(Sub() Global.QuateTra.My.MyProject.Forms.frmPackInstall.Close())
        Form.EndInvoke(done)
        Ui(Sub() vault.Close())
        ' A failed install leaves no pack folder and no pack_id entry behind.
        Assert.False(IO.Directory.Exists(Folder & "Map Packs/102"))
        Assert.DoesNotContain("<pack_id>102</pack_id>", IO.File.ReadAllText(Folder & "QuateTra_Packs.xml"))
    End Sub

End Class
