Imports QuateTra

''' <summary>
''' Exercises the File, zoom, shared-map and help menus on the shared board, answering file dialogs
''' through Modal and Choose. Files are created on disk next to the exe, and the Shared folder is
''' checked there directly.
''' </summary>
Public Class MenuTests

    <Fact>
    Public Sub OpenMapPutsAnImageFromDiskOnTheBoard()
        ' Image writes a 123×45 PNG and returns its path, which is then typed into the open
        ' dialog.
        Dim file As String = Image(Folder & "disk/own.png", 123, 45, Color.Pink)
        Modal(Sub() Form.mnuOpen.PerformClick(), Choose(file))
        Ui(Sub() Assert.Equal(123, Form.DrawingBox1.Image.Width))
    End Sub

    <Fact>
    Public Sub ZoomItemsAndToolbarButtonSwitchTheZoom()
        PickMap("Plain")
        Ui(Sub()
               Form.x2.PerformClick()
               Assert.Equal(2, Form.DrawingBox1.ZoomF)
               Form.x1.PerformClick()
               Assert.Equal(1, Form.DrawingBox1.ZoomF)
               ' The toolbar button switches between zoom 1 and zoom 2; the Plain map is 400 wide
               ' at zoom 1.
               Form.toolZoom.PerformButtonClick()
               Assert.Equal(800, Form.DrawingBox1.Width)
               Form.toolZoom.PerformButtonClick()
               Assert.Equal(400, Form.DrawingBox1.Width)
           End Sub)
    End Sub

    <Fact>
    Public Sub SharedMapIsAddedPreviewedLoadedAndRemoved()
        Dim file As String = Image(Folder & "disk2/shared.png", 77, 66, Color.Gold)
        ' Adding a map copies the chosen file into the Shared folder beside the exe.
        Modal(Sub() Form.mnuAddToShared.PerformClick(), Choose(file))
        Assert.True(IO.File.Exists(Folder & "Shared/shared.png"))
        IO.File.WriteAllText(Folder & "disk2/notes.png", "no image")
        ' A text file with a .png name is added as well, so the preview can be tried on a file
        ' that is no image.
        Modal(Sub() Form.mnuAddToShared.PerformClick(), Choose(Folder & "disk2/notes.png"))
        Ui(Sub()
               Dim list As ListBox = Form.lstShared
               ' Raise calls Control.OnClick through reflection; clicking this label shows the
               ' shared list in place of the pack tree.
               Raise(Form.lblShared, "Click", EventArgs.Empty)
               Assert.True(list.Visible And Not Form.tvPacks.Visible)
               Dim item As Rectangle = list.GetItemRectangle(list.Items.IndexOf("shared.png"))
               ' Releasing the right button over an item selects that item and opens mnuShared,
               ' which is closed again before the next step.
               Mouse(list, "MouseUp", item.X + 5, item.Y + 3, MouseButtons.Right)
               Assert.Equal("shared.png", list.SelectedItem)
               Assert.True(Form.mnuShared.Visible)
               Form.mnuShared.Close()
               Form.chkPreview.Checked = True
               ' With preview checked, hovering over an item shows that file in frmPreview, and
               ' shared.png was written 77 wide.
               Mouse(list, "MouseMove", item.X + 5, item.Y + 3, MouseButtons.None)
               Assert.Equal(77, Global.QuateTra.My.MyProject.Forms.frmPreview.picPreview.Image.Width)
               ' A file that is no image previews empty.
               Dim notes As Rectangle = list.GetItemRectangle(list.Items.IndexOf("notes.png"))
               Mouse(list, "MouseMove", notes.X + 5, notes.Y + 3, MouseButtons.None)
               Assert.Null(Global.QuateTra.My.MyProject.Forms.frmPreview.picPreview.Image)
               ' Moving to a point near the bottom edge of the list hides the preview.
               Mouse(list, "MouseMove", 5, list.Height - 5, MouseButtons.None)
               Assert.False(Global.QuateTra.My.MyProject.Forms.frmPreview.Visible)
               Form.chkPreview.Checked = False
               Form.mnuSharedLoad.PerformClick()
               ' Loading from the shared menu puts shared.png, which is 66 high, onto the board.
               Assert.Equal(66, Form.DrawingBox1.Image.Height)
               Form.mnuSharedRemove.PerformClick()
               Assert.DoesNotContain("shared.png", list.Items.Cast(Of String)())
               Raise(Form.lblPacks, "Click", EventArgs.Empty)
               Assert.True(Form.tvPacks.Visible And Not list.Visible)
           End Sub)
        ' Removing the item also deletes the copy from the Shared folder.
        Assert.False(IO.File.Exists(Folder & "Shared/shared.png"))
    End Sub

    <Fact>
    Public Sub ConnectPanelClosesAndAboutOpens()
        Ui(Sub()
               Form.Button3.PerformClick()
               ' Button3 hides the connect panel; it is shown again because the other tests share
               ' the same form.
               Assert.False(Form.pnlConnect.Visible)
               Form.pnlConnect.Show()
               Form.AboutToolStripMenuItem.PerformClick()
               Dim about As frmAbout = Global.QuateTra.My.MyProject.Forms.frmAbout
               Assert.True(about.Visible)
               Assert.NotEqual("", about.TextBoxDescription.Text)
               about.Close()
           End Sub)
    End Sub

End Class
