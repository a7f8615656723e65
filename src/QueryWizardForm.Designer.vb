<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryWizardForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                baseFont.Dispose()
                descrFont.Dispose()
                boldFont.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QueryWizardForm))
        Me.MainSplit = New System.Windows.Forms.SplitContainer()
        Me.DiagramPanel = New System.Windows.Forms.Panel()
        Me.GridSplit = New System.Windows.Forms.SplitContainer()
        Me.JoinGrid = New System.Windows.Forms.DataGridView()
        Me.ColumnNameColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.AliasColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TableNameColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TableAliasColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OutputColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LogicalOperatorColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SortOrderColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.AggregateColumn = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FilterColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupByColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.HavingColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OrderByColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ViewDataButton = New System.Windows.Forms.Button()
        Me.TopRowsUpDown = New System.Windows.Forms.NumericUpDown()
        Me.TopCheckBox = New System.Windows.Forms.CheckBox()
        Me.DistinctCheckBox = New System.Windows.Forms.CheckBox()
        Me.SqlPreviewBox = New System.Windows.Forms.TextBox()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.SqlEditor = New SQLTextBoxNS.SQLTextBox()
        Me.DiagramMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddTableMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddCriteriaMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiagramMenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.RefreshMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.IconImages = New System.Windows.Forms.ImageList(Me.components)
        Me.GridMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RenameMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveTableMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridMenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.AddToGridMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveFromGridMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditorMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UndoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditorMenuSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CutSelectionMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditorMenuSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditorMenuSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.FindReplaceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReplaceMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MainSplit.Panel1.SuspendLayout()
        Me.MainSplit.Panel2.SuspendLayout()
        Me.MainSplit.SuspendLayout()
        Me.GridSplit.Panel1.SuspendLayout()
        Me.GridSplit.Panel2.SuspendLayout()
        Me.GridSplit.SuspendLayout()
        CType(Me.JoinGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TopRowsUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DiagramMenu.SuspendLayout()
        Me.GridMenu.SuspendLayout()
        Me.EditorMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainSplit
        '
        Me.MainSplit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.MainSplit, "splitContainer1")
        Me.MainSplit.Name = "splitContainer1"
        '
        'MainSplit.Panel1
        '
        resources.ApplyResources(Me.MainSplit.Panel1, "splitContainer1.Panel1")
        Me.MainSplit.Panel1.Controls.Add(Me.DiagramPanel)
        '
        'MainSplit.Panel2
        '
        Me.MainSplit.Panel2.Controls.Add(Me.GridSplit)
        '
        'DiagramPanel
        '
        Me.DiagramPanel.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.DiagramPanel, "designerPanel")
        Me.DiagramPanel.Name = "designerPanel"
        '
        'GridSplit
        '
        Me.GridSplit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.GridSplit, "splitContainer2")
        Me.GridSplit.Name = "splitContainer2"
        '
        'GridSplit.Panel1
        '
        Me.GridSplit.Panel1.Controls.Add(Me.JoinGrid)
        '
        'GridSplit.Panel2
        '
        Me.GridSplit.Panel2.Controls.Add(Me.ViewDataButton)
        Me.GridSplit.Panel2.Controls.Add(Me.TopRowsUpDown)
        Me.GridSplit.Panel2.Controls.Add(Me.TopCheckBox)
        Me.GridSplit.Panel2.Controls.Add(Me.DistinctCheckBox)
        Me.GridSplit.Panel2.Controls.Add(Me.SqlPreviewBox)
        Me.GridSplit.Panel2.Controls.Add(Me.CopyButton)
        Me.GridSplit.Panel2.Controls.Add(Me.SqlEditor)
        '
        'JoinGrid
        '
        Me.JoinGrid.AllowDrop = True
        resources.ApplyResources(Me.JoinGrid, "tableList")
        Me.JoinGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.JoinGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnNameColumn, Me.AliasColumn, Me.TableNameColumn, Me.TableAliasColumn, Me.OutputColumn, Me.LogicalOperatorColumn, Me.SortOrderColumn, Me.AggregateColumn, Me.FilterColumn, Me.GroupByColumn, Me.HavingColumn, Me.OrderByColumn})
        Me.JoinGrid.Name = "tableList"
        '
        'ColumnNameColumn
        '
        resources.ApplyResources(Me.ColumnNameColumn, "dataGridViewTextBoxColumn2")
        Me.ColumnNameColumn.Name = "dataGridViewTextBoxColumn2"
        Me.ColumnNameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ColumnNameColumn.Sorted = True
        '
        'AliasColumn
        '
        Me.AliasColumn.DataPropertyName = "dataGridViewTextBoxColumn1"
        resources.ApplyResources(Me.AliasColumn, "dataGridViewTextBoxColumn1")
        Me.AliasColumn.Name = "dataGridViewTextBoxColumn1"
        Me.AliasColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'TableNameColumn
        '
        resources.ApplyResources(Me.TableNameColumn, "dataGridViewTextBoxColumn4")
        Me.TableNameColumn.Name = "dataGridViewTextBoxColumn4"
        Me.TableNameColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TableNameColumn.Sorted = True
        '
        'TableAliasColumn
        '
        Me.TableAliasColumn.DataPropertyName = "dataGridViewTextBoxColumn3"
        resources.ApplyResources(Me.TableAliasColumn, "dataGridViewTextBoxColumn3")
        Me.TableAliasColumn.Name = "dataGridViewTextBoxColumn3"
        Me.TableAliasColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'OutputColumn
        '
        Me.OutputColumn.DataPropertyName = "dataGridViewCheckBoxColumn1"
        resources.ApplyResources(Me.OutputColumn, "dataGridViewCheckBoxColumn1")
        Me.OutputColumn.Name = "dataGridViewCheckBoxColumn1"
        '
        'LogicalOperatorColumn
        '
        Me.LogicalOperatorColumn.DataPropertyName = "dgvAlias"
        resources.ApplyResources(Me.LogicalOperatorColumn, "dgvAlias")
        Me.LogicalOperatorColumn.Items.AddRange(New Object() {"", "AS", "DESC"})
        Me.LogicalOperatorColumn.Name = "dgvAlias"
        Me.LogicalOperatorColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'SortOrderColumn
        '
        Me.SortOrderColumn.DataPropertyName = "dgvSort"
        Me.SortOrderColumn.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        resources.ApplyResources(Me.SortOrderColumn, "dgvSort")
        Me.SortOrderColumn.Name = "dgvSort"
        Me.SortOrderColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SortOrderColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'AggregateColumn
        '
        resources.ApplyResources(Me.AggregateColumn, "dgvKind")
        Me.AggregateColumn.Items.AddRange(New Object() {"", "SUM", "COUNT(DISTINCT", "AVG", "MAX", "MIN"})
        Me.AggregateColumn.Name = "dgvKind"
        '
        'FilterColumn
        '
        resources.ApplyResources(Me.FilterColumn, "dgvCriteria")
        Me.FilterColumn.Name = "dgvCriteria"
        '
        'GroupByColumn
        '
        resources.ApplyResources(Me.GroupByColumn, "dgvOr")
        Me.GroupByColumn.Name = "dgvOr"
        '
        'HavingColumn
        '
        resources.ApplyResources(Me.HavingColumn, "dgvCaption")
        Me.HavingColumn.Name = "dgvCaption"
        '
        'OrderByColumn
        '
        resources.ApplyResources(Me.OrderByColumn, "dgvWidth")
        Me.OrderByColumn.Name = "dgvWidth"
        '
        'ViewDataButton
        '
        resources.ApplyResources(Me.ViewDataButton, "btnDebug")
        Me.ViewDataButton.Name = "btnDebug"
        Me.ViewDataButton.UseVisualStyleBackColor = True
        '
        'TopRowsUpDown
        '
        resources.ApplyResources(Me.TopRowsUpDown, "nudLimit")
        Me.TopRowsUpDown.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.TopRowsUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.TopRowsUpDown.Name = "nudLimit"
        Me.TopRowsUpDown.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'TopCheckBox
        '
        resources.ApplyResources(Me.TopCheckBox, "rbLimit")
        Me.TopCheckBox.Name = "rbLimit"
        Me.TopCheckBox.UseVisualStyleBackColor = True
        '
        'DistinctCheckBox
        '
        resources.ApplyResources(Me.DistinctCheckBox, "rbDistinct")
        Me.DistinctCheckBox.Name = "rbDistinct"
        Me.DistinctCheckBox.UseVisualStyleBackColor = True
        '
        'SqlPreviewBox
        '
        resources.ApplyResources(Me.SqlPreviewBox, "tbTableName")
        Me.SqlPreviewBox.Name = "tbTableName"
        '
        'CopyButton
        '
        resources.ApplyResources(Me.CopyButton, "btnCopySQL")
        Me.CopyButton.Name = "btnCopySQL"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'SqlEditor
        '
        Me.SqlEditor.AllowDrop = True
        resources.ApplyResources(Me.SqlEditor, "sqlUpdate")
        Me.SqlEditor.BackBrush = Nothing
        Me.SqlEditor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SqlEditor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.SqlEditor.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.SqlEditor.HighlightingRangeType = SQLTextBoxNS.HighlightingRangeType.VisibleRange
        Me.SqlEditor.Name = "sqlUpdate"
        Me.SqlEditor.Paddings = New System.Windows.Forms.Padding(3)
        Me.SqlEditor.SelectionColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SqlEditor.ShowLineNumbers = False
        '
        'DiagramMenu
        '
        resources.ApplyResources(Me.DiagramMenu, "cmMain")
        Me.DiagramMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddTableMenuItem, Me.AddCriteriaMenuItem, Me.DiagramMenuSeparator, Me.RefreshMenuItem, Me.ClearMenuItem})
        Me.DiagramMenu.Name = "cmMain"
        '
        'AddTableMenuItem
        '
        resources.ApplyResources(Me.AddTableMenuItem, "miSaveDiagram")
        Me.AddTableMenuItem.Name = "miSaveDiagram"
        '
        'AddCriteriaMenuItem
        '
        resources.ApplyResources(Me.AddCriteriaMenuItem, "miRefreshSQL")
        Me.AddCriteriaMenuItem.Name = "miRefreshSQL"
        '
        'DiagramMenuSeparator
        '
        Me.DiagramMenuSeparator.Name = "tsSep1"
        resources.ApplyResources(Me.DiagramMenuSeparator, "tsSep1")
        '
        'RefreshMenuItem
        '
        Me.RefreshMenuItem.Name = "miUpdateResults"
        resources.ApplyResources(Me.RefreshMenuItem, "miUpdateResults")
        '
        'ClearMenuItem
        '
        Me.ClearMenuItem.Name = "ClearMenuItem"
        resources.ApplyResources(Me.ClearMenuItem, "ClearMenuItem")
        '
        'IconImages
        '
        Me.IconImages.ImageStream = CType(resources.GetObject("iconList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconImages.TransparentColor = System.Drawing.Color.Transparent
        Me.IconImages.Images.SetKeyName(0, "roundbullet_blue.png")
        Me.IconImages.Images.SetKeyName(1, "roundbullet_red.png")
        Me.IconImages.Images.SetKeyName(2, "roundbullet_yellow.png")
        Me.IconImages.Images.SetKeyName(3, "twodots_down.png")
        Me.IconImages.Images.SetKeyName(4, "twodots_up.png")
        '
        'GridMenu
        '
        resources.ApplyResources(Me.GridMenu, "cmFields")
        Me.GridMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RenameMenuItem, Me.RemoveTableMenuItem, Me.GridMenuSeparator, Me.AddToGridMenuItem, Me.RemoveFromGridMenuItem})
        Me.GridMenu.Name = "cmFields"
        '
        'RenameMenuItem
        '
        Me.RenameMenuItem.Name = "miAddCriteria"
        resources.ApplyResources(Me.RenameMenuItem, "miAddCriteria")
        '
        'RemoveTableMenuItem
        '
        Me.RemoveTableMenuItem.Name = "miAddAsc"
        resources.ApplyResources(Me.RemoveTableMenuItem, "miAddAsc")
        '
        'GridMenuSeparator
        '
        Me.GridMenuSeparator.Name = "tsSep2"
        resources.ApplyResources(Me.GridMenuSeparator, "tsSep2")
        '
        'AddToGridMenuItem
        '
        Me.AddToGridMenuItem.Name = "miRemoveSort"
        resources.ApplyResources(Me.AddToGridMenuItem, "miRemoveSort")
        '
        'RemoveFromGridMenuItem
        '
        Me.RemoveFromGridMenuItem.Name = "miRemoveCriteria"
        resources.ApplyResources(Me.RemoveFromGridMenuItem, "miRemoveCriteria")
        '
        'EditorMenu
        '
        resources.ApplyResources(Me.EditorMenu, "cmQueryDesign")
        Me.EditorMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoMenuItem, Me.RedoMenuItem, Me.EditorMenuSeparator1, Me.CutMenuItem, Me.CopyMenuItem, Me.PasteMenuItem, Me.CutSelectionMenuItem, Me.EditorMenuSeparator2, Me.SelectAllMenuItem, Me.EditorMenuSeparator3, Me.FindReplaceMenuItem})
        Me.EditorMenu.Name = "cmQueryDesign"
        '
        'UndoMenuItem
        '
        resources.ApplyResources(Me.UndoMenuItem, "UndoMenuItem")
        Me.UndoMenuItem.Name = "UndoMenuItem"
        '
        'RedoMenuItem
        '
        resources.ApplyResources(Me.RedoMenuItem, "RedoMenuItem")
        Me.RedoMenuItem.Name = "RedoMenuItem"
        '
        'EditorMenuSeparator1
        '
        Me.EditorMenuSeparator1.Name = "EditorMenuSeparator1"
        resources.ApplyResources(Me.EditorMenuSeparator1, "EditorMenuSeparator1")
        '
        'CutMenuItem
        '
        resources.ApplyResources(Me.CutMenuItem, "CutMenuItem")
        Me.CutMenuItem.Name = "CutMenuItem"
        '
        'CopyMenuItem
        '
        resources.ApplyResources(Me.CopyMenuItem, "miCopy")
        Me.CopyMenuItem.Name = "miCopy"
        '
        'PasteMenuItem
        '
        resources.ApplyResources(Me.PasteMenuItem, "PasteMenuItem")
        Me.PasteMenuItem.Name = "PasteMenuItem"
        '
        'CutSelectionMenuItem
        '
        resources.ApplyResources(Me.CutSelectionMenuItem, "CutSelectionMenuItem")
        Me.CutSelectionMenuItem.Name = "CutSelectionMenuItem"
        '
        'EditorMenuSeparator2
        '
        Me.EditorMenuSeparator2.Name = "EditorMenuSeparator2"
        resources.ApplyResources(Me.EditorMenuSeparator2, "EditorMenuSeparator2")
        '
        'SelectAllMenuItem
        '
        Me.SelectAllMenuItem.Name = "miSelectAll"
        resources.ApplyResources(Me.SelectAllMenuItem, "miSelectAll")
        '
        'EditorMenuSeparator3
        '
        Me.EditorMenuSeparator3.Name = "tsSep3"
        resources.ApplyResources(Me.EditorMenuSeparator3, "tsSep3")
        '
        'FindReplaceMenuItem
        '
        Me.FindReplaceMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindMenuItem, Me.ReplaceMenuItem})
        Me.FindReplaceMenuItem.Name = "FindReplaceMenuItem"
        resources.ApplyResources(Me.FindReplaceMenuItem, "FindReplaceMenuItem")
        '
        'FindMenuItem
        '
        Me.FindMenuItem.Name = "miFind"
        resources.ApplyResources(Me.FindMenuItem, "miFind")
        '
        'ReplaceMenuItem
        '
        Me.ReplaceMenuItem.Name = "miReplace"
        resources.ApplyResources(Me.ReplaceMenuItem, "miReplace")
        '
        'QueryWizardForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainSplit)
        Me.MinimizeBox = False
        Me.Name = "QueryWizardForm"
        Me.ShowInTaskbar = False
        Me.MainSplit.Panel1.ResumeLayout(False)
        Me.MainSplit.Panel2.ResumeLayout(False)
        Me.MainSplit.ResumeLayout(False)
        Me.GridSplit.Panel1.ResumeLayout(False)
        Me.GridSplit.Panel2.ResumeLayout(False)
        Me.GridSplit.Panel2.PerformLayout()
        Me.GridSplit.ResumeLayout(False)
        CType(Me.JoinGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TopRowsUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DiagramMenu.ResumeLayout(False)
        Me.GridMenu.ResumeLayout(False)
        Me.EditorMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents GridSplit As System.Windows.Forms.SplitContainer
    Friend WithEvents DiagramPanel As System.Windows.Forms.Panel
    Friend WithEvents JoinGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents SqlPreviewBox As System.Windows.Forms.TextBox
    Friend WithEvents SqlEditor As SQLTextBoxNS.SQLTextBox
    Friend WithEvents DiagramMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AddTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DiagramMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IconImages As System.Windows.Forms.ImageList
    Friend WithEvents GridMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents RenameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GridMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddToGridMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveFromGridMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TopRowsUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents TopCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DistinctCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AddCriteriaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewDataButton As System.Windows.Forms.Button
    Friend WithEvents RemoveTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditorMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents UndoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditorMenuSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutSelectionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditorMenuSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditorMenuSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FindReplaceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplaceMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnNameColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents AliasColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableNameColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents TableAliasColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OutputColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents LogicalOperatorColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents SortOrderColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents AggregateColumn As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents FilterColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupByColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HavingColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OrderByColumn As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
