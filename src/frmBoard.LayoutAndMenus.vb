Imports System.Net.Sockets
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Partial Public Class frmBoard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each delegate matches the signature of one form method, so that method can be passed as a
    ''' value; DrawStratInvoker fits DrawStrat and SetPackAndMapInvoker fits SetPackAndMap further
    ''' down.
    ''' </summary>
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
    ''' <summary>
    ''' The Boolean result lets a caller learn whether the pack and map were installed and the board
    ''' actually changed.
    ''' </summary>
    Public Delegate Function SetPackAndMapInvoker(ByVal p As String, ByVal m As String) As Boolean

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent creates every control and assigns it to its field, and the Handles
    ''' clauses in this class only take effect once those fields are set, so no handler can fire
    ''' before this call.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Form release its window and handle even if disposing the
        ' components throws.
        Try
            ' components is Nothing until InitializeComponent runs, and on the finalizer path
            ' (disposing False) managed components must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBoard))
        Me.ColorDialog = New System.Windows.Forms.ColorDialog
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReplay = New System.Windows.Forms.Timer(Me.components)
        Me.bgWrkrClientReceive = New System.ComponentModel.BackgroundWorker
        Me.imgListIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveStrat = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadStrat = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddToShared = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJoin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHostSession = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDisconnect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConnections = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuVault = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVersion = New System.Windows.Forms.ToolStripTextBox
        Me.mnuLauncherUpdate = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.DonateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ForumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuSharedUpload = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSharedLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSharedRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShared = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.toolPen = New System.Windows.Forms.ToolStripButton
        Me.toolLine = New System.Windows.Forms.ToolStripButton
        Me.toolCircle = New System.Windows.Forms.ToolStripButton
        Me.toolArc = New System.Windows.Forms.ToolStripButton
        Me.toolText = New System.Windows.Forms.ToolStripButton
        Me.toolIcon = New System.Windows.Forms.ToolStripButton
        Me.toolEraser = New System.Windows.Forms.ToolStripButton
        Me.bar1 = New System.Windows.Forms.ToolStripSeparator
        Me.toolClear = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.x1 = New System.Windows.Forms.ToolStripMenuItem
        Me.x2 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolZoom = New System.Windows.Forms.ToolStripSplitButton
        Me.replay1 = New System.Windows.Forms.ToolStripMenuItem
        Me.replay10 = New System.Windows.Forms.ToolStripMenuItem
        Me.replay25 = New System.Windows.Forms.ToolStripMenuItem
        Me.replay50 = New System.Windows.Forms.ToolStripMenuItem
        Me.replay75 = New System.Windows.Forms.ToolStripMenuItem
        Me.replay100 = New System.Windows.Forms.ToolStripMenuItem
        Me.replay200 = New System.Windows.Forms.ToolStripMenuItem
        Me.replay400 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolReplay = New System.Windows.Forms.ToolStripSplitButton
        Me.toolStop = New System.Windows.Forms.ToolStripButton
        Me.tcJoin = New System.Windows.Forms.ToolStripMenuItem
        Me.tcHost = New System.Windows.Forms.ToolStripMenuItem
        Me.tcDisconnect = New System.Windows.Forms.ToolStripMenuItem
        Me.toolConnect = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.tsSocket = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsObjects = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsTimer = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.CanDraw = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.IsDrawing = New System.Windows.Forms.DataGridViewImageColumn
        Me.isAdmin = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.User = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.grdUsers = New System.Windows.Forms.DataGridView
        Me.picSwatch = New System.Windows.Forms.PictureBox
        Me.lblSelectedColor = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Label9 = New System.Windows.Forms.Label
        Me.sldPenWidth = New System.Windows.Forms.TrackBar
        Me.lblPenWidth = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.sldAlphaPen = New System.Windows.Forms.TrackBar
        Me.lblAlphaPen = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.sldLineWidth = New System.Windows.Forms.TrackBar
        Me.lblLineWidth = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.sldAlphaLine = New System.Windows.Forms.TrackBar
        Me.lblAlphaLine = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.optSCapNone = New System.Windows.Forms.RadioButton
        Me.optSCapArrow = New System.Windows.Forms.RadioButton
        Me.optSCapDiamond = New System.Windows.Forms.RadioButton
        Me.optSCapRound = New System.Windows.Forms.RadioButton
        Me.pnlCapStart = New System.Windows.Forms.Panel
        Me.Label18 = New System.Windows.Forms.Label
        Me.optECapNone = New System.Windows.Forms.RadioButton
        Me.optECapArrow = New System.Windows.Forms.RadioButton
        Me.optECapDiamond = New System.Windows.Forms.RadioButton
        Me.optECapRound = New System.Windows.Forms.RadioButton
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label16 = New System.Windows.Forms.Label
        Me.optLStyleSolid = New System.Windows.Forms.RadioButton
        Me.optLStyleDash = New System.Windows.Forms.RadioButton
        Me.optLStyleDot = New System.Windows.Forms.RadioButton
        Me.optLStyleDotDash = New System.Windows.Forms.RadioButton
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label21 = New System.Windows.Forms.Label
        Me.sldCircleWidth = New System.Windows.Forms.TrackBar
        Me.lblCircleWidth = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.sldAlphaCircle = New System.Windows.Forms.TrackBar
        Me.lblAlphaCircle = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.lblCircleColorBorder = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.sldArcWidth = New System.Windows.Forms.TrackBar
        Me.lblArcWidth = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.sldAlphaArc = New System.Windows.Forms.TrackBar
        Me.lblAlphaArc = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblArcColorBorder = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.cboTextSize = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkBold = New System.Windows.Forms.CheckBox
        Me.chkItalic = New System.Windows.Forms.CheckBox
        Me.chkUnderline = New System.Windows.Forms.CheckBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.sldAlphaText = New System.Windows.Forms.TrackBar
        Me.lblAlphaText = New System.Windows.Forms.Label
        Me.lvIcons = New System.Windows.Forms.ListView
        Me.tabPen = New System.Windows.Forms.TabPage
        Me.tabLine = New System.Windows.Forms.TabPage
        Me.tabCircle = New System.Windows.Forms.TabPage
        Me.tabArc = New System.Windows.Forms.TabPage
        Me.tabText = New System.Windows.Forms.TabPage
        Me.tabIcon = New System.Windows.Forms.TabPage
        Me.tabStyles = New System.Windows.Forms.TabControl
        Me.splitTop = New System.Windows.Forms.SplitContainer
        Me.lblPacks = New System.Windows.Forms.Label
        Me.lblShared = New System.Windows.Forms.Label
        Me.tvPacks = New System.Windows.Forms.TreeView
        Me.lstShared = New System.Windows.Forms.ListBox
        Me.panelPacks = New System.Windows.Forms.Panel
        Me.lblMaps = New System.Windows.Forms.Label
        Me.tvMapList = New System.Windows.Forms.TreeView
        Me.splitBottom = New System.Windows.Forms.SplitContainer
        Me.splitContent = New System.Windows.Forms.SplitContainer
        Me.DrawingBox1 = New QuateTra.DrawingBox
        Me.DContainer = New System.Windows.Forms.Panel
        Me.chkUsers = New System.Windows.Forms.CheckBox
        Me.chkTools = New System.Windows.Forms.CheckBox
        Me.chkPacks = New System.Windows.Forms.CheckBox
        Me.chkMaps = New System.Windows.Forms.CheckBox
        Me.chkPreview = New System.Windows.Forms.CheckBox
        Me.pnlContainerMenu = New System.Windows.Forms.Panel
        Me.picAd = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.sldReplay = New System.Windows.Forms.TrackBar
        Me.pnlReplay = New System.Windows.Forms.Panel
        Me.Label5 = New System.Windows.Forms.Label
        Me.btnJoin = New System.Windows.Forms.Button
        Me.btnHost = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtJoinIP = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtJoinPort = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtJoinUsername = New System.Windows.Forms.TextBox
        Me.btnConnect = New System.Windows.Forms.Button
        Me.grpJoin = New System.Windows.Forms.GroupBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtHostUsername = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.cboIP = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.btnStartServer = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.grpHost = New System.Windows.Forms.GroupBox
        Me.txtConnectError = New System.Windows.Forms.TextBox
        Me.pnlConnect = New System.Windows.Forms.Panel
        Me.splitMain = New System.Windows.Forms.SplitContainer
        Me.SuspendLayout()
        '
        'ColorDialog
        '
        '
        'OpenDialog
        '
        '
        'SaveDialog
        '
        '
        'ToolTip
        '
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'tmrReplay
        '
        Me.tmrReplay.Interval = 100
        '
        'bgWrkrClientReceive
        '
        Me.bgWrkrClientReceive.WorkerSupportsCancellation = True
        '
        'imgListIcons
        '
        Me.imgListIcons.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListIcons.ImageSize = New System.Drawing.Size(32, 32)
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Text = "&Open map..."
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'mnuSaveStrat
        '
        Me.mnuSaveStrat.Name = "mnuSaveStrat"
        Me.mnuSaveStrat.Text = "Save Strat..."
        '
        'mnuLoadStrat
        '
        Me.mnuLoadStrat.Name = "mnuLoadStrat"
        Me.mnuLoadStrat.Text = "Load Strat..."
        '
        'mnuAddToShared
        '
        Me.mnuAddToShared.Name = "mnuAddToShared"
        Me.mnuAddToShared.Text = "Add to Shared..."
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "&File"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.toolStripSeparator, Me.SaveToolStripMenuItem, Me.mnuSaveStrat, Me.mnuLoadStrat, Me.mnuAddToShared, Me.toolStripSeparator2, Me.ExitToolStripMenuItem})
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.Text = "&Undo"
        Me.UndoToolStripMenuItem.Enabled = False
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.Text = "&Redo"
        Me.RedoToolStripMenuItem.Enabled = False
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Text = "&Edit"
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.toolStripSeparator3})
        '
        'mnuJoin
        '
        Me.mnuJoin.Name = "mnuJoin"
        Me.mnuJoin.Text = "Join session..."
        '
        'mnuHostSession
        '
        Me.mnuHostSession.Name = "mnuHostSession"
        Me.mnuHostSession.Text = "Host session..."
        '
        'mnuDisconnect
        '
        Me.mnuDisconnect.Name = "mnuDisconnect"
        Me.mnuDisconnect.Text = "Disconnect"
        '
        'mnuConnections
        '
        Me.mnuConnections.Name = "mnuConnections"
        Me.mnuConnections.Text = "Connections"
        Me.mnuConnections.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJoin, Me.mnuHostSession, Me.mnuDisconnect})
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'mnuVault
        '
        Me.mnuVault.Name = "mnuVault"
        Me.mnuVault.Text = "Map Pack Vault..."
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConnections, Me.ToolStripSeparator4, Me.mnuVault})
        '
        'mnuVersion
        '
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.ReadOnly = True
        Me.mnuVersion.Size = New System.Drawing.Size(150, 23)
        '
        'mnuLauncherUpdate
        '
        Me.mnuLauncherUpdate.Name = "mnuLauncherUpdate"
        Me.mnuLauncherUpdate.Text = "Check for updates"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Text = "&Options"
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVersion, Me.mnuLauncherUpdate})
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        '
        'DonateToolStripMenuItem
        '
        Me.DonateToolStripMenuItem.Name = "DonateToolStripMenuItem"
        Me.DonateToolStripMenuItem.Text = "Donate"
        '
        'ForumToolStripMenuItem
        '
        Me.ForumToolStripMenuItem.Name = "ForumToolStripMenuItem"
        Me.ForumToolStripMenuItem.Text = "Forum"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "Links"
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DonateToolStripMenuItem, Me.ForumToolStripMenuItem})
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.toolStripSeparator5, Me.ToolStripMenuItem1})
        '
        'mnuMain
        '
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.HelpToolStripMenuItem})
        '
        'mnuSharedUpload
        '
        Me.mnuSharedUpload.Name = "mnuSharedUpload"
        Me.mnuSharedUpload.Text = "Upload"
        '
        'mnuSharedLoad
        '
        Me.mnuSharedLoad.Name = "mnuSharedLoad"
        Me.mnuSharedLoad.Text = "Load"
        '
        'mnuSharedRemove
        '
        Me.mnuSharedRemove.Name = "mnuSharedRemove"
        Me.mnuSharedRemove.Text = "Remove"
        '
        'mnuShared
        '
        Me.mnuShared.Name = "mnuShared"
        Me.mnuShared.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSharedUpload, Me.mnuSharedLoad, Me.mnuSharedRemove})
        '
        'toolPen
        '
        Me.toolPen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolPen.Name = "toolPen"
        Me.toolPen.Text = "Pen"
        '
        'toolLine
        '
        Me.toolLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolLine.Name = "toolLine"
        Me.toolLine.Text = "Line"
        '
        'toolCircle
        '
        Me.toolCircle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolCircle.Name = "toolCircle"
        Me.toolCircle.Text = "Circle"
        '
        'toolArc
        '
        Me.toolArc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolArc.Name = "toolArc"
        Me.toolArc.Text = "Arc"
        '
        'toolText
        '
        Me.toolText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolText.Name = "toolText"
        Me.toolText.Text = "Text"
        '
        'toolIcon
        '
        Me.toolIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolIcon.Name = "toolIcon"
        Me.toolIcon.Text = "Icon"
        '
        'toolEraser
        '
        Me.toolEraser.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolEraser.Name = "toolEraser"
        Me.toolEraser.Text = "Eraser"
        '
        'bar1
        '
        Me.bar1.Name = "bar1"
        '
        'toolClear
        '
        Me.toolClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolClear.Name = "toolClear"
        Me.toolClear.Text = "Clear"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'x1
        '
        Me.x1.Name = "x1"
        Me.x1.Text = "1x"
        '
        'x2
        '
        Me.x2.Name = "x2"
        Me.x2.Text = "2x"
        '
        'toolZoom
        '
        Me.toolZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolZoom.Name = "toolZoom"
        Me.toolZoom.Text = "Zoom"
        Me.toolZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.x1, Me.x2})
        '
        'replay1
        '
        Me.replay1.Name = "replay1"
        Me.replay1.Text = "1 ms"
        '
        'replay10
        '
        Me.replay10.Name = "replay10"
        Me.replay10.Text = "10 ms"
        '
        'replay25
        '
        Me.replay25.Name = "replay25"
        Me.replay25.Text = "25 ms"
        '
        'replay50
        '
        Me.replay50.Name = "replay50"
        Me.replay50.Text = "50 ms"
        '
        'replay75
        '
        Me.replay75.Name = "replay75"
        Me.replay75.Text = "75 ms"
        '
        'replay100
        '
        Me.replay100.Name = "replay100"
        Me.replay100.Text = "100 ms"
        Me.replay100.Checked = True
        '
        'replay200
        '
        Me.replay200.Name = "replay200"
        Me.replay200.Text = "200 ms"
        '
        'replay400
        '
        Me.replay400.Name = "replay400"
        Me.replay400.Text = "400 ms"
        '
        'toolReplay
        '
        Me.toolReplay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolReplay.Name = "toolReplay"
        Me.toolReplay.Text = "Replay"
        Me.toolReplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.replay1, Me.replay10, Me.replay25, Me.replay50, Me.replay75, Me.replay100, Me.replay200, Me.replay400})
        '
        'toolStop
        '
        Me.toolStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolStop.Name = "toolStop"
        Me.toolStop.Text = "Stop point"
        '
        'tcJoin
        '
        Me.tcJoin.Name = "tcJoin"
        Me.tcJoin.Text = "Join"
        '
        'tcHost
        '
        Me.tcHost.Name = "tcHost"
        Me.tcHost.Text = "Host"
        '
        'tcDisconnect
        '
        Me.tcDisconnect.Name = "tcDisconnect"
        Me.tcDisconnect.Text = "Disconnect"
        '
        'toolConnect
        '
        Me.toolConnect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.toolConnect.Name = "toolConnect"
        Me.toolConnect.Text = "Connect"
        Me.toolConnect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tcJoin, Me.tcHost, Me.tcDisconnect})
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolPen, Me.toolLine, Me.toolCircle, Me.toolArc, Me.toolText, Me.toolIcon, Me.toolEraser, Me.bar1, Me.toolClear, Me.ToolStripSeparator1, Me.toolZoom, Me.toolReplay, Me.toolStop, Me.toolConnect})
        '
        'tsSocket
        '
        Me.tsSocket.ForeColor = System.Drawing.Color.Red
        Me.tsSocket.Name = "tsSocket"
        Me.tsSocket.Text = "Disconnected"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Text = "Objects:"
        '
        'tsObjects
        '
        Me.tsObjects.Name = "tsObjects"
        Me.tsObjects.Text = "0"
        '
        'tsTimer
        '
        Me.tsTimer.Name = "tsTimer"
        Me.tsTimer.Spring = True
        Me.tsTimer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'StatusStrip
        '
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSocket, Me.ToolStripStatusLabel2, Me.tsObjects, Me.tsTimer})
        '
        'CanDraw
        '
        Me.CanDraw.HeaderText = "Draw"
        Me.CanDraw.Name = "CanDraw"
        Me.CanDraw.Width = 40
        '
        'IsDrawing
        '
        Me.IsDrawing.HeaderText = ""
        Me.IsDrawing.Name = "IsDrawing"
        Me.IsDrawing.Width = 24
        '
        'isAdmin
        '
        Me.isAdmin.HeaderText = "Admin"
        Me.isAdmin.Name = "isAdmin"
        Me.isAdmin.Width = 45
        '
        'ID
        '
        Me.ID.HeaderText = "ID"
        Me.ID.Name = "ID"
        Me.ID.Width = 30
        '
        'User
        '
        Me.User.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.User.HeaderText = "User"
        Me.User.Name = "User"
        '
        'grdUsers
        '
        Me.grdUsers.AllowUserToAddRows = False
        Me.grdUsers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdUsers.Name = "grdUsers"
        Me.grdUsers.ReadOnly = True
        Me.grdUsers.RowHeadersVisible = False
        Me.grdUsers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.CanDraw, Me.IsDrawing, Me.isAdmin, Me.ID, Me.User})
        '
        'picSwatch
        '
        Me.picSwatch.Image = CType(resources.GetObject("picSwatch.Image"), System.Drawing.Image)
        Me.picSwatch.Location = New System.Drawing.Point(3, 3)
        Me.picSwatch.Size = New System.Drawing.Size(180, 50)
        Me.picSwatch.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSwatch.Name = "picSwatch"
        '
        'lblSelectedColor
        '
        Me.lblSelectedColor.BackColor = System.Drawing.Color.Yellow
        Me.lblSelectedColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSelectedColor.Location = New System.Drawing.Point(190, 3)
        Me.lblSelectedColor.Size = New System.Drawing.Size(50, 50)
        Me.lblSelectedColor.Name = "lblSelectedColor"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Size = New System.Drawing.Size(280, 57)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Controls.Add(Me.picSwatch)
        Me.Panel1.Controls.Add(Me.lblSelectedColor)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(3, 8)
        Me.Label9.Size = New System.Drawing.Size(45, 18)
        Me.Label9.Text = "Width"
        Me.Label9.Name = "Label9"
        '
        'sldPenWidth
        '
        Me.sldPenWidth.Location = New System.Drawing.Point(50, 5)
        Me.sldPenWidth.Size = New System.Drawing.Size(150, 30)
        Me.sldPenWidth.Minimum = 1
        Me.sldPenWidth.Maximum = 20
        Me.sldPenWidth.Value = 2
        Me.sldPenWidth.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldPenWidth.Name = "sldPenWidth"
        '
        'lblPenWidth
        '
        Me.lblPenWidth.Location = New System.Drawing.Point(205, 8)
        Me.lblPenWidth.Size = New System.Drawing.Size(40, 18)
        Me.lblPenWidth.Text = " 2"
        Me.lblPenWidth.Name = "lblPenWidth"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(3, 53)
        Me.Label10.Size = New System.Drawing.Size(45, 18)
        Me.Label10.Text = "Alpha"
        Me.Label10.Name = "Label10"
        '
        'sldAlphaPen
        '
        Me.sldAlphaPen.Location = New System.Drawing.Point(50, 50)
        Me.sldAlphaPen.Size = New System.Drawing.Size(150, 30)
        Me.sldAlphaPen.Minimum = 0
        Me.sldAlphaPen.Maximum = 255
        Me.sldAlphaPen.Value = 255
        Me.sldAlphaPen.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldAlphaPen.Name = "sldAlphaPen"
        '
        'lblAlphaPen
        '
        Me.lblAlphaPen.Location = New System.Drawing.Point(205, 53)
        Me.lblAlphaPen.Size = New System.Drawing.Size(40, 18)
        Me.lblAlphaPen.Text = "100%"
        Me.lblAlphaPen.Name = "lblAlphaPen"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(3, 8)
        Me.Label7.Size = New System.Drawing.Size(45, 18)
        Me.Label7.Text = "Width"
        Me.Label7.Name = "Label7"
        '
        'sldLineWidth
        '
        Me.sldLineWidth.Location = New System.Drawing.Point(50, 5)
        Me.sldLineWidth.Size = New System.Drawing.Size(150, 30)
        Me.sldLineWidth.Minimum = 1
        Me.sldLineWidth.Maximum = 20
        Me.sldLineWidth.Value = 2
        Me.sldLineWidth.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldLineWidth.Name = "sldLineWidth"
        '
        'lblLineWidth
        '
        Me.lblLineWidth.Location = New System.Drawing.Point(205, 8)
        Me.lblLineWidth.Size = New System.Drawing.Size(40, 18)
        Me.lblLineWidth.Text = " 2"
        Me.lblLineWidth.Name = "lblLineWidth"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(3, 53)
        Me.Label8.Size = New System.Drawing.Size(45, 18)
        Me.Label8.Text = "Alpha"
        Me.Label8.Name = "Label8"
        '
        'sldAlphaLine
        '
        Me.sldAlphaLine.Location = New System.Drawing.Point(50, 50)
        Me.sldAlphaLine.Size = New System.Drawing.Size(150, 30)
        Me.sldAlphaLine.Minimum = 0
        Me.sldAlphaLine.Maximum = 255
        Me.sldAlphaLine.Value = 255
        Me.sldAlphaLine.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldAlphaLine.Name = "sldAlphaLine"
        '
        'lblAlphaLine
        '
        Me.lblAlphaLine.Location = New System.Drawing.Point(205, 53)
        Me.lblAlphaLine.Size = New System.Drawing.Size(40, 18)
        Me.lblAlphaLine.Text = "100%"
        Me.lblAlphaLine.Name = "lblAlphaLine"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(0, 3)
        Me.Label14.Size = New System.Drawing.Size(38, 18)
        Me.Label14.Text = "Start"
        Me.Label14.Name = "Label14"
        '
        'optSCapNone
        '
        Me.optSCapNone.Location = New System.Drawing.Point(36, 2)
        Me.optSCapNone.Size = New System.Drawing.Size(60, 18)
        Me.optSCapNone.Text = "None"
        Me.optSCapNone.Checked = True
        Me.optSCapNone.Name = "optSCapNone"
        '
        'optSCapArrow
        '
        Me.optSCapArrow.Location = New System.Drawing.Point(96, 2)
        Me.optSCapArrow.Size = New System.Drawing.Size(65, 18)
        Me.optSCapArrow.Text = "Arrow"
        Me.optSCapArrow.Name = "optSCapArrow"
        '
        'optSCapDiamond
        '
        Me.optSCapDiamond.Location = New System.Drawing.Point(161, 2)
        Me.optSCapDiamond.Size = New System.Drawing.Size(80, 18)
        Me.optSCapDiamond.Text = "Diamond"
        Me.optSCapDiamond.Name = "optSCapDiamond"
        '
        'optSCapRound
        '
        Me.optSCapRound.Location = New System.Drawing.Point(241, 2)
        Me.optSCapRound.Size = New System.Drawing.Size(75, 18)
        Me.optSCapRound.Text = "Round"
        Me.optSCapRound.Name = "optSCapRound"
        '
        'pnlCapStart
        '
        Me.pnlCapStart.Location = New System.Drawing.Point(3, 95)
        Me.pnlCapStart.Size = New System.Drawing.Size(320, 22)
        Me.pnlCapStart.Name = "pnlCapStart"
        Me.pnlCapStart.Controls.Add(Me.Label14)
        Me.pnlCapStart.Controls.Add(Me.optSCapNone)
        Me.pnlCapStart.Controls.Add(Me.optSCapArrow)
        Me.pnlCapStart.Controls.Add(Me.optSCapDiamond)
        Me.pnlCapStart.Controls.Add(Me.optSCapRound)
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(0, 3)
        Me.Label18.Size = New System.Drawing.Size(38, 18)
        Me.Label18.Text = "End"
        Me.Label18.Name = "Label18"
        '
        'optECapNone
        '
        Me.optECapNone.Location = New System.Drawing.Point(36, 2)
        Me.optECapNone.Size = New System.Drawing.Size(60, 18)
        Me.optECapNone.Text = "None"
        Me.optECapNone.Checked = True
        Me.optECapNone.Name = "optECapNone"
        '
        'optECapArrow
        '
        Me.optECapArrow.Location = New System.Drawing.Point(96, 2)
        Me.optECapArrow.Size = New System.Drawing.Size(65, 18)
        Me.optECapArrow.Text = "Arrow"
        Me.optECapArrow.Name = "optECapArrow"
        '
        'optECapDiamond
        '
        Me.optECapDiamond.Location = New System.Drawing.Point(161, 2)
        Me.optECapDiamond.Size = New System.Drawing.Size(80, 18)
        Me.optECapDiamond.Text = "Diamond"
        Me.optECapDiamond.Name = "optECapDiamond"
        '
        'optECapRound
        '
        Me.optECapRound.Location = New System.Drawing.Point(241, 2)
        Me.optECapRound.Size = New System.Drawing.Size(75, 18)
        Me.optECapRound.Text = "Round"
        Me.optECapRound.Name = "optECapRound"
        '
        'Panel2
        '
        Me.Panel2.Location = New System.Drawing.Point(3, 119)
        Me.Panel2.Size = New System.Drawing.Size(320, 22)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.optECapNone)
        Me.Panel2.Controls.Add(Me.optECapArrow)
        Me.Panel2.Controls.Add(Me.optECapDiamond)
        Me.Panel2.Controls.Add(Me.optECapRound)
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(0, 3)
        Me.Label16.Size = New System.Drawing.Size(38, 18)
        Me.Label16.Text = "Style"
        Me.Label16.Name = "Label16"
        '
        'optLStyleSolid
        '
        Me.optLStyleSolid.Location = New System.Drawing.Point(36, 2)
        Me.optLStyleSolid.Size = New System.Drawing.Size(60, 18)
        Me.optLStyleSolid.Text = "Solid"
        Me.optLStyleSolid.Checked = True
        Me.optLStyleSolid.Name = "optLStyleSolid"
        '
        'optLStyleDash
        '
        Me.optLStyleDash.Location = New System.Drawing.Point(96, 2)
        Me.optLStyleDash.Size = New System.Drawing.Size(65, 18)
        Me.optLStyleDash.Text = "Dash"
        Me.optLStyleDash.Name = "optLStyleDash"
        '
        'optLStyleDot
        '
        Me.optLStyleDot.Location = New System.Drawing.Point(161, 2)
        Me.optLStyleDot.Size = New System.Drawing.Size(80, 18)
        Me.optLStyleDot.Text = "Dot"
        Me.optLStyleDot.Name = "optLStyleDot"
        '
        'optLStyleDotDash
        '
        Me.optLStyleDotDash.Location = New System.Drawing.Point(241, 2)
        Me.optLStyleDotDash.Size = New System.Drawing.Size(75, 18)
        Me.optLStyleDotDash.Text = "DotDash"
        Me.optLStyleDotDash.Name = "optLStyleDotDash"
        '
        'Panel3
        '
        Me.Panel3.Location = New System.Drawing.Point(3, 143)
        Me.Panel3.Size = New System.Drawing.Size(320, 22)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.optLStyleSolid)
        Me.Panel3.Controls.Add(Me.optLStyleDash)
        Me.Panel3.Controls.Add(Me.optLStyleDot)
        Me.Panel3.Controls.Add(Me.optLStyleDotDash)
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(3, 8)
        Me.Label21.Size = New System.Drawing.Size(45, 18)
        Me.Label21.Text = "Width"
        Me.Label21.Name = "Label21"
        '
        'sldCircleWidth
        '
        Me.sldCircleWidth.Location = New System.Drawing.Point(50, 5)
        Me.sldCircleWidth.Size = New System.Drawing.Size(150, 30)
        Me.sldCircleWidth.Minimum = 1
        Me.sldCircleWidth.Maximum = 20
        Me.sldCircleWidth.Value = 2
        Me.sldCircleWidth.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldCircleWidth.Name = "sldCircleWidth"
        '
        'lblCircleWidth
        '
        Me.lblCircleWidth.Location = New System.Drawing.Point(205, 8)
        Me.lblCircleWidth.Size = New System.Drawing.Size(40, 18)
        Me.lblCircleWidth.Text = " 2"
        Me.lblCircleWidth.Name = "lblCircleWidth"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(3, 53)
        Me.Label22.Size = New System.Drawing.Size(45, 18)
        Me.Label22.Text = "Alpha"
        Me.Label22.Name = "Label22"
        '
        'sldAlphaCircle
        '
        Me.sldAlphaCircle.Location = New System.Drawing.Point(50, 50)
        Me.sldAlphaCircle.Size = New System.Drawing.Size(150, 30)
        Me.sldAlphaCircle.Minimum = 0
        Me.sldAlphaCircle.Maximum = 255
        Me.sldAlphaCircle.Value = 128
        Me.sldAlphaCircle.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldAlphaCircle.Name = "sldAlphaCircle"
        '
        'lblAlphaCircle
        '
        Me.lblAlphaCircle.Location = New System.Drawing.Point(205, 53)
        Me.lblAlphaCircle.Size = New System.Drawing.Size(40, 18)
        Me.lblAlphaCircle.Text = "50%"
        Me.lblAlphaCircle.Name = "lblAlphaCircle"
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(3, 98)
        Me.Label26.Size = New System.Drawing.Size(45, 18)
        Me.Label26.Text = "Border"
        Me.Label26.Name = "Label26"
        '
        'lblCircleColorBorder
        '
        Me.lblCircleColorBorder.Location = New System.Drawing.Point(50, 95)
        Me.lblCircleColorBorder.Size = New System.Drawing.Size(40, 18)
        Me.lblCircleColorBorder.Text = ""
        Me.lblCircleColorBorder.BackColor = System.Drawing.Color.Black
        Me.lblCircleColorBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCircleColorBorder.Name = "lblCircleColorBorder"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(3, 8)
        Me.Label23.Size = New System.Drawing.Size(45, 18)
        Me.Label23.Text = "Width"
        Me.Label23.Name = "Label23"
        '
        'sldArcWidth
        '
        Me.sldArcWidth.Location = New System.Drawing.Point(50, 5)
        Me.sldArcWidth.Size = New System.Drawing.Size(150, 30)
        Me.sldArcWidth.Minimum = 1
        Me.sldArcWidth.Maximum = 20
        Me.sldArcWidth.Value = 1
        Me.sldArcWidth.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldArcWidth.Name = "sldArcWidth"
        '
        'lblArcWidth
        '
        Me.lblArcWidth.Location = New System.Drawing.Point(205, 8)
        Me.lblArcWidth.Size = New System.Drawing.Size(40, 18)
        Me.lblArcWidth.Text = " 1"
        Me.lblArcWidth.Name = "lblArcWidth"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 53)
        Me.Label20.Size = New System.Drawing.Size(45, 18)
        Me.Label20.Text = "Alpha"
        Me.Label20.Name = "Label20"
        '
        'sldAlphaArc
        '
        Me.sldAlphaArc.Location = New System.Drawing.Point(50, 50)
        Me.sldAlphaArc.Size = New System.Drawing.Size(150, 30)
        Me.sldAlphaArc.Minimum = 0
        Me.sldAlphaArc.Maximum = 255
        Me.sldAlphaArc.Value = 128
        Me.sldAlphaArc.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldAlphaArc.Name = "sldAlphaArc"
        '
        'lblAlphaArc
        '
        Me.lblAlphaArc.Location = New System.Drawing.Point(205, 53)
        Me.lblAlphaArc.Size = New System.Drawing.Size(40, 18)
        Me.lblAlphaArc.Text = "50%"
        Me.lblAlphaArc.Name = "lblAlphaArc"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(3, 98)
        Me.Label17.Size = New System.Drawing.Size(45, 18)
        Me.Label17.Text = "Border"
        Me.Label17.Name = "Label17"
        '
        'lblArcColorBorder
        '
        Me.lblArcColorBorder.Location = New System.Drawing.Point(50, 95)
        Me.lblArcColorBorder.Size = New System.Drawing.Size(40, 18)
        Me.lblArcColorBorder.Text = ""
        Me.lblArcColorBorder.BackColor = System.Drawing.Color.Black
        Me.lblArcColorBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblArcColorBorder.Name = "lblArcColorBorder"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 8)
        Me.Label4.Size = New System.Drawing.Size(45, 18)
        Me.Label4.Text = "Size"
        Me.Label4.Name = "Label4"
        '
        'cboTextSize
        '
        Me.cboTextSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTextSize.Items.AddRange(New Object() {"10", "12", "14", "16", "20", "24", "32", "48"})
        Me.cboTextSize.Location = New System.Drawing.Point(50, 5)
        Me.cboTextSize.Size = New System.Drawing.Size(60, 21)
        Me.cboTextSize.SelectedIndex = 3
        Me.cboTextSize.Name = "cboTextSize"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 38)
        Me.Label6.Size = New System.Drawing.Size(45, 18)
        Me.Label6.Text = "Style"
        Me.Label6.Name = "Label6"
        '
        'chkBold
        '
        Me.chkBold.Location = New System.Drawing.Point(50, 36)
        Me.chkBold.Size = New System.Drawing.Size(65, 20)
        Me.chkBold.Text = "Bold"
        Me.chkBold.Name = "chkBold"
        '
        'chkItalic
        '
        Me.chkItalic.Location = New System.Drawing.Point(115, 36)
        Me.chkItalic.Size = New System.Drawing.Size(65, 20)
        Me.chkItalic.Text = "Italic"
        Me.chkItalic.Name = "chkItalic"
        '
        'chkUnderline
        '
        Me.chkUnderline.Location = New System.Drawing.Point(180, 36)
        Me.chkUnderline.Size = New System.Drawing.Size(65, 20)
        Me.chkUnderline.Text = "Underline"
        Me.chkUnderline.Name = "chkUnderline"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(3, 68)
        Me.Label11.Size = New System.Drawing.Size(45, 18)
        Me.Label11.Text = "Alpha"
        Me.Label11.Name = "Label11"
        '
        'sldAlphaText
        '
        Me.sldAlphaText.Location = New System.Drawing.Point(50, 65)
        Me.sldAlphaText.Size = New System.Drawing.Size(150, 30)
        Me.sldAlphaText.Minimum = 0
        Me.sldAlphaText.Maximum = 255
        Me.sldAlphaText.Value = 255
        Me.sldAlphaText.TickStyle = System.Windows.Forms.TickStyle.None
        Me.sldAlphaText.Name = "sldAlphaText"
        '
        'lblAlphaText
        '
        Me.lblAlphaText.Location = New System.Drawing.Point(205, 68)
        Me.lblAlphaText.Size = New System.Drawing.Size(40, 18)
        Me.lblAlphaText.Text = "100%"
        Me.lblAlphaText.Name = "lblAlphaText"
        '
        'lvIcons
        '
        Me.lvIcons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvIcons.HideSelection = False
        Me.lvIcons.LargeImageList = Me.imgListIcons
        Me.lvIcons.MultiSelect = False
        Me.lvIcons.Name = "lvIcons"
        '
        'tabPen
        '
        Me.tabPen.Name = "tabPen"
        Me.tabPen.Text = "Pen"
        Me.tabPen.Controls.Add(Me.Label9)
        Me.tabPen.Controls.Add(Me.sldPenWidth)
        Me.tabPen.Controls.Add(Me.lblPenWidth)
        Me.tabPen.Controls.Add(Me.Label10)
        Me.tabPen.Controls.Add(Me.sldAlphaPen)
        Me.tabPen.Controls.Add(Me.lblAlphaPen)
        '
        'tabLine
        '
        Me.tabLine.Name = "tabLine"
        Me.tabLine.Text = "Line"
        Me.tabLine.Controls.Add(Me.Label7)
        Me.tabLine.Controls.Add(Me.sldLineWidth)
        Me.tabLine.Controls.Add(Me.lblLineWidth)
        Me.tabLine.Controls.Add(Me.Label8)
        Me.tabLine.Controls.Add(Me.sldAlphaLine)
        Me.tabLine.Controls.Add(Me.lblAlphaLine)
        Me.tabLine.Controls.Add(Me.pnlCapStart)
        Me.tabLine.Controls.Add(Me.Panel2)
        Me.tabLine.Controls.Add(Me.Panel3)
        '
        'tabCircle
        '
        Me.tabCircle.Name = "tabCircle"
        Me.tabCircle.Text = "Circle"
        Me.tabCircle.Controls.Add(Me.Label21)
        Me.tabCircle.Controls.Add(Me.sldCircleWidth)
        Me.tabCircle.Controls.Add(Me.lblCircleWidth)
        Me.tabCircle.Controls.Add(Me.Label22)
        Me.tabCircle.Controls.Add(Me.sldAlphaCircle)
        Me.tabCircle.Controls.Add(Me.lblAlphaCircle)
        Me.tabCircle.Controls.Add(Me.Label26)
        Me.tabCircle.Controls.Add(Me.lblCircleColorBorder)
        '
        'tabArc
        '
        Me.tabArc.Name = "tabArc"
        Me.tabArc.Text = "Arc"
        Me.tabArc.Controls.Add(Me.Label23)
        Me.tabArc.Controls.Add(Me.sldArcWidth)
        Me.tabArc.Controls.Add(Me.lblArcWidth)
        Me.tabArc.Controls.Add(Me.Label20)
        Me.tabArc.Controls.Add(Me.sldAlphaArc)
        Me.tabArc.Controls.Add(Me.lblAlphaArc)
        Me.tabArc.Controls.Add(Me.Label17)
        Me.tabArc.Controls.Add(Me.lblArcColorBorder)
        '
        'tabText
        '
        Me.tabText.Name = "tabText"
        Me.tabText.Text = "Text"
        Me.tabText.Controls.Add(Me.Label4)
        Me.tabText.Controls.Add(Me.cboTextSize)
        Me.tabText.Controls.Add(Me.Label6)
        Me.tabText.Controls.Add(Me.chkBold)
        Me.tabText.Controls.Add(Me.chkItalic)
        Me.tabText.Controls.Add(Me.chkUnderline)
        Me.tabText.Controls.Add(Me.Label11)
        Me.tabText.Controls.Add(Me.sldAlphaText)
        Me.tabText.Controls.Add(Me.lblAlphaText)
        '
        'tabIcon
        '
        Me.tabIcon.Name = "tabIcon"
        Me.tabIcon.Text = "Icon"
        Me.tabIcon.Controls.Add(Me.lvIcons)
        '
        'tabStyles
        '
        Me.tabStyles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabStyles.Name = "tabStyles"
        Me.tabStyles.Controls.Add(Me.tabPen)
        Me.tabStyles.Controls.Add(Me.tabLine)
        Me.tabStyles.Controls.Add(Me.tabCircle)
        Me.tabStyles.Controls.Add(Me.tabArc)
        Me.tabStyles.Controls.Add(Me.tabText)
        Me.tabStyles.Controls.Add(Me.tabIcon)
        '
        'splitTop
        '
        Me.splitTop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitTop.Name = "splitTop"
        Me.splitTop.Size = New System.Drawing.Size(330, 370)
        Me.splitTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitTop.SplitterDistance = 90
        Me.splitTop.Panel1.Controls.Add(Me.grdUsers)
        Me.splitTop.Panel2.Controls.Add(Me.tabStyles)
        Me.splitTop.Panel2.Controls.Add(Me.Panel1)
        '
        'lblPacks
        '
        Me.lblPacks.Location = New System.Drawing.Point(0, 0)
        Me.lblPacks.Size = New System.Drawing.Size(70, 18)
        Me.lblPacks.Text = "Packs"
        Me.lblPacks.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblPacks.Name = "lblPacks"
        '
        'lblShared
        '
        Me.lblShared.Location = New System.Drawing.Point(70, 0)
        Me.lblShared.Size = New System.Drawing.Size(70, 18)
        Me.lblShared.Text = "Shared"
        Me.lblShared.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblShared.Name = "lblShared"
        '
        'tvPacks
        '
        Me.tvPacks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tvPacks.HideSelection = False
        Me.tvPacks.Location = New System.Drawing.Point(0, 20)
        Me.tvPacks.Size = New System.Drawing.Size(330, 150)
        Me.tvPacks.Name = "tvPacks"
        '
        'lstShared
        '
        Me.lstShared.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstShared.Location = New System.Drawing.Point(0, 20)
        Me.lstShared.Size = New System.Drawing.Size(330, 150)
        Me.lstShared.Visible = False
        Me.lstShared.Name = "lstShared"
        '
        'panelPacks
        '
        Me.panelPacks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPacks.Name = "panelPacks"
        Me.panelPacks.Controls.Add(Me.lblPacks)
        Me.panelPacks.Controls.Add(Me.lblShared)
        Me.panelPacks.Controls.Add(Me.tvPacks)
        Me.panelPacks.Controls.Add(Me.lstShared)
        '
        'lblMaps
        '
        Me.lblMaps.Location = New System.Drawing.Point(0, 0)
        Me.lblMaps.Size = New System.Drawing.Size(70, 18)
        Me.lblMaps.Text = "Maps"
        Me.lblMaps.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMaps.Name = "lblMaps"
        '
        'tvMapList
        '
        Me.tvMapList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvMapList.HideSelection = False
        Me.tvMapList.Name = "tvMapList"
        '
        'splitBottom
        '
        Me.splitBottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitBottom.Name = "splitBottom"
        Me.splitBottom.Size = New System.Drawing.Size(330, 296)
        Me.splitBottom.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitBottom.SplitterDistance = 170
        Me.splitBottom.Panel1.Controls.Add(Me.panelPacks)
        Me.splitBottom.Panel2.Controls.Add(Me.tvMapList)
        Me.splitBottom.Panel2.Controls.Add(Me.lblMaps)
        '
        'splitContent
        '
        Me.splitContent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitContent.Name = "splitContent"
        Me.splitContent.Size = New System.Drawing.Size(330, 670)
        Me.splitContent.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.splitContent.SplitterDistance = 370
        Me.splitContent.Panel1.Controls.Add(Me.splitTop)
        Me.splitContent.Panel2.Controls.Add(Me.splitBottom)
        '
        'DrawingBox1
        '
        Me.DrawingBox1.Location = New System.Drawing.Point(0, 0)
        Me.DrawingBox1.Size = New System.Drawing.Size(860, 600)
        Me.DrawingBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.DrawingBox1.Name = "DrawingBox1"
        '
        'DContainer
        '
        Me.DContainer.BackColor = System.Drawing.Color.FromArgb(CType(CType(39, Byte), Integer), CType(CType(39, Byte), Integer), CType(CType(39, Byte), Integer))
        Me.DContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DContainer.Name = "DContainer"
        Me.DContainer.Controls.Add(Me.DrawingBox1)
        '
        'chkUsers
        '
        Me.chkUsers.Location = New System.Drawing.Point(5, 3)
        Me.chkUsers.Size = New System.Drawing.Size(75, 20)
        Me.chkUsers.Text = "Users"
        Me.chkUsers.Checked = True
        Me.chkUsers.Name = "chkUsers"
        '
        'chkTools
        '
        Me.chkTools.Location = New System.Drawing.Point(80, 3)
        Me.chkTools.Size = New System.Drawing.Size(75, 20)
        Me.chkTools.Text = "Tools"
        Me.chkTools.Checked = True
        Me.chkTools.Name = "chkTools"
        '
        'chkPacks
        '
        Me.chkPacks.Location = New System.Drawing.Point(155, 3)
        Me.chkPacks.Size = New System.Drawing.Size(75, 20)
        Me.chkPacks.Text = "Packs"
        Me.chkPacks.Checked = True
        Me.chkPacks.Name = "chkPacks"
        '
        'chkMaps
        '
        Me.chkMaps.Location = New System.Drawing.Point(230, 3)
        Me.chkMaps.Size = New System.Drawing.Size(75, 20)
        Me.chkMaps.Text = "Maps"
        Me.chkMaps.Checked = True
        Me.chkMaps.Name = "chkMaps"
        '
        'chkPreview
        '
        Me.chkPreview.Location = New System.Drawing.Point(305, 3)
        Me.chkPreview.Size = New System.Drawing.Size(75, 20)
        Me.chkPreview.Text = "Preview"
        Me.chkPreview.Name = "chkPreview"
        '
        'pnlContainerMenu
        '
        Me.pnlContainerMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlContainerMenu.Size = New System.Drawing.Size(800, 26)
        Me.pnlContainerMenu.Name = "pnlContainerMenu"
        Me.pnlContainerMenu.Controls.Add(Me.chkUsers)
        Me.pnlContainerMenu.Controls.Add(Me.chkTools)
        Me.pnlContainerMenu.Controls.Add(Me.chkPacks)
        Me.pnlContainerMenu.Controls.Add(Me.chkMaps)
        Me.pnlContainerMenu.Controls.Add(Me.chkPreview)
        '
        'picAd
        '
        Me.picAd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picAd.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.picAd.Size = New System.Drawing.Size(800, 62)
        Me.picAd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picAd.Name = "picAd"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Size = New System.Drawing.Size(80, 25)
        Me.Button1.Text = "Replay"
        Me.Button1.Name = "Button1"
        '
        'sldReplay
        '
        Me.sldReplay.Location = New System.Drawing.Point(90, 3)
        Me.sldReplay.Size = New System.Drawing.Size(200, 30)
        Me.sldReplay.Name = "sldReplay"
        '
        'pnlReplay
        '
        Me.pnlReplay.Location = New System.Drawing.Point(0, 0)
        Me.pnlReplay.Size = New System.Drawing.Size(300, 36)
        Me.pnlReplay.Visible = False
        Me.pnlReplay.Name = "pnlReplay"
        Me.pnlReplay.Controls.Add(Me.Button1)
        Me.pnlReplay.Controls.Add(Me.sldReplay)
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 10)
        Me.Label5.Size = New System.Drawing.Size(300, 18)
        Me.Label5.Text = "Start a session or join one"
        Me.Label5.Name = "Label5"
        '
        'btnJoin
        '
        Me.btnJoin.Location = New System.Drawing.Point(10, 35)
        Me.btnJoin.Size = New System.Drawing.Size(80, 25)
        Me.btnJoin.Text = "Join"
        Me.btnJoin.Name = "btnJoin"
        '
        'btnHost
        '
        Me.btnHost.Location = New System.Drawing.Point(100, 35)
        Me.btnHost.Size = New System.Drawing.Size(80, 25)
        Me.btnHost.Text = "Host"
        Me.btnHost.Name = "btnHost"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(190, 35)
        Me.Button3.Size = New System.Drawing.Size(80, 25)
        Me.Button3.Text = "Close"
        Me.Button3.Name = "Button3"
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(300, 35)
        Me.btnBack.Size = New System.Drawing.Size(80, 25)
        Me.btnBack.Text = "Back"
        Me.btnBack.Visible = False
        Me.btnBack.Name = "btnBack"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(10, 22)
        Me.Label1.Size = New System.Drawing.Size(70, 18)
        Me.Label1.Text = "IP"
        Me.Label1.Name = "Label1"
        '
        'txtJoinIP
        '
        Me.txtJoinIP.Location = New System.Drawing.Point(90, 20)
        Me.txtJoinIP.Size = New System.Drawing.Size(200, 20)
        Me.txtJoinIP.Name = "txtJoinIP"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(10, 47)
        Me.Label2.Size = New System.Drawing.Size(70, 18)
        Me.Label2.Text = "Port"
        Me.Label2.Name = "Label2"
        '
        'txtJoinPort
        '
        Me.txtJoinPort.Location = New System.Drawing.Point(90, 45)
        Me.txtJoinPort.Size = New System.Drawing.Size(80, 20)
        Me.txtJoinPort.Name = "txtJoinPort"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 72)
        Me.Label15.Size = New System.Drawing.Size(70, 18)
        Me.Label15.Text = "Username"
        Me.Label15.Name = "Label15"
        '
        'txtJoinUsername
        '
        Me.txtJoinUsername.Location = New System.Drawing.Point(90, 70)
        Me.txtJoinUsername.Size = New System.Drawing.Size(200, 20)
        Me.txtJoinUsername.Name = "txtJoinUsername"
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(90, 98)
        Me.btnConnect.Size = New System.Drawing.Size(80, 25)
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.Name = "btnConnect"
        '
        'grpJoin
        '
        Me.grpJoin.Location = New System.Drawing.Point(10, 70)
        Me.grpJoin.Size = New System.Drawing.Size(370, 130)
        Me.grpJoin.Text = "Join a session"
        Me.grpJoin.Visible = False
        Me.grpJoin.Name = "grpJoin"
        Me.grpJoin.Controls.Add(Me.Label1)
        Me.grpJoin.Controls.Add(Me.txtJoinIP)
        Me.grpJoin.Controls.Add(Me.Label2)
        Me.grpJoin.Controls.Add(Me.txtJoinPort)
        Me.grpJoin.Controls.Add(Me.Label15)
        Me.grpJoin.Controls.Add(Me.txtJoinUsername)
        Me.grpJoin.Controls.Add(Me.btnConnect)
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(10, 22)
        Me.Label12.Size = New System.Drawing.Size(70, 18)
        Me.Label12.Text = "Username"
        Me.Label12.Name = "Label12"
        '
        'txtHostUsername
        '
        Me.txtHostUsername.Location = New System.Drawing.Point(90, 20)
        Me.txtHostUsername.Size = New System.Drawing.Size(200, 20)
        Me.txtHostUsername.Name = "txtHostUsername"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(10, 47)
        Me.Label13.Size = New System.Drawing.Size(70, 18)
        Me.Label13.Text = "IP"
        Me.Label13.Name = "Label13"
        '
        'cboIP
        '
        Me.cboIP.Location = New System.Drawing.Point(90, 45)
        Me.cboIP.Size = New System.Drawing.Size(200, 21)
        Me.cboIP.Name = "cboIP"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(10, 72)
        Me.Label3.Size = New System.Drawing.Size(70, 18)
        Me.Label3.Text = "Port"
        Me.Label3.Name = "Label3"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(90, 70)
        Me.txtPort.Size = New System.Drawing.Size(80, 20)
        Me.txtPort.Name = "txtPort"
        '
        'btnStartServer
        '
        Me.btnStartServer.Location = New System.Drawing.Point(90, 98)
        Me.btnStartServer.Size = New System.Drawing.Size(80, 25)
        Me.btnStartServer.Text = "Start"
        Me.btnStartServer.Name = "btnStartServer"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(180, 98)
        Me.Button2.Size = New System.Drawing.Size(80, 25)
        Me.Button2.Text = "Cancel"
        Me.Button2.Name = "Button2"
        '
        'grpHost
        '
        Me.grpHost.Location = New System.Drawing.Point(10, 70)
        Me.grpHost.Size = New System.Drawing.Size(370, 130)
        Me.grpHost.Text = "Host a session"
        Me.grpHost.Visible = False
        Me.grpHost.Name = "grpHost"
        Me.grpHost.Controls.Add(Me.Label12)
        Me.grpHost.Controls.Add(Me.txtHostUsername)
        Me.grpHost.Controls.Add(Me.Label13)
        Me.grpHost.Controls.Add(Me.cboIP)
        Me.grpHost.Controls.Add(Me.Label3)
        Me.grpHost.Controls.Add(Me.txtPort)
        Me.grpHost.Controls.Add(Me.btnStartServer)
        Me.grpHost.Controls.Add(Me.Button2)
        '
        'txtConnectError
        '
        Me.txtConnectError.Location = New System.Drawing.Point(10, 208)
        Me.txtConnectError.Size = New System.Drawing.Size(370, 20)
        Me.txtConnectError.ReadOnly = True
        Me.txtConnectError.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.txtConnectError.Visible = False
        Me.txtConnectError.Name = "txtConnectError"
        '
        'pnlConnect
        '
        Me.pnlConnect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlConnect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlConnect.Location = New System.Drawing.Point(200, 200)
        Me.pnlConnect.Size = New System.Drawing.Size(392, 240)
        Me.pnlConnect.Name = "pnlConnect"
        Me.pnlConnect.Controls.Add(Me.Label5)
        Me.pnlConnect.Controls.Add(Me.btnJoin)
        Me.pnlConnect.Controls.Add(Me.btnHost)
        Me.pnlConnect.Controls.Add(Me.Button3)
        Me.pnlConnect.Controls.Add(Me.btnBack)
        Me.pnlConnect.Controls.Add(Me.grpJoin)
        Me.pnlConnect.Controls.Add(Me.grpHost)
        Me.pnlConnect.Controls.Add(Me.txtConnectError)
        '
        'splitMain
        '
        Me.splitMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitMain.Name = "splitMain"
        Me.splitMain.Size = New System.Drawing.Size(1100, 670)
        Me.splitMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splitMain.SplitterDistance = 330
        Me.splitMain.Panel1.Controls.Add(Me.splitContent)
        Me.splitMain.Panel2.Controls.Add(Me.pnlConnect)
        Me.splitMain.Panel2.Controls.Add(Me.DContainer)
        Me.splitMain.Panel2.Controls.Add(Me.pnlReplay)
        Me.splitMain.Panel2.Controls.Add(Me.picAd)
        Me.splitMain.Panel2.Controls.Add(Me.pnlContainerMenu)
        '
        'frmBoard
        '
        Me.ClientSize = New System.Drawing.Size(1100, 740)
        Me.Controls.Add(Me.splitMain)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmBoard"
        Me.Text = "QuateTra"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


#End Region

    ''' <summary>
    ''' Hovering gives the board focus, because WinForms sends wheel events to the focused control,
    ''' and the zoom handler below depends on receiving them.
    ''' </summary>
    Private Sub DrawingBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DrawingBox1.MouseEnter
        Dim searchThisForm As Form
        searchThisForm = Form.ActiveForm
        ' When no form of this application is active, ActiveForm is Nothing and reading Name
        ' throws; the empty Catch ignores that, so the board is focused only while this form is
        ' active.
        Try
            If searchThisForm.Name = "frmBoard" Then
                DrawingBox1.Focus()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the sign of Delta is used, so a wheel notch of +120 or a fine step of +1 both ask for
    ''' 2x, and a Delta of zero does nothing.
    ''' </summary>
    Private Sub DrawingBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DrawingBox1.MouseWheel

        Dim p As Point = e.Location
        Dim realp As Point

        ' DrawingBox1 can be larger than its container, so the pointer is translated into
        ' DContainer coordinates to check that it is not beyond the container's right or bottom
        ' edge.
        realp = DContainer.PointToClient(DrawingBox1.PointToScreen(e.Location))
        If realp.X <= DContainer.Width And realp.Y <= DContainer.Height And p.X <= DrawingBox1.Width And p.X >= 0 And p.Y <= DrawingBox1.Height And p.Y >= 0 Then
            Select Case e.Delta
                Case Is > 0
                    ' This goes through the same path as the menu, so in a session a member who is
                    ' not admin gets no zoom at all. Example: wheel up at 1x calls Zoom2 and then
                    ' SetZoom(2).
                    If DrawingBox1.ZoomF <> 2 Then Zoom2()

                Case Is < 0
                    If DrawingBox1.ZoomF <> 1 Then Zoom1()

            End Select
        End If

    End Sub

#Region "Toolstrip items"
    Private Sub btnJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnJoin.Click
        grpHost.Hide()
        grpJoin.Show()
        btnBack.Show()
    End Sub

    Private Sub btnHost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHost.Click
        grpJoin.Hide()
        grpHost.Show()
        btnBack.Show()
    End Sub

    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        grpJoin.Hide()
        grpHost.Hide()
        btnBack.Hide()
        If txtConnectError.Visible = True Then txtConnectError.Hide()
    End Sub

    ''' <summary>
    ''' This also handles the Connections submenu, so the Disconnect item's Enabled state is
    ''' refreshed from the live socket each time either menu opens.
    ''' </summary>
    Private Sub ToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolsToolStripMenuItem.Click, mnuConnections.Click
        If myClient.tcpClient.Connected = True Then
            mnuDisconnect.Enabled = True
        Else
            mnuDisconnect.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Clicking the main part of the split button does the same as its arrow: it refreshes
    ''' tcDisconnect and then opens the drop-down.
    ''' </summary>
    Private Sub toolConnect_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolConnect.ButtonClick
        If myClient.tcpClient.Connected = True Then
            tcDisconnect.Enabled = True
        Else
            tcDisconnect.Enabled = False
        End If
        toolConnect.ShowDropDown()
    End Sub


    ''' <summary>
    ''' Joining is refused while the client socket is connected; otherwise the join group is shown,
    ''' and AcceptButton makes Enter press Connect.
    ''' </summary>
    Private Sub MenuJoin() Handles mnuJoin.Click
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
    ''' <summary>
    ''' This works like MenuJoin, but it shows the host group and makes Enter press Start.
    ''' </summary>
    Private Sub MenuHost() Handles mnuHostSession.Click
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
    ''' <summary>
    ''' This is reached from tcDisconnect_Click; its only job is to pass this form's client to
    ''' MarkAsDisconnected.
    ''' </summary>
    Private Sub MenuDisconnect()
        MarkAsDisconnected(myClient)
    End Sub

