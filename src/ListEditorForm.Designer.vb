<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListEditorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListEditorForm))
        Me.PromptLabel = New System.Windows.Forms.Label
        Me.InputTextBox = New System.Windows.Forms.TextBox
        Me.ListLabel = New System.Windows.Forms.Label
        Me.AddButton = New System.Windows.Forms.Button
        Me.ItemList = New System.Windows.Forms.ListBox
        Me.MoveUpButton = New System.Windows.Forms.Button
        Me.MoveDownButton = New System.Windows.Forms.Button
        Me.CancelButton = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.EditTextBox = New System.Windows.Forms.TextBox
        Me.RemoveButton = New System.Windows.Forms.Button
        Me.ItemContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.MoveUpMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MoveDownMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItemContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'PromptLabel
        '
        resources.ApplyResources(Me.PromptLabel, "Label1")
        Me.PromptLabel.Name = "Label1"
        '
        'InputTextBox
        '
        resources.ApplyResources(Me.InputTextBox, "CalcNameTB")
        Me.InputTextBox.Name = "CalcNameTB"
        '
        'ListLabel
        '
        resources.ApplyResources(Me.ListLabel, "plsl1")
        Me.ListLabel.Name = "plsl1"
        '
        'AddButton
        '
        resources.ApplyResources(Me.AddButton, "FlagsBtn")
        Me.AddButton.Name = "FlagsBtn"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'ItemList
        '
        Me.ItemList.AllowDrop = True
        resources.ApplyResources(Me.ItemList, "FunctionsLB")
        Me.ItemList.FormattingEnabled = True
        Me.ItemList.Name = "FunctionsLB"
        '
        'MoveUpButton
        '
        resources.ApplyResources(Me.MoveUpButton, "RenameBtn")
        Me.MoveUpButton.Name = "RenameBtn"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'MoveDownButton
        '
        resources.ApplyResources(Me.MoveDownButton, "DownBtn")
        Me.MoveDownButton.Name = "DownBtn"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "UpBtn")
        Me.CancelButton.Name = "UpBtn"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "RemoveBtn")
        Me.OkButton.Name = "RemoveBtn"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'StatusLabel
        '
        resources.ApplyResources(Me.StatusLabel, "Label3")
        Me.StatusLabel.Name = "Label3"
        '
        'EditTextBox
        '
        resources.ApplyResources(Me.EditTextBox, "FunctionTB")
        Me.EditTextBox.Name = "FunctionTB"
        '
        'RemoveButton
        '
        resources.ApplyResources(Me.RemoveButton, "AddBtn")
        Me.RemoveButton.Name = "AddBtn"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'ItemContextMenu
        '
        resources.ApplyResources(Me.ItemContextMenu, "ContextMenuStrip1")
        Me.ItemContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveMenuItem, Me.MenuSeparator, Me.MoveUpMenuItem, Me.MoveDownMenuItem})
        Me.ItemContextMenu.Name = "ContextMenuStrip1"
        '
        'RemoveMenuItem
        '
        resources.ApplyResources(Me.RemoveMenuItem, "RenameToolStripMenuItem")
        Me.RemoveMenuItem.Name = "RenameToolStripMenuItem"
        '
        'MenuSeparator
        '
        Me.MenuSeparator.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.MenuSeparator, "ToolStripMenuItem1")
        '
        'MoveUpMenuItem
        '
        resources.ApplyResources(Me.MoveUpMenuItem, "DeleteToolStripMenuItem")
        Me.MoveUpMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'MoveDownMenuItem
        '
        resources.ApplyResources(Me.MoveDownMenuItem, "MoveDownToolStripMenuItem")
        Me.MoveDownMenuItem.Name = "MoveDownToolStripMenuItem"
        '
        'ListEditorForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EditTextBox)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.RemoveButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.MoveUpButton)
        Me.Controls.Add(Me.MoveDownButton)
        Me.Controls.Add(Me.ItemList)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.InputTextBox)
        Me.Controls.Add(Me.PromptLabel)
        Me.Controls.Add(Me.ListLabel)
        Me.Name = "ListEditorForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ItemContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PromptLabel As System.Windows.Forms.Label
    Friend WithEvents InputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ListLabel As System.Windows.Forms.Label
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents ItemList As System.Windows.Forms.ListBox
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents EditTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents ItemContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveUpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveDownMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
