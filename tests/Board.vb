Imports System.Reflection
Imports System.Threading
Imports QuateTra

''' <summary>
''' Starts the program's own main form (My.Forms' frmBoard) once for all tests, on a UI thread of
''' its own, with a test pack installed beside the exe, and runs test steps on that thread.
''' </summary>
Public Module Board

    Public ReadOnly Folder As String = IO.Path.GetDirectoryName(GetType(frmBoard).Assembly.Location) & "/"
    Private started As Boolean
    ''' <summary>My.Forms keeps a default instance per thread: this is the UI thread's.</summary>
    Public Form As frmBoard

    Public Sub Start()
        If started Then Return
        started = True
        InstallTestPack()
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 Form = Global.QuateTra.My.MyProject.Forms.frmBoard
                                 AddHandler Form.Shown, Sub() ready.Set()
                                 Application.Run(Form)
                             End Sub)
        ui.SetApartmentState(ApartmentState.STA)
        ui.IsBackground = True
        ui.Start()
        Assert.True(ready.WaitOne(60000), "the board did not open")
    End Sub

    Public Sub Ui(ByVal action As Action)
        Start()
        Form.Invoke(action)
    End Sub

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        Start()
        Return CType(Form.Invoke(f), T)
    End Function

    ''' <summary>Waits, letting the board run, until the condition holds on its thread.</summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 15) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        Do Until Ui(condition)
            If Now > until Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function

    ''' <summary>Runs open on the board's thread, answers the modal forms that it shows in turn, and waits for open to end.</summary>
    Public Sub Modal(ByVal open As Action, ByVal ParamArray answers() As Action(Of Form))
        Start()
        Dim done As IAsyncResult = Form.BeginInvoke(open)
        Dim answered As New List(Of Form)
        For Each answer As Action(Of Form) In answers
            Dim dialog As Form = Nothing
            Assert.True(WaitFor(Function()
                                    dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal AndAlso Not answered.Contains(f))
                                    Return dialog IsNot Nothing
                                End Function), "no dialog was shown")
            ' Mono's file dialog lists its folder on a thread of its own: let that end first.
            Thread.Sleep(1000)
            Ui(Sub() answer(dialog))
            answered.Add(dialog)
        Next
        Form.EndInvoke(done)
    End Sub

    ''' <summary>Answers a file dialog with a file name.</summary>
    Public Function Choose(ByVal file As String) As Action(Of Form)
        Return Sub(dialog)
                   Controls(dialog).OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                   CType(dialog.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Public Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>Raises an event on a control, as Windows Forms does.</summary>
    Public Sub Raise(ByVal c As Control, ByVal kind As String, ByVal e As EventArgs)
        GetType(Control).GetMethod("On" & kind, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>Raises a mouse event on a control, as a mouse does.</summary>
    Public Sub Mouse(ByVal c As Control, ByVal kind As String, ByVal x As Integer, ByVal y As Integer, _
            Optional ByVal button As MouseButtons = MouseButtons.Left, Optional ByVal delta As Integer = 0)
        Raise(c, kind, New MouseEventArgs(button, 1, x, y, delta))
    End Sub

    ''' <summary>A left-button stroke on the board from one point to another.</summary>
    Public Sub Stroke(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim box As DrawingBox = Form.DrawingBox1
        Mouse(box, "MouseDown", x1, y1)
        For i As Integer = 1 To 10
            Mouse(box, "MouseMove", x1 + (x2 - x1) * i \ 10, y1 + (y2 - y1) * i \ 10)
        Next
        Mouse(box, "MouseUp", x2, y2)
    End Sub

    ''' <summary>Calls one of the board's event handlers, as the event does.</summary>
    Public Sub Handler(ByVal name As String, ByVal e As EventArgs)
        GetType(frmBoard).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, New Object() {Form, e})
    End Sub

    Public Function Node(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        For Each n As TreeNode In nodes
            If n.Text = text Then Return n
            Dim inner As TreeNode = Node(n.Nodes, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>Picks the test pack in the pack tree and one of its maps, as a user's clicks do.</summary>
    Public Sub PickMap(ByVal map As String)
        Ui(Sub()
               Form.tvPacks.SelectedNode = Node(Form.tvPacks.Nodes, "Test Pack")
               Handler("tvMapList_NodeMouseClick", New TreeNodeMouseClickEventArgs(Node(Form.tvMapList.Nodes, map), MouseButtons.Left, 1, 5, 5))
           End Sub)
    End Sub

    Public Function Image(ByVal file As String, ByVal w As Integer, ByVal h As Integer, ByVal c As Color) As String
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(file))
        Using b As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(c)
            End Using
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ''' <summary>Pack 900 of "Test Game": maps Plain and (in folder Hills) Hill, icons Dot and Box.</summary>
    Private Sub InstallTestPack()
        For Each old As String In {"Map Packs", "Shared", "Strats"}
            If IO.Directory.Exists(Folder & old) Then IO.Directory.Delete(Folder & old, True)
        Next
        Dim pack As String = Folder & "Map Packs/900/"
        Image(pack & "Maps/plain.png", 400, 300, Color.Olive)
        Image(pack & "Maps/hill.png", 300, 200, Color.Teal)
        Image(pack & "icons/dot.png", 16, 16, Color.Red)
        Image(pack & "icons/box.png", 16, 16, Color.Blue)
        IO.File.WriteAllText(Folder & "QuateTra_Packs.xml", _
            "<master_pack_list><pack><game_name>Test Game</game_name><pack_id>900</pack_id><pack_name>Test Pack</pack_name>" & _
            "<maps><map><name>Plain</name><filename>plain.png</filename></map>" & _
            "<Hills type=""folder""><map><name>Hill</name><filename>hill.png</filename></map></Hills></maps>" & _
            "<icons><icon><name>Dot</name><filename>dot.png</filename></icon><icon><name>Box</name><filename>box.png</filename></icon></icons>" & _
            "</pack></master_pack_list>")
    End Sub

End Module
