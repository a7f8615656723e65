<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DiagramForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                TableTitleFont.Dispose()
                TableItemFont.Dispose()
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiagramForm))
        Me.CanvasPanel = New System.Windows.Forms.Panel
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.Icons = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog
        Me.OpenDialog = New System.Windows.Forms.OpenFileDialog
        Me.PrinterDialog = New System.Windows.Forms.PrintDialog
        Me.PreviewDialog = New System.Windows.Forms.PrintPreviewDialog
        Me.ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ReloadItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReloadSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.SaveItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.RefreshItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.UndoItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.PageSetupItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PreviewItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PageSetupBox = New System.Windows.Forms.PageSetupDialog
        Me.ContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'CanvasPanel
        '
        resources.ApplyResources(Me.CanvasPanel, "SchemaPanel")
        Me.CanvasPanel.BackColor = System.Drawing.SystemColors.Window
        Me.CanvasPanel.Name = "SchemaPanel"
        '
        'Icons
        '
        Me.Icons.ImageStream = CType(resources.GetObject("ImageListImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Icons.TransparentColor = System.Drawing.Color.Transparent
        Me.Icons.Images.SetKeyName(0, "key.gif")
        Me.Icons.Images.SetKeyName(1, "stop.gif")
        Me.Icons.Images.SetKeyName(2, "fkey.gif")
        '
        'SaveDialog
        '
        resources.ApplyResources(Me.SaveDialog, "SaveFileDialog1")
        '
        'OpenDialog
        '
        Me.OpenDialog.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenDialog, "OpenFileDialog1")
        '
        'PrinterDialog
        '
        Me.PrinterDialog.UseEXDialog = True
        '
        'PreviewDialog
        '
        resources.ApplyResources(Me.PreviewDialog, "PrintPreviewDialog1")
        Me.PreviewDialog.Name = "PrintPreviewDialog1"
        '
        'ContextMenu
        '
        resources.ApplyResources(Me.ContextMenu, "SchemaContextMenu")
        Me.ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReloadItem, Me.ReloadSeparator, Me.SaveItem, Me.OpenItem, Me.SaveSeparator, Me.RefreshItem, Me.ClearItem, Me.UndoSeparator, Me.UndoItem, Me.RedoItem, Me.PrintSeparator, Me.PageSetupItem, Me.PreviewItem, Me.PrintItem})
        Me.ContextMenu.Name = "SchemaContextMenu"
        '
        'ReloadItem
        '
        resources.ApplyResources(Me.ReloadItem, "ReloadItem")
        Me.ReloadItem.Name = "ReloadItem"
        '
        'ReloadSeparator
        '
        resources.ApplyResources(Me.ReloadSeparator, "ReloadSeparator")
        Me.ReloadSeparator.Name = "ReloadSeparator"
        '
        'SaveItem
        '
        resources.ApplyResources(Me.SaveItem, "ContextMenuItemSaveAs")
        Me.SaveItem.Name = "ContextMenuItemSaveAs"
        '
        'OpenItem
        '
        resources.ApplyResources(Me.OpenItem, "ContextMenuItemOpen")
        Me.OpenItem.Name = "ContextMenuItemOpen"
        '
        'SaveSeparator
        '
        resources.ApplyResources(Me.SaveSeparator, "SaveSeparator")
        Me.SaveSeparator.Name = "SaveSeparator"
        '
        'RefreshItem
        '
        resources.ApplyResources(Me.RefreshItem, "RefreshItem")
        Me.RefreshItem.Name = "RefreshItem"
        '
        'ClearItem
        '
        resources.ApplyResources(Me.ClearItem, "ClearItem")
        Me.ClearItem.Name = "ClearItem"
        '
        'UndoSeparator
        '
        resources.ApplyResources(Me.UndoSeparator, "UndoSeparator")
        Me.UndoSeparator.Name = "UndoSeparator"
        '
        'UndoItem
        '
        resources.ApplyResources(Me.UndoItem, "UndoItem")
        Me.UndoItem.Name = "UndoItem"
        '
        'RedoItem
        '
        resources.ApplyResources(Me.RedoItem, "RedoItem")
        Me.RedoItem.Name = "RedoItem"
        '
        'PrintSeparator
        '
        resources.ApplyResources(Me.PrintSeparator, "PrintSeparator")
        Me.PrintSeparator.Name = "PrintSeparator"
        '
        'PageSetupItem
        '
        resources.ApplyResources(Me.PageSetupItem, "ContextMenuItemPageSetup")
        Me.PageSetupItem.Name = "ContextMenuItemPageSetup"
        '
        'PreviewItem
        '
        resources.ApplyResources(Me.PreviewItem, "PreviewItem")
        Me.PreviewItem.Name = "PreviewItem"
        '
        'PrintItem
        '
        resources.ApplyResources(Me.PrintItem, "ContextMenuItemPrint")
        Me.PrintItem.Name = "ContextMenuItemPrint"
        '
        'DiagramForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CanvasPanel)
        Me.KeyPreview = True
        Me.Name = "Schema"
        Me.ContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CanvasPanel As System.Windows.Forms.Panel
    Private WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Icons As System.Windows.Forms.ImageList
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PrinterDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents PreviewDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents ContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ReloadItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReloadSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PreviewItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PageSetupBox As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PageSetupItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoItem As System.Windows.Forms.ToolStripMenuItem
End Class