#End Region

    Private Sub tcJoin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcJoin.Click
        MenuJoin()
    End Sub

    Private Sub tcDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcDisconnect.Click
        MenuDisconnect()
    End Sub

    Private Sub tcHost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcHost.Click
        MenuHost()
    End Sub

    ''' <summary>
    ''' Process.Start with a web address opens it in the system's default browser.
    ''' </summary>
    Private Sub DonateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DonateToolStripMenuItem.Click
        Process.Start("http://www.mapvault.example/donate.html")
    End Sub

    Private Sub ForumToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ForumToolStripMenuItem.Click
        Process.Start("http://www.mapvault.example/forum/")
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.Show()
    End Sub

    Private Sub frmBoard_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' The handler does not read Checked, so it writes Flat both when None becomes checked and when
    ''' it is unchecked. None means a flat cap, with no shape drawn at the line's start.
    ''' </summary>
    Private Sub optSCapNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSCapNone.CheckedChanged
        DrawingBox1.btStartCap = Drawing2D.LineCap.Flat
    End Sub
    Private Sub optSCapArrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSCapArrow.CheckedChanged
        DrawingBox1.btStartCap = Drawing2D.LineCap.ArrowAnchor
    End Sub
    Private Sub optSCapDiamond_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSCapDiamond.CheckedChanged
        DrawingBox1.btStartCap = Drawing2D.LineCap.DiamondAnchor
    End Sub
    Private Sub optSCapRound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSCapRound.CheckedChanged
        DrawingBox1.btStartCap = Drawing2D.LineCap.RoundAnchor
    End Sub

    ''' <summary>
    ''' End-cap handlers work like the start-cap ones but write btEndCap; None again maps to Flat.
    ''' </summary>
    Private Sub optECapNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optECapNone.CheckedChanged
        DrawingBox1.btEndCap = Drawing2D.LineCap.Flat
    End Sub

    Private Sub optECapArrow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optECapArrow.CheckedChanged
        DrawingBox1.btEndCap = Drawing2D.LineCap.ArrowAnchor
    End Sub

    Private Sub optECapDiamond_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optECapDiamond.CheckedChanged
        DrawingBox1.btEndCap = Drawing2D.LineCap.DiamondAnchor
    End Sub

    Private Sub optECapRound_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optECapRound.CheckedChanged
        DrawingBox1.btEndCap = Drawing2D.LineCap.RoundAnchor
    End Sub

    Private Sub optLStyleSolid_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLStyleSolid.CheckedChanged
        DrawingBox1.btLineStyle = Drawing2D.DashStyle.Solid
    End Sub

    Private Sub optLStyleDash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLStyleDash.CheckedChanged
        DrawingBox1.btLineStyle = Drawing2D.DashStyle.Dash
    End Sub

    ''' <summary>
    ''' The DotDash option maps to the library's DashDot style.
    ''' </summary>
    Private Sub optLStyleDotDash_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLStyleDotDash.CheckedChanged
        DrawingBox1.btLineStyle = Drawing2D.DashStyle.DashDot
    End Sub


    Private Sub optLStyleDot_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLStyleDot.CheckedChanged
        DrawingBox1.btLineStyle = Drawing2D.DashStyle.Dot
    End Sub
    ''' <summary>
    ''' Both Save and Save Strat come here. The dialog opens in the Strats folder under the
    ''' application directory and offers only .strat files.
    ''' </summary>
    Private Sub mnuSaveStrat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveStrat.Click, SaveToolStripMenuItem.Click
        Dim mPath As String = My.Application.Info.DirectoryPath & "\Strats\"
        Dim mReturn As DialogResult
        SaveDialog.InitialDirectory = mPath
        SaveDialog.DefaultExt = "strat"
        SaveDialog.Filter = "Strat (*.strat)|*.strat"

        mReturn = SaveDialog.ShowDialog()


        ' Items that the replay has not yet redrawn are put back into the board and ReplayItems is
        ' emptied. This happens whatever the dialog returned, so the whole drawing is visible
        ' again even after Cancel.
        If ReplayItems.Count > 0 Then
            DrawingBox1.GraphicsItems.AddRange(ReplayItems)
            ReplayItems.Clear()
            DrawingBox1.Refresh()
        End If

        If mReturn = Windows.Forms.DialogResult.OK Then
            If Not SaveDialog.FileName = "" Then
                Dim myPath As String = SaveDialog.FileName
                Dim binFormatter As BinaryFormatter
                Dim myStrat As New Strat
                With myStrat
                    .Pack = strSelectedPack
                    .Map = strSelectedMap
                    .Zoom = DrawingBox1.ZoomF
                    ' The strat holds the board's own list, not a copy. Loading runs through
                    ' StratBinder, so every type stored inside a graphics item must be one it
                    ' accepts, or the saved file cannot be opened again.
                    .StratObjects = DrawingBox1.GraphicsItems
                End With

                ' FileMode.Create replaces any file already at that path.
                Using myOpener As New FileStream(myPath, FileMode.Create)
                    binFormatter = New BinaryFormatter

                    binFormatter.Serialize(myOpener, myStrat)
                End Using
            End If
        End If


    End Sub
    Private Sub mnuLoadStrat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadStrat.Click
        Dim myStrat As Strat
        ' In a session only the admin may load a strat, and it is only sent. The server sends a
        ' Strat to every member, the sender included, so no board is drawn at this point.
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
                ' Alone, the strat is drawn directly on this board.
                DrawStrat(myStrat)
            End If
            DrawingBox1.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The result is Nothing on Cancel, on an empty file name, or on any failure; a failure is also
    ''' shown in a message box.
    ''' </summary>
    Private Function OpenStrat() As Strat
        Dim mReturn As DialogResult
        OpenDialog.Filter = "Strat (*.strat)|*.strat"
        mReturn = OpenDialog.ShowDialog()
        If mReturn = Windows.Forms.DialogResult.OK Then
            If OpenDialog.FileName <> "" Then

                Dim mFile As String = OpenDialog.FileName
                Dim objBinaryFormatter As BinaryFormatter
                Try
                    Using objFileStream As New FileStream(mFile, FileMode.Open)

                        objBinaryFormatter = New BinaryFormatter()
                        ' A strat may come from someone else: only the types of a strat are made.
                        objBinaryFormatter.Binder = New StratBinder()
                        ' A type outside the binder's list makes the binder throw, and the Catch
                        ' below shows its "A strat holds no ..." message. A file whose root is an
                        ' allowed type but not a Strat, such as an ArrayList, fails the cast and
                        ' is caught the same way.
                        Return CType(objBinaryFormatter.Deserialize(objFileStream), Strat)
                    End Using
                Catch ex As Exception
                    MsgBox(ex.Message, , "QuateTra: Load Strat failure")
                    Return Nothing
                End Try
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
        ' Maps live under the application directory in Map Packs\<pack>\Maps\<map>. Example: pack
        ' P and map m.png give ...\Map Packs\P\Maps\m.png.
        Dim MapPath As String = My.Application.Info.DirectoryPath & "\Map Packs\" & p & "\Maps\" & m
        ' Or evaluates both tests. When the check fails, none of the selection fields change and
        ' the board keeps its map.
        If Not PackPresent(p) Or Not File.Exists(MapPath) Then
            MsgBox("The map " & m & " of pack " & p & " is not installed.", , "Missing map")
            Return False
        End If
        strSelectedPack = p
        ' The preview pack is set together with the selected pack, because tvMapList_MouseMove
        ' builds preview paths from strPreviewPack.
        strPreviewPack = p
        strSelectedMap = m
        PopulateMapsNIcons(p)
        DrawingBox1.LoadMap(MapPath)
        Return True
    End Function

    ''' <summary>
    ''' These are Friend, so code elsewhere in the assembly can zoom through the same admin rules as
    ''' the menu and the wheel.
    ''' </summary>
    Friend Sub Zoom1() Handles x1.Click
        SetZoom(1)
    End Sub

    Friend Sub Zoom2() Handles x2.Click
        SetZoom(2)
    End Sub

    ''' <summary>
    ''' Alone the zoom is always set; in a session only the admin sets it, and for everyone.
    ''' </summary>
    Private Sub SetZoom(ByVal z As Byte)
        ' Alone, the zoom is applied directly. In a session a member who is not admin changes
        ' nothing, not even locally.
        If myClient.tcpClient.Connected Then
            If Not myPerson.IsAdmin Then Exit Sub
            ' The server relays a one-byte zoom only to the other members and never back to the
            ' sender, so the admin applies it below on its own board.
            SendtoServer(Protocol.Zoom, z)
        End If
        DrawingBox1.Zoom(z)
    End Sub

    Private Sub DrawStrat(ByVal myStrat As Strat)
        If SetPackAndMap(myStrat.Pack, myStrat.Map) Then

            ' A strat whose Zoom was never set reads back as 0 and keeps the current zoom.
            ' Example: Zoom 2 on a board at 1x zooms in, while Zoom 1 on a board at 1x is skipped.
            If myStrat.Zoom <> 0 And myStrat.Zoom <> DrawingBox1.ZoomF Then DrawingBox1.Zoom(myStrat.Zoom)
            ' The board takes the strat's own list as its drawing, replacing whatever was drawn
            ' before.
            DrawingBox1.GraphicsItems = myStrat.StratObjects
            DrawingBox1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' In a session only the admin may add a stop point; alone, anyone may. The point is only added
    ''' to the local board's items.
    ''' </summary>
    Private Sub toolStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolStop.Click
        If myClient.tcpClient.Connected And myPerson.IsAdmin = False Then
            Exit Sub
        Else
            DrawingBox1.GraphicsItems.Add(New StopPoint())
        End If
    End Sub


    Private Sub tvMapList_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvMapList.AfterSelect

    End Sub

    ''' <summary>
    ''' The open-map dialog and the add-to-shared dialog both use this filter.
    ''' </summary>
    Const ImageFilter As String = "Images (*.png;*.jpg;*.jpeg;*.bmp;*.gif)|*.png;*.jpg;*.jpeg;*.bmp;*.gif"
    ''' <summary>
    ''' This is the path of the image last loaded into the preview, so that moving the mouse within
    ''' one item does not reload the image.
    ''' </summary>
    Dim strPreviewFile As String

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        OpenDialog.Filter = ImageFilter
        If OpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Any image can be loaded this way. strSelectedPack and strSelectedMap keep their
            ' values, so a strat saved afterwards names the pack and map that were selected
            ' before.
            DrawingBox1.LoadMap(OpenDialog.FileName)
        End If
    End Sub

    Private Sub toolZoom_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles toolZoom.ButtonClick
        ' The button toggles the zoom. Any ZoomF other than 1 returns to 1x.
        If DrawingBox1.ZoomF = 1 Then
            Zoom2()
        Else
            Zoom1()
        End If
    End Sub

    Private Sub mnuVault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuVault.Click
        frmVault.Show(Me)
    End Sub

    Private Sub mnuAddToShared_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddToShared.Click
        OpenDialog.Filter = ImageFilter
        If OpenDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim mapName As String = Path.GetFileName(OpenDialog.FileName)
            ' The file is copied into the Shared folder, and a file with the same name is
            ' overwritten. Example: adding a.png twice copies it again but leaves a single list
            ' entry.
            File.Copy(OpenDialog.FileName, My.Application.Info.DirectoryPath & "\Shared\" & mapName, True)
            If Not lstShared.Items.Contains(mapName) Then lstShared.Items.Add(mapName)
        End If
    End Sub

    Private Sub mnuSharedLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSharedLoad.Click
        If lstShared.SelectedItem IsNot Nothing Then
            DrawingBox1.LoadMap(My.Application.Info.DirectoryPath & "\Shared\" & lstShared.SelectedItem.ToString)
        End If
    End Sub

    Private Sub mnuSharedRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSharedRemove.Click
        If lstShared.SelectedItem IsNot Nothing Then
            ' The file is deleted before its list entry is removed, so a failed delete leaves the
            ' entry in place.
            File.Delete(My.Application.Info.DirectoryPath & "\Shared\" & lstShared.SelectedItem.ToString)
            lstShared.Items.Remove(lstShared.SelectedItem)
        End If
    End Sub

    Private Sub lstShared_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstShared.MouseUp
        ' A right-click first selects the item under the pointer, so Load and Remove act on that
        ' item. A right-click on empty space opens no menu.
        If e.Button = MouseButtons.Right Then
            Dim i As Integer = lstShared.IndexFromPoint(e.Location)
            If i <> ListBox.NoMatches Then
                lstShared.SelectedIndex = i
                mnuShared.Show(lstShared, e.Location)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hovering focuses the list, so that wheel and key input go to it rather than to the board.
    ''' </summary>
    Private Sub List_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstShared.MouseEnter, tvMapList.MouseEnter
        CType(sender, Control).Focus()
    End Sub

    Private Sub List_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstShared.MouseLeave, tvMapList.MouseLeave
        frmPreview.Close()
    End Sub

    Private Sub tvMapList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvMapList.MouseMove
        Dim n As TreeNode = tvMapList.GetNodeAt(e.Location)
        ' Folder nodes and empty space pass an empty path, which closes the preview. A map node's
        ' Tag is its file name within the preview pack's Maps folder.
        If n Is Nothing OrElse n.Tag = "folder" Then
            ShowPreview("", tvMapList, e)
        Else
            ShowPreview(My.Application.Info.DirectoryPath & "\Map Packs\" & strPreviewPack & "\Maps\" & n.Tag, tvMapList, e)
        End If
    End Sub

    Private Sub lstShared_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstShared.MouseMove
        Dim i As Integer = lstShared.IndexFromPoint(e.Location)
        If i = ListBox.NoMatches Then
            ShowPreview("", lstShared, e)
        Else
            ShowPreview(My.Application.Info.DirectoryPath & "\Shared\" & lstShared.Items(i).ToString, lstShared, e)
        End If
    End Sub

    ''' <summary>
    ''' While Preview is checked, shows the map beside the mouse; over nothing it closes the preview.
    ''' </summary>
    Private Sub ShowPreview(ByVal strPath As String, ByVal c As Control, ByVal e As MouseEventArgs)
        ' Example: while the pointer stays on one item and the preview is still visible, only the
        ' window moves. Once the preview has been closed, Visible is False and the same file is
        ' loaded again.
        If chkPreview.Checked And strPath <> "" Then
            If strPath <> strPreviewFile Or Not frmPreview.Visible Then
                frmPreview.LoadPreview(strPath)
                strPreviewFile = strPath
            End If
            ' The preview sits 20 pixels right of the pointer and 10 pixels below it, in screen
            ' coordinates.
            frmPreview.Location = c.PointToScreen(e.Location) + New Size(20, 10)
            frmPreview.Show()
        Else
            frmPreview.Close()
        End If
    End Sub

    Private Sub chkPreview_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPreview.CheckedChanged
        ' Unchecking Preview closes an open preview at once instead of waiting for the next mouse
        ' move.
        If Not chkPreview.Checked Then frmPreview.Close()
    End Sub

    ''' <summary>
    ''' The tree and the shared list occupy the same place, so the two labels act as tabs by showing
    ''' one and hiding the other.
    ''' </summary>
    Private Sub lblPacks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPacks.Click
        lstShared.Hide()
        tvPacks.Show()
    End Sub

    Private Sub lblShared_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblShared.Click
        tvPacks.Hide()
        lstShared.Show()
    End Sub

    ''' <summary>
    ''' Cancel in the host group and Close on the panel only hide the panel. The join and host
    ''' groups stay as they were, ready for the next MenuJoin or MenuHost.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click, Button3.Click
        pnlConnect.Hide()
    End Sub

    Private Sub mnuLauncherUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLauncherUpdate.Click
        ' Opens the product's web page in the default browser.
        Process.Start("http://www.product-site.example")
    End Sub

End Class
