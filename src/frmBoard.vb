' Declares the board form's menus, toolbar buttons, status labels, timers, dialogs, background
' worker and layout panels as Friend WithEvents fields, so any method with a Handles clause for
' one of them is attached to its events. If a field is later assigned a different instance, those
' handlers move to the new object. The fields only hold references, so each must be assigned
' before its events can fire or its members are used.
#Region "Imports"
Imports System.Xml.XPath
Imports System.text.RegularExpressions
Imports System.Net.Sockets
Imports System.Threading
#End Region

Partial Public Class frmBoard
#Region "Declarations"
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Color property is only meaningful as a user choice after ShowDialog returns
    ''' DialogResult.OK.
    ''' </summary>
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler may update controls
    ''' directly, and a slow handler delays the next tick.
    ''' </summary>
    Friend WithEvents tmrReplay As System.Windows.Forms.Timer
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVault As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsSocket As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents toolPen As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolIcon As System.Windows.Forms.ToolStripButton
    Friend WithEvents imgListIcons As System.Windows.Forms.ImageList
    Friend WithEvents toolLine As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolText As System.Windows.Forms.ToolStripButton
    Friend WithEvents bar1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsObjects As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' DoWork runs on a thread-pool thread and must not touch controls there. ProgressChanged and
    ''' RunWorkerCompleted return to the thread that started the worker when that thread has a
    ''' synchronization context, such as the UI thread.
    ''' </summary>
    Friend WithEvents bgWrkrClientReceive As System.ComponentModel.BackgroundWorker
    Friend WithEvents tsTimer As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Like tmrReplay, this timer ticks on the UI thread and only while Enabled is True.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVersion As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents mnuLauncherUpdate As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Clicking the button part raises ButtonClick, while x1 and x2 are its drop-down items and
    ''' raise their own Click events.
    ''' </summary>
    Friend WithEvents toolZoom As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents x1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents x2 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' FileName holds the chosen path only after ShowDialog returns DialogResult.OK.
    ''' </summary>
    Friend WithEvents OpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuAddToShared As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolEraser As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' A context menu appears only once it is assigned to a control's ContextMenuStrip property or
    ''' shown explicitly.
    ''' </summary>
    Friend WithEvents mnuShared As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSharedUpload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharedLoad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSharedRemove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents splitMain As System.Windows.Forms.SplitContainer
    Friend WithEvents DContainer As System.Windows.Forms.Panel
    Friend WithEvents DrawingBox1 As QuateTra.DrawingBox
    Friend WithEvents picAd As System.Windows.Forms.PictureBox
    Friend WithEvents splitContent As System.Windows.Forms.SplitContainer
    Friend WithEvents splitTop As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlConnect As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
#End Region
End Class
