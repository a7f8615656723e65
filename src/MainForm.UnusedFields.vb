' Declares the controls a Windows Forms window is built from: a TreeView with an ImageList, a
' SplitContainer, a TabControl with five TabPage and DataGridView fields, buttons, labels, a
' progress bar, a RichTextBox, and two ContextMenuStrip menus with their items and separators. No
' field gets a value here, so each starts as Nothing and none of its events reach a handler until
' an instance is assigned. Partial lets other files of MainForm share these fields, and
' NotInheritable means no class can derive from the form.
Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

#Region " Designer-Managed Variables "

    ''' <summary>
    ''' WithEvents lets methods in this class handle these objects' events through Handles clauses.
    ''' Assigning a new instance to one of these fields moves those handlers to the new object and
    ''' unhooks the old one. Setting the field to Nothing unhooks them entirely.
    ''' </summary>
    ''' <summary>
    ''' Friend makes each of these fields reachable from any code in the assembly, not only this
    ''' form, so renaming or removing one can affect code outside this class.
    ''' </summary>
    Friend WithEvents _objectTree As System.Windows.Forms.TreeView
    ''' <summary>
    ''' A TreeView draws node images by index or key from the ImageList set on its ImageList
    ''' property, so this list must hold the images the tree's nodes refer to.
    ''' </summary>
    Friend WithEvents _objectTreeImages As System.Windows.Forms.ImageList
    Friend WithEvents _contentSplitter As System.Windows.Forms.SplitContainer
    Friend WithEvents _resultTabs As System.Windows.Forms.TabControl
    ''' <summary>
    ''' Each TabPage field comes just before the DataGridView field with the same number, giving
    ''' five pairs through _gridFive.
    ''' </summary>
    Friend WithEvents _gridTabOne As System.Windows.Forms.TabPage
    Friend WithEvents _gridOne As System.Windows.Forms.DataGridView
    Friend WithEvents _gridTabTwo As System.Windows.Forms.TabPage
    Friend WithEvents _gridTwo As System.Windows.Forms.DataGridView
    Friend WithEvents _gridTabThree As System.Windows.Forms.TabPage
    Friend WithEvents _gridThree As System.Windows.Forms.DataGridView
    Friend WithEvents _gridTabFour As System.Windows.Forms.TabPage
    Friend WithEvents _gridFour As System.Windows.Forms.DataGridView
    Friend WithEvents _gridTabFive As System.Windows.Forms.TabPage
    Friend WithEvents _gridFive As System.Windows.Forms.DataGridView
    Friend WithEvents _runButton As System.Windows.Forms.Button
    Friend WithEvents _messageBox As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' A ProgressBar's Value must stay between its Minimum and Maximum; setting it outside that
    ''' range throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents _queryProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents _rowCountLabel As System.Windows.Forms.Label
    Friend WithEvents _elapsedLabel As System.Windows.Forms.Label
    Friend WithEvents _exportButton As System.Windows.Forms.Button
    Friend WithEvents _hintLabel As System.Windows.Forms.Label
    Friend WithEvents _connectButton As System.Windows.Forms.Button
    Friend WithEvents _serverLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' A ContextMenuStrip opens on right-click only for controls whose ContextMenuStrip property
    ''' refers to it, and the item fields below become its entries only once added to its Items
    ''' collection.
    ''' </summary>
    Friend WithEvents _gridContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _copyCellMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _copyRowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _copyColumnMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _selectAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _findMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _gridMenuSeparatorOne As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _saveScriptMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _loadScriptMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _scriptMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The same rules apply to this second menu and the item and separator fields declared after
    ''' it.
    ''' </summary>
    Friend WithEvents _tableContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents _renameTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _dropTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _truncateTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _scriptTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _indexMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _refreshTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _tableMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents _exportTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _importTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _compareTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _profileTableMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents _toolsMenuSeparatorOne As System.Windows.Forms.ToolStripSeparator

#End Region

End Class
