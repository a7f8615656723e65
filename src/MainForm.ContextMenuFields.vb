Imports System.Windows.Forms
Imports SQLTextBox

Partial Public NotInheritable Class MainForm

    Inherits System.Windows.Forms.Form

#Region "	N E T F X   D e s i g n e r   -   Do Not Edit"
    Friend WithEvents Separator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenu2 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents StatusLabel4 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuItem16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem17 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem21 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem22 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem23 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu3 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItem24 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowser1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents MenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenu4 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem31 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ContextMenu5 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuItem34 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuItem35 As System.Windows.Forms.ToolStripMenuItem
#End Region

End Class
