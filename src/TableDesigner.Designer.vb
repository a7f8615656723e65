<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableDesigner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TableDesigner))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtTableName = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButAdd = New System.Windows.Forms.Button
        Me.ListCols = New System.Windows.Forms.ListBox
        Me.ButUP = New System.Windows.Forms.Button
        Me.ButDown = New System.Windows.Forms.Button
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtField = New System.Windows.Forms.TextBox
        Me.ButRemove = New System.Windows.Forms.Button
        Me.IndexTmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MoveUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IndexTmenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TxtTableName
        '
        resources.ApplyResources(Me.TxtTableName, "TxtTableName")
        Me.TxtTableName.Name = "TxtTableName"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ButAdd
        '
        resources.ApplyResources(Me.ButAdd, "ButAdd")
        Me.ButAdd.Name = "ButAdd"
        Me.ButAdd.UseVisualStyleBackColor = True
        '
        'ListCols
        '
        resources.ApplyResources(Me.ListCols, "ListCols")
        Me.ListCols.AllowDrop = True
        Me.ListCols.FormattingEnabled = True
        Me.ListCols.Name = "ListCols"
        '
        'ButUP
        '
        resources.ApplyResources(Me.ButUP, "ButUP")
        Me.ButUP.Name = "ButUP"
        Me.ButUP.UseVisualStyleBackColor = True
        '
        'ButDown
        '
        resources.ApplyResources(Me.ButDown, "ButDown")
        Me.ButDown.Name = "ButDown"
        Me.ButDown.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        resources.ApplyResources(Me.ButCancel, "ButCancel")
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        resources.ApplyResources(Me.ButOK, "ButOK")
        Me.ButOK.Name = "ButOK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TxtField
        '
        resources.ApplyResources(Me.TxtField, "TxtField")
        Me.TxtField.Name = "TxtField"
        '
        'ButRemove
        '
        resources.ApplyResources(Me.ButRemove, "ButRemove")
        Me.ButRemove.Name = "ButRemove"
        Me.ButRemove.UseVisualStyleBackColor = True
        '
        'IndexTmenu
        '
        resources.ApplyResources(Me.IndexTmenu, "IndexTmenu")
        Me.IndexTmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveToolStripMenuItem, Me.ToolStripSeparator1, Me.MoveUpToolStripMenuItem, Me.MoveDownToolStripMenuItem})
        Me.IndexTmenu.Name = "IndexTmenu"
        '
        'RemoveToolStripMenuItem
        '
        resources.ApplyResources(Me.RemoveToolStripMenuItem, "RemoveToolStripMenuItem")
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'MoveUpToolStripMenuItem
        '
        resources.ApplyResources(Me.MoveUpToolStripMenuItem, "MoveUpToolStripMenuItem")
        Me.MoveUpToolStripMenuItem.Name = "MoveUpToolStripMenuItem"
        '
        'MoveDownToolStripMenuItem
        '
        resources.ApplyResources(Me.MoveDownToolStripMenuItem, "MoveDownToolStripMenuItem")
        Me.MoveDownToolStripMenuItem.Name = "MoveDownToolStripMenuItem"
        '
        'TableDesigner
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TxtField)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ButRemove)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButUP)
        Me.Controls.Add(Me.ButDown)
        Me.Controls.Add(Me.ListCols)
        Me.Controls.Add(Me.ButAdd)
        Me.Controls.Add(Me.TxtTableName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Name = "TableDesigner"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.IndexTmenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtTableName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButAdd As System.Windows.Forms.Button
    Friend WithEvents ListCols As System.Windows.Forms.ListBox
    Friend WithEvents ButUP As System.Windows.Forms.Button
    Friend WithEvents ButDown As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtField As System.Windows.Forms.TextBox
    Friend WithEvents ButRemove As System.Windows.Forms.Button
    Friend WithEvents IndexTmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveDownToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
