' Defines the main window's state: menu items, context menus, status-bar parts, file dialogs, a
' SQLTextBoxNS.SQLTextBox editor, several DataSet holders, file-tracking fields and an
' autocomplete word list. Construction runs in a fixed order: the base Form constructor, then
' every field initializer on this class (the DataSets and the word array), then
' InitializeComponent. So all of these exist before any designer code runs. Teardown goes the
' other way through Dispose, which releases the component container and then the base Form. The
' fields are shared instance state for all of the class's members.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public NotInheritable Class MainForm
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The connect, disconnect and reconnect items, the server-properties item and the separator
    ''' after them make up the server section of the menus. They stay Nothing until
    ''' InitializeComponent creates and assigns them.
    ''' </summary>
    Private _connectMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _disconnectMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _reconnectMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _serverPropertiesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _serverMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _historyMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These two ContextMenuStrip fields, and the result, status and tree menus further down, are
    ''' the pop-up menus. Each ToolStripMenuItem field that follows them only holds a reference to
    ''' one entry in a menu.
    ''' </summary>
    Private _historyContextMenu As System.Windows.Forms.ContextMenuStrip
    Private _editorContextMenu As System.Windows.Forms.ContextMenuStrip
    Private _editorUndoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorRedoMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorCutMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorMenuSeparatorOne As System.Windows.Forms.ToolStripSeparator
    Private _editorCopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorPasteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorMenuSeparatorTwo As System.Windows.Forms.ToolStripSeparator
    Private _editorFormatMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorCommentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorUncommentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorIndentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _editorMenuSeparatorThree As System.Windows.Forms.ToolStripSeparator
    Private _editorSelectAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The cursor, rows, time and connection labels and the progress bar are the parts of
    ''' _statusStrip (declared lower down). Setting their Text or Value changes only what the status
    ''' bar shows.
    ''' </summary>
    Private _cursorStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private _rowsStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private _timeStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private _statusProgressBar As System.Windows.Forms.ToolStripProgressBar
    Private _connectionStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Private _helpMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _checkUpdatesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _updatesMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _documentationMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _reportBugMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _feedbackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _feedbackMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _licenseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _licenseMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _creditsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _resultContextMenu As System.Windows.Forms.ContextMenuStrip
    Private _resultCopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _resultSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _resultPrintMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _resultClearMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The folder and open-file dialogs are plain component fields. They do nothing until something
    ''' calls ShowDialog on them.
    ''' </summary>
    Private _folderDialog As System.Windows.Forms.FolderBrowserDialog
    Private _browseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _treeExpandMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _treeMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _treeCollapseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _treeRefreshMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _treeCopyNameMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _treeScriptMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The StatusStrip that holds the status labels above. Its own context menu is
    ''' _statusContextMenu, whose only declared entry is the copy item.
    ''' </summary>
    Private _statusStrip As System.Windows.Forms.StatusStrip
    Private _statusContextMenu As System.Windows.Forms.ContextMenuStrip
    Private _statusCopyMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _openDialog As System.Windows.Forms.OpenFileDialog
    Private _openScriptMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _recentMenuSeparator As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The top-level MenuStrip. The File, Query, Window and other item fields below are its entries
    ''' or entries of their drop-downs, and are nested under it when the form is built.
    ''' </summary>
    Private _mainMenu As System.Windows.Forms.MenuStrip
    Private _fileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _newQueryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _fileOpenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _fileSaveMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _fileSaveAsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _fileCloseMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _wordWrapMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _lineNumbersMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _viewMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _fullScreenMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _toolbarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _statusBarMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _queryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _executeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _executeSelectionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _explainMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _stopQueryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _queryHistoryMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _formatSqlMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _queryMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _transactionMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _transactionMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _commitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _rollbackMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _autoCommitMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _toolsSeparatorOne As System.Windows.Forms.ToolStripSeparator
    Private _preferencesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _toolsSeparatorTwo As System.Windows.Forms.ToolStripSeparator
    Private _backupMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _restoreMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _scheduleMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _schemaMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _windowMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _windowMenuSeparator As System.Windows.Forms.ToolStripSeparator
    Private _windowNewMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _windowCascadeMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _windowTileMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _windowCloseAllMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private _windowMenuSeparatorTwo As System.Windows.Forms.ToolStripSeparator
    Private _windowListMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The SQL editing surface. Its type comes from SQLTextBoxNS, the same namespace as
    ''' _autocompleteMenu.
    ''' </summary>
    Private _sqlEditor As SQLTextBoxNS.SQLTextBox

    ''' <summary>
    ''' A Friend field, visible to other code in the same assembly. It is a separate storage slot
    ''' from the private _currentFileName: writing one never updates the other.
    ''' </summary>
    Friend CurrentFileName As String
    ''' <summary>
    ''' Public and starts False on every new form. Nothing in this class changes it, so any other
    ''' value comes from code that writes it directly.
    ''' </summary>
    Public IsModified As Boolean = False
    ''' <summary>
    ''' In VB the bound 5 is the upper index, so the array has six slots (0 to 5). All six start as
    ''' Nothing.
    ''' </summary>
    Private _recentFiles(5) As String
    ''' <summary>
    ''' Each DataSet from here down is created empty, once per form instance, during field
    ''' initialization. They hold no tables until code fills them.
    ''' </summary>
    Private _resultDataSet As New DataSet
    Private RecordData As New DataSet
    Private IndexData As New DataSet
    ''' <summary>
    ''' ReadOnly fixes only the reference, assigned once here. The DataSet's tables and rows can
    ''' still be added, changed or cleared later.
    ''' </summary>
    Private ReadOnly _lookupDataSet As New DataSet
    Private _dataSet As New DataSet
    Private KeyData As New DataSet
    Private ConstraintData As New DataSet
    ''' <summary>
    ''' Typed as Object, so any member access on it is late-bound. It is Nothing until assigned.
    ''' </summary>
    Private _activeDatabase As Object
    ''' <summary>
    ''' A second file-name field, private to this class and separate from CurrentFileName. Both
    ''' start as Nothing.
    ''' </summary>
    Private _currentFileName As String
    ''' <summary>
    ''' Stays Nothing until assigned. Nothing here creates or attaches it to _sqlEditor.
    ''' </summary>
    Private _autocompleteMenu As SQLTextBoxNS.AutocompleteMenu
    ''' <summary>
    ''' A fixed-length, ReadOnly array filled once per form. Each element is the value returned by
    ''' CallerValidator.brl for its Integer argument, evaluated left to right during field
    ''' initialization. If any call throws, the exception leaves New before InitializeComponent
    ''' runs, and no form is created.
    ''' </summary>
    Private ReadOnly _autocompleteWords As String() = New String() {
        CallerValidator.brl(319830349), CallerValidator.brl(319818246), CallerValidator.brl(319818473), CallerValidator.brl(319818491),
        CallerValidator.brl(319818440), CallerValidator.brl(319818462), CallerValidator.brl(319818401), CallerValidator.brl(319818377),
        CallerValidator.brl(319818396), CallerValidator.brl(319818601), CallerValidator.brl(319818623), CallerValidator.brl(319818562),
        CallerValidator.brl(319818579), CallerValidator.brl(319818553), CallerValidator.brl(319818506), CallerValidator.brl(319815743),
        CallerValidator.brl(319869467), CallerValidator.brl(319818503), CallerValidator.brl(319818513), CallerValidator.brl(319818734),
        CallerValidator.brl(319815877), CallerValidator.brl(319818742), CallerValidator.brl(319818688), CallerValidator.brl(319818714),
        CallerValidator.brl(319818708), CallerValidator.brl(319818658), CallerValidator.brl(319818672), CallerValidator.brl(319818625),
        CallerValidator.brl(319818640), CallerValidator.brl(319825745), CallerValidator.brl(319817838), CallerValidator.brl(319817853),
        CallerValidator.brl(319815882), CallerValidator.brl(319817802), CallerValidator.brl(319815852), CallerValidator.brl(319815860),
        CallerValidator.brl(319817816), CallerValidator.brl(319817815), CallerValidator.brl(319817760), CallerValidator.brl(319830064),
        CallerValidator.brl(319817788), CallerValidator.brl(319817781), CallerValidator.brl(319817728), CallerValidator.brl(319817754),
        CallerValidator.brl(319817749), CallerValidator.brl(319878457), CallerValidator.brl(319817967), CallerValidator.brl(319817976),
        CallerValidator.brl(319815809), CallerValidator.brl(319817969), CallerValidator.brl(319817933), CallerValidator.brl(319817947),
        CallerValidator.brl(319817900), CallerValidator.brl(319817894), CallerValidator.brl(319817905), CallerValidator.brl(319876839),
        CallerValidator.brl(319817869), CallerValidator.brl(319817882), CallerValidator.brl(319817876), CallerValidator.brl(319818094),
        CallerValidator.brl(319818105), CallerValidator.brl(319818101), CallerValidator.brl(319818048), CallerValidator.brl(319818075),
        CallerValidator.brl(319830309), CallerValidator.brl(319818070), CallerValidator.brl(319818017), CallerValidator.brl(319818044),
        CallerValidator.brl(319817994), CallerValidator.brl(319817989), CallerValidator.brl(319818005), CallerValidator.brl(319818212),
        CallerValidator.brl(319818229), CallerValidator.brl(319818180), CallerValidator.brl(319818156), CallerValidator.brl(319818161),
        CallerValidator.brl(319818119), CallerValidator.brl(319819371), CallerValidator.brl(319819385), CallerValidator.brl(319819379),
        CallerValidator.brl(319830335), CallerValidator.brl(319819341), CallerValidator.brl(319819357), CallerValidator.brl(319819310),
        CallerValidator.brl(319819324), CallerValidator.brl(319819275), CallerValidator.brl(319819290), CallerValidator.brl(319819497),
        CallerValidator.brl(319819491), CallerValidator.brl(319819505), CallerValidator.brl(319819458), CallerValidator.brl(319819484),
        CallerValidator.brl(319819432), CallerValidator.brl(319819430), CallerValidator.brl(319819440), CallerValidator.brl(319819402),
        CallerValidator.brl(319819398), CallerValidator.brl(319819410), CallerValidator.brl(319830283), CallerValidator.brl(319830277),
        CallerValidator.brl(319819630), CallerValidator.brl(319819642), CallerValidator.brl(319819638), CallerValidator.brl(319819589),
        CallerValidator.brl(319819614), CallerValidator.brl(319819562), CallerValidator.brl(319819576), CallerValidator.brl(319819571),
        CallerValidator.brl(319819521), CallerValidator.brl(319819537), CallerValidator.brl(319819757), CallerValidator.brl(319819769),
        CallerValidator.brl(319819764), CallerValidator.brl(319819726), CallerValidator.brl(319819738), CallerValidator.brl(319819733),
        CallerValidator.brl(319819695), CallerValidator.brl(319819707), CallerValidator.brl(319830303), CallerValidator.brl(319819659),
        CallerValidator.brl(319819653), CallerValidator.brl(319819667)}

    ''' <summary>
    ''' Runs after the base constructor and all field initializers above. When InitializeComponent
    ''' starts, the DataSets and the autocomplete array already exist, while the control fields are
    ''' still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' DebuggerNonUserCode makes the debugger treat this method as non-user code, so stepping
    ''' passes over it by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose runs even if disposing the container throws.
        ' Without it, the form's own handle and controls could be left undisposed.
        Try
            ' Disposing is False on the finalizer path, when other managed objects may already be
            ' finalized, so the container is touched only on an explicit Dispose. _components can
            ' also be Nothing if it was never assigned, and the null check keeps that case from
            ' throwing.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Passes the same flag to the Form base class, which disposes its child controls and
            ' window handle when the flag is True.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
