Imports System
Imports System.Net.Sockets
Imports System.Windows.Forms

Partial Class frmBoard
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboIP As System.Windows.Forms.ComboBox
    Friend WithEvents btnStartServer As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtJoinUsername As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grdUsers As System.Windows.Forms.DataGridView
    Friend WithEvents CanDraw As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents IsDrawing As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents isAdmin As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents User As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblSelectedColor As System.Windows.Forms.Label
    Friend WithEvents picSwatch As System.Windows.Forms.PictureBox
    Friend WithEvents tabStyles As System.Windows.Forms.TabControl
    Friend WithEvents tabPen As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents sldAlphaPen As System.Windows.Forms.TrackBar
    Friend WithEvents lblAlphaPen As System.Windows.Forms.Label
    Friend WithEvents lblPenWidth As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents sldPenWidth As System.Windows.Forms.TrackBar
    Friend WithEvents tabLine As System.Windows.Forms.TabPage
    Friend WithEvents lblLineWidth As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents sldAlphaLine As System.Windows.Forms.TrackBar
    Friend WithEvents lblAlphaLine As System.Windows.Forms.Label
    Friend WithEvents sldLineWidth As System.Windows.Forms.TrackBar
    Friend WithEvents tabIcon As System.Windows.Forms.TabPage
    Friend WithEvents lvIcons As System.Windows.Forms.ListView
    Friend WithEvents tabText As System.Windows.Forms.TabPage
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents sldAlphaText As System.Windows.Forms.TrackBar
    Friend WithEvents lblAlphaText As System.Windows.Forms.Label
    Friend WithEvents chkUnderline As System.Windows.Forms.CheckBox
    Friend WithEvents chkItalic As System.Windows.Forms.CheckBox
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboTextSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents splitBottom As System.Windows.Forms.SplitContainer
    Friend WithEvents lblShared As System.Windows.Forms.Label
    Friend WithEvents lblPacks As System.Windows.Forms.Label
    Friend WithEvents tvPacks As System.Windows.Forms.TreeView
    Friend WithEvents chkPreview As System.Windows.Forms.CheckBox
    Friend WithEvents lblMaps As System.Windows.Forms.Label
    Friend WithEvents tvMapList As System.Windows.Forms.TreeView
    Friend WithEvents lstShared As System.Windows.Forms.ListBox
    Friend WithEvents pnlContainerMenu As System.Windows.Forms.Panel
    Friend WithEvents chkMaps As System.Windows.Forms.CheckBox
    Friend WithEvents chkPacks As System.Windows.Forms.CheckBox
    Friend WithEvents chkTools As System.Windows.Forms.CheckBox

End Class
