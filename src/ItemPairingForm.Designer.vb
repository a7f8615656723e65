<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemPairingForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemPairingForm))
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.LookupTextBox = New System.Windows.Forms.TextBox()
        Me.LeftCategoryLabel = New System.Windows.Forms.Label()
        Me.LeftSubcategoryLabel = New System.Windows.Forms.Label()
        Me.LeftCategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.LeftSubcategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.FormatGroupBox = New System.Windows.Forms.GroupBox()
        Me.FirstFormatComboBox = New System.Windows.Forms.ComboBox()
        Me.SecondFormatComboBox = New System.Windows.Forms.ComboBox()
        Me.FirstFormatLabel = New System.Windows.Forms.Label()
        Me.SecondFormatLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.LeftGroupBox = New System.Windows.Forms.GroupBox()
        Me.LeftPictureBox = New System.Windows.Forms.PictureBox()
        Me.LeftRemoveButton = New System.Windows.Forms.Button()
        Me.LeftAddButton = New System.Windows.Forms.Button()
        Me.LeftMoveDownButton = New System.Windows.Forms.Button()
        Me.LeftMoveUpButton = New System.Windows.Forms.Button()
        Me.LeftListBox = New System.Windows.Forms.ListBox()
        Me.RightGroupBox = New System.Windows.Forms.GroupBox()
        Me.RightPictureBox = New System.Windows.Forms.PictureBox()
        Me.RightRemoveButton = New System.Windows.Forms.Button()
        Me.RightMoveDownButton = New System.Windows.Forms.Button()
        Me.RightMoveUpButton = New System.Windows.Forms.Button()
        Me.RightListBox = New System.Windows.Forms.ListBox()
        Me.RightAddButton = New System.Windows.Forms.Button()
        Me.RightSubcategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.RightCategoryLabel = New System.Windows.Forms.Label()
        Me.RightSubcategoryLabel = New System.Windows.Forms.Label()
        Me.RightCategoryComboBox = New System.Windows.Forms.ComboBox()
        Me.ListContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.MoveUpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MoveDownMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FormatGroupBox.SuspendLayout()
        Me.LeftGroupBox.SuspendLayout()
        CType(Me.LeftPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RightGroupBox.SuspendLayout()
        CType(Me.RightPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ListContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeaderLabel
        '
        resources.ApplyResources(Me.HeaderLabel, "lblName")
        Me.HeaderLabel.Name = "lblName"
        '
        'LookupTextBox
        '
        resources.ApplyResources(Me.LookupTextBox, "tbName")
        Me.LookupTextBox.Name = "tbName"
        '
        'LeftCategoryLabel
        '
        resources.ApplyResources(Me.LeftCategoryLabel, "lblType")
        Me.LeftCategoryLabel.Name = "lblType"
        '
        'LeftSubcategoryLabel
        '
        resources.ApplyResources(Me.LeftSubcategoryLabel, "lblLeft")
        Me.LeftSubcategoryLabel.Name = "lblLeft"
        '
        'LeftCategoryComboBox
        '
        resources.ApplyResources(Me.LeftCategoryComboBox, "cbType")
        Me.LeftCategoryComboBox.Name = "cbType"
        '
        'LeftSubcategoryComboBox
        '
        resources.ApplyResources(Me.LeftSubcategoryComboBox, "cbLeft")
        Me.LeftSubcategoryComboBox.Name = "cbLeft"
        Me.LeftSubcategoryComboBox.Sorted = True
        Me.LeftSubcategoryComboBox.TabStop = False
        '
        'FormatGroupBox
        '
        resources.ApplyResources(Me.FormatGroupBox, "gbStrGraph")
        Me.FormatGroupBox.Controls.Add(Me.FirstFormatComboBox)
        Me.FormatGroupBox.Controls.Add(Me.SecondFormatComboBox)
        Me.FormatGroupBox.Controls.Add(Me.FirstFormatLabel)
        Me.FormatGroupBox.Controls.Add(Me.SecondFormatLabel)
        Me.FormatGroupBox.Name = "gbStrGraph"
        Me.FormatGroupBox.TabStop = False
        '
        'FirstFormatComboBox
        '
        Me.FirstFormatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FirstFormatComboBox.FormattingEnabled = True
        Me.FirstFormatComboBox.Items.AddRange(New Object() {resources.GetString("cbStructProperty.Items"), resources.GetString("cbStructProperty.Items1"), resources.GetString("cbStructProperty.Items2"), resources.GetString("cbStructProperty.Items3")})
        resources.ApplyResources(Me.FirstFormatComboBox, "cbStructProperty")
        Me.FirstFormatComboBox.Name = "cbStructProperty"
        '
        'SecondFormatComboBox
        '
        Me.SecondFormatComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SecondFormatComboBox.FormattingEnabled = True
        Me.SecondFormatComboBox.Items.AddRange(New Object() {resources.GetString("cbSource.Items"), resources.GetString("cbSource.Items1"), resources.GetString("cbSource.Items2"), resources.GetString("cbSource.Items3")})
        resources.ApplyResources(Me.SecondFormatComboBox, "cbSource")
        Me.SecondFormatComboBox.Name = "cbSource"
        '
        'FirstFormatLabel
        '
        resources.ApplyResources(Me.FirstFormatLabel, "lblStructProperty")
        Me.FirstFormatLabel.Name = "lblStructProperty"
        '
        'SecondFormatLabel
        '
        resources.ApplyResources(Me.SecondFormatLabel, "lblSource")
        Me.SecondFormatLabel.Name = "lblSource"
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "btnCancel")
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "btnOK")
        Me.OkButton.Name = "btnOK"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'LeftGroupBox
        '
        Me.LeftGroupBox.Controls.Add(Me.LeftPictureBox)
        Me.LeftGroupBox.Controls.Add(Me.LeftRemoveButton)
        Me.LeftGroupBox.Controls.Add(Me.LeftAddButton)
        Me.LeftGroupBox.Controls.Add(Me.LeftMoveDownButton)
        Me.LeftGroupBox.Controls.Add(Me.LeftMoveUpButton)
        Me.LeftGroupBox.Controls.Add(Me.LeftListBox)
        Me.LeftGroupBox.Controls.Add(Me.LeftSubcategoryComboBox)
        Me.LeftGroupBox.Controls.Add(Me.LeftCategoryLabel)
        Me.LeftGroupBox.Controls.Add(Me.LeftSubcategoryLabel)
        Me.LeftGroupBox.Controls.Add(Me.LeftCategoryComboBox)
        resources.ApplyResources(Me.LeftGroupBox, "gbLeft")
        Me.LeftGroupBox.Name = "gbLeft"
        Me.LeftGroupBox.TabStop = False
        '
        'LeftPictureBox
        '
        resources.ApplyResources(Me.LeftPictureBox, "pbLeft")
        Me.LeftPictureBox.Name = "pbLeft"
        Me.LeftPictureBox.TabStop = False
        '
        'LeftRemoveButton
        '
        resources.ApplyResources(Me.LeftRemoveButton, "btnRemoveLeft")
        Me.LeftRemoveButton.Name = "btnRemoveLeft"
        Me.LeftRemoveButton.UseVisualStyleBackColor = True
        '
        'LeftAddButton
        '
        resources.ApplyResources(Me.LeftAddButton, "btnAddLeft")
        Me.LeftAddButton.Name = "btnAddLeft"
        Me.LeftAddButton.UseVisualStyleBackColor = True
        '
        'LeftMoveDownButton
        '
        resources.ApplyResources(Me.LeftMoveDownButton, "btnDownLeft")
        Me.LeftMoveDownButton.Name = "btnDownLeft"
        Me.LeftMoveDownButton.UseVisualStyleBackColor = True
        '
        'LeftMoveUpButton
        '
        resources.ApplyResources(Me.LeftMoveUpButton, "btnUpLeft")
        Me.LeftMoveUpButton.Name = "btnUpLeft"
        Me.LeftMoveUpButton.UseVisualStyleBackColor = True
        '
        'LeftListBox
        '
        Me.LeftListBox.AllowDrop = True
        Me.LeftListBox.FormattingEnabled = True
        resources.ApplyResources(Me.LeftListBox, "lbCompSetLeft")
        Me.LeftListBox.Name = "lbCompSetLeft"
        '
        'RightGroupBox
        '
        resources.ApplyResources(Me.RightGroupBox, "gbRight")
        Me.RightGroupBox.Controls.Add(Me.RightPictureBox)
        Me.RightGroupBox.Controls.Add(Me.RightRemoveButton)
        Me.RightGroupBox.Controls.Add(Me.RightMoveDownButton)
        Me.RightGroupBox.Controls.Add(Me.RightMoveUpButton)
        Me.RightGroupBox.Controls.Add(Me.RightListBox)
        Me.RightGroupBox.Controls.Add(Me.RightAddButton)
        Me.RightGroupBox.Controls.Add(Me.RightSubcategoryComboBox)
        Me.RightGroupBox.Controls.Add(Me.RightCategoryLabel)
        Me.RightGroupBox.Controls.Add(Me.RightSubcategoryLabel)
        Me.RightGroupBox.Controls.Add(Me.RightCategoryComboBox)
        Me.RightGroupBox.Name = "gbRight"
        Me.RightGroupBox.TabStop = False
        '
        'RightPictureBox
        '
        resources.ApplyResources(Me.RightPictureBox, "pbRight")
        Me.RightPictureBox.Name = "pbRight"
        Me.RightPictureBox.TabStop = False
        '
        'RightRemoveButton
        '
        resources.ApplyResources(Me.RightRemoveButton, "btnRemoveRight")
        Me.RightRemoveButton.Name = "btnRemoveRight"
        Me.RightRemoveButton.UseVisualStyleBackColor = True
        '
        'RightMoveDownButton
        '
        resources.ApplyResources(Me.RightMoveDownButton, "btnDownRight")
        Me.RightMoveDownButton.Name = "btnDownRight"
        Me.RightMoveDownButton.UseVisualStyleBackColor = True
        '
        'RightMoveUpButton
        '
        resources.ApplyResources(Me.RightMoveUpButton, "btnUpRight")
        Me.RightMoveUpButton.Name = "btnUpRight"
        Me.RightMoveUpButton.UseVisualStyleBackColor = True
        '
        'RightListBox
        '
        Me.RightListBox.AllowDrop = True
        Me.RightListBox.FormattingEnabled = True
        resources.ApplyResources(Me.RightListBox, "lbCompSetRight")
        Me.RightListBox.Name = "lbCompSetRight"
        '
        'RightAddButton
        '
        resources.ApplyResources(Me.RightAddButton, "btnAddRight")
        Me.RightAddButton.Name = "btnAddRight"
        Me.RightAddButton.UseVisualStyleBackColor = True
        '
        'RightSubcategoryComboBox
        '
        resources.ApplyResources(Me.RightSubcategoryComboBox, "cbRight")
        Me.RightSubcategoryComboBox.Name = "cbRight"
        Me.RightSubcategoryComboBox.Sorted = True
        Me.RightSubcategoryComboBox.TabStop = False
        '
        'RightCategoryLabel
        '
        resources.ApplyResources(Me.RightCategoryLabel, "lblTaxon")
        Me.RightCategoryLabel.Name = "lblTaxon"
        '
        'RightSubcategoryLabel
        '
        resources.ApplyResources(Me.RightSubcategoryLabel, "lblRight")
        Me.RightSubcategoryLabel.Name = "lblRight"
        '
        'RightCategoryComboBox
        '
        resources.ApplyResources(Me.RightCategoryComboBox, "cbTaxon")
        Me.RightCategoryComboBox.Name = "cbTaxon"
        Me.RightCategoryComboBox.TabStop = False
        '
        'ListContextMenu
        '
        resources.ApplyResources(Me.ListContextMenu, "cmsSelectData")
        Me.ListContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveMenuItem, Me.MenuSeparator, Me.MoveUpMenuItem, Me.MoveDownMenuItem})
        Me.ListContextMenu.Name = "cms"
        '
        'RemoveMenuItem
        '
        resources.ApplyResources(Me.RemoveMenuItem, "mnuLeftRemove")
        Me.RemoveMenuItem.Name = "mnuLeftRemove"
        '
        'MenuSeparator
        '
        Me.MenuSeparator.Name = "mnuLeftSeparator"
        resources.ApplyResources(Me.MenuSeparator, "mnuLeftSeparator")
        '
        'MoveUpMenuItem
        '
        resources.ApplyResources(Me.MoveUpMenuItem, "mnuRightRemove")
        Me.MoveUpMenuItem.Name = "mnuRightRemove"
        '
        'MoveDownMenuItem
        '
        resources.ApplyResources(Me.MoveDownMenuItem, "mnuRightSave")
        Me.MoveDownMenuItem.Name = "mnuRightSave"
        '
        'ItemPairingForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RightGroupBox)
        Me.Controls.Add(Me.LeftGroupBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.FormatGroupBox)
        Me.Controls.Add(Me.LookupTextBox)
        Me.Controls.Add(Me.HeaderLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectGraphForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.FormatGroupBox.ResumeLayout(False)
        Me.FormatGroupBox.PerformLayout()
        Me.LeftGroupBox.ResumeLayout(False)
        Me.LeftGroupBox.PerformLayout()
        CType(Me.LeftPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RightGroupBox.ResumeLayout(False)
        Me.RightGroupBox.PerformLayout()
        CType(Me.RightPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ListContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents LookupTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftCategoryLabel As System.Windows.Forms.Label
    Friend WithEvents LeftSubcategoryLabel As System.Windows.Forms.Label
    Friend WithEvents LeftCategoryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LeftSubcategoryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FormatGroupBox As System.Windows.Forms.GroupBox
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents LeftGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RightGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RightSubcategoryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RightCategoryLabel As System.Windows.Forms.Label
    Friend WithEvents RightSubcategoryLabel As System.Windows.Forms.Label
    Friend WithEvents RightCategoryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SecondFormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FirstFormatLabel As System.Windows.Forms.Label
    Friend WithEvents SecondFormatLabel As System.Windows.Forms.Label
    Friend WithEvents FirstFormatComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LeftAddButton As System.Windows.Forms.Button
    Friend WithEvents LeftMoveDownButton As System.Windows.Forms.Button
    Friend WithEvents LeftMoveUpButton As System.Windows.Forms.Button
    Friend WithEvents LeftListBox As System.Windows.Forms.ListBox
    Friend WithEvents RightMoveDownButton As System.Windows.Forms.Button
    Friend WithEvents RightMoveUpButton As System.Windows.Forms.Button
    Friend WithEvents RightListBox As System.Windows.Forms.ListBox
    Friend WithEvents RightAddButton As System.Windows.Forms.Button
    Friend WithEvents LeftRemoveButton As System.Windows.Forms.Button
    Friend WithEvents RightRemoveButton As System.Windows.Forms.Button
    Friend WithEvents ListContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RemoveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoveUpMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoveDownMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LeftPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents RightPictureBox As System.Windows.Forms.PictureBox
End Class
