<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderEditorForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderEditorForm))
        Me.NameBox = New System.Windows.Forms.TextBox()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.KeyLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.HeaderCheckBox = New System.Windows.Forms.CheckBox()
        Me.OrderGroup = New System.Windows.Forms.GroupBox()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.ItemList = New System.Windows.Forms.ListBox()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.AddComboBox = New System.Windows.Forms.ComboBox()
        Me.SuffixCheckBox = New System.Windows.Forms.CheckBox()
        Me.ItemLabel = New System.Windows.Forms.Label()
        Me.SourceComboBox = New System.Windows.Forms.ComboBox()
        Me.ListContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveUpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveDownMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrderGroup.SuspendLayout()
        Me.ListContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'NameBox
        '
        resources.ApplyResources(Me.NameBox, "TextBox1")
        Me.NameBox.Name = "TextBox1"
        '
        'NameLabel
        '
        resources.ApplyResources(Me.NameLabel, "Label1")
        Me.NameLabel.Name = "Label1"
        '
        'KeyLabel
        '
        resources.ApplyResources(Me.KeyLabel, "Label2")
        Me.KeyLabel.Name = "Label2"
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "Cancel_Button")
        Me.CancelButton.Name = "Cancel_Button"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "OK_Button")
        Me.OkButton.Name = "OK_Button"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'HeaderCheckBox
        '
        resources.ApplyResources(Me.HeaderCheckBox, "CheckBox1")
        Me.HeaderCheckBox.Name = "CheckBox1"
        Me.HeaderCheckBox.UseVisualStyleBackColor = True
        '
        'OrderGroup
        '
        resources.ApplyResources(Me.OrderGroup, "GroupBox2")
        Me.OrderGroup.Controls.Add(Me.DeleteButton)
        Me.OrderGroup.Controls.Add(Me.MoveDownButton)
        Me.OrderGroup.Controls.Add(Me.MoveUpButton)
        Me.OrderGroup.Controls.Add(Me.ItemList)
        Me.OrderGroup.Controls.Add(Me.AddButton)
        Me.OrderGroup.Controls.Add(Me.AddComboBox)
        Me.OrderGroup.Controls.Add(Me.SuffixCheckBox)
        Me.OrderGroup.Controls.Add(Me.ItemLabel)
        Me.OrderGroup.Name = "GroupBox2"
        Me.OrderGroup.TabStop = False
        '
        'DeleteButton
        '
        resources.ApplyResources(Me.DeleteButton, "Button4")
        Me.DeleteButton.Name = "Button4"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'MoveDownButton
        '
        resources.ApplyResources(Me.MoveDownButton, "Button1")
        Me.MoveDownButton.Name = "Button1"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'MoveUpButton
        '
        resources.ApplyResources(Me.MoveUpButton, "Button2")
        Me.MoveUpButton.Name = "Button2"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'ItemList
        '
        resources.ApplyResources(Me.ItemList, "ListBox1")
        Me.ItemList.AllowDrop = True
        Me.ItemList.FormattingEnabled = True
        Me.ItemList.Name = "ListBox1"
        '
        'AddButton
        '
        resources.ApplyResources(Me.AddButton, "Button3")
        Me.AddButton.Name = "Button3"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'AddComboBox
        '
        resources.ApplyResources(Me.AddComboBox, "ComboBox4")
        Me.AddComboBox.FormattingEnabled = True
        Me.AddComboBox.Name = "ComboBox4"
        '
        'SuffixCheckBox
        '
        resources.ApplyResources(Me.SuffixCheckBox, "CheckBox3")
        Me.SuffixCheckBox.Checked = True
        Me.SuffixCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SuffixCheckBox.Name = "CheckBox3"
        Me.SuffixCheckBox.UseVisualStyleBackColor = True
        '
        'ItemLabel
        '
        resources.ApplyResources(Me.ItemLabel, "Label5")
        Me.ItemLabel.Name = "Label5"
        '
        'SourceComboBox
        '
        resources.ApplyResources(Me.SourceComboBox, "ComboBox3")
        Me.SourceComboBox.FormattingEnabled = True
        Me.SourceComboBox.Name = "ComboBox3"
        '
        'ListContextMenu
        '
        resources.ApplyResources(Me.ListContextMenu, "ContextMenuStrip1")
        Me.ListContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteMenuItem, Me.MenuSeparator, Me.MoveUpMenuItem, Me.MoveDownMenuItem})
        Me.ListContextMenu.Name = "ContextMenuStrip1"
        '
        'DeleteMenuItem
        '
        resources.ApplyResources(Me.DeleteMenuItem, "ToolStripMenuItem1")
        Me.DeleteMenuItem.Name = "ToolStripMenuItem1"
        '
        'MenuSeparator
        '
        resources.ApplyResources(Me.MenuSeparator, "ToolStripSeparator1")
        Me.MenuSeparator.Name = "ToolStripSeparator1"
        '
        'MoveUpMenuItem
        '
        resources.ApplyResources(Me.MoveUpMenuItem, "ToolStripMenuItem2")
        Me.MoveUpMenuItem.Name = "ToolStripMenuItem2"
        '
        'MoveDownMenuItem
        '
        resources.ApplyResources(Me.MoveDownMenuItem, "ToolStripMenuItem3")
        Me.MoveDownMenuItem.Name = "ToolStripMenuItem3"
        '
        'OrderEditorForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SourceComboBox)
        Me.Controls.Add(Me.OrderGroup)
        Me.Controls.Add(Me.HeaderCheckBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.NameBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.KeyLabel)
        Me.Name = "SelectFieldForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.OrderGroup.ResumeLayout(False)
        Me.OrderGroup.PerformLayout()
        Me.ListContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NameBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents KeyLabel As System.Windows.Forms.Label
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents HeaderCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OrderGroup As System.Windows.Forms.GroupBox
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
    Friend WithEvents ItemList As System.Windows.Forms.ListBox
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents AddComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SuffixCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ItemLabel As System.Windows.Forms.Label
    Friend WithEvents SourceComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ListContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveUpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveDownMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteButton As System.Windows.Forms.Button

End Class
