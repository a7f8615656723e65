' Declares the state of a Windows Forms window: the controls, main and context menus, dialogs and
' status-bar labels it shows, plus the data sets and late-bound objects its other code works with.
' The DesignerGenerated attribute marks the class as managed by the Windows Forms designer, so
' hand edits to designer-owned members can be replaced when the form is regenerated. Because the
' class is Partial, every field here is shared with the other parts of SDFviewer and lives as long
' as the form instance. Control fields are declared WithEvents, so handlers elsewhere in the class
' can bind to them with Handles clauses.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

#Region "Local Variables"
    ''' <summary>
    ''' IContainer is the standard holder for non-visual components owned by the form, so they can
    ''' be disposed together when the form is disposed. It stays Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from any type in the same assembly, not only from this
    ''' form. WithEvents means that assigning a new instance to one of these fields moves every
    ''' Handles-bound handler to the new object, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents AddIndexToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Two SplitContainer fields are declared. Their nesting and orientation are not set by these
    ''' declarations, so check the layout code before moving controls between panels.
    ''' </summary>
    Friend WithEvents Spliter As System.Windows.Forms.SplitContainer
    Friend WithEvents TV As System.Windows.Forms.TreeView
    ''' <summary>
    ''' An ImageList hands out images by index or key to controls such as a TreeView. Reordering its
    ''' images changes what any index-based node image points to.
    ''' </summary>
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Five TabPage fields and five DataGridView fields follow. Which grid sits on which page is
    ''' decided by the layout code, not by the order of these declarations.
    ''' </summary>
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGVschema As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DGVind As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents DGVkey As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents DGVcon As System.Windows.Forms.DataGridView
    Friend WithEvents ButClearError As System.Windows.Forms.Button
    ''' <summary>
    ''' A RichTextBox field paired with the clear buttons around it. Its text is kept until code
    ''' clears it.
    ''' </summary>
    Friend WithEvents RTBerror As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' A ProgressBar only shows values between its Minimum and Maximum. Assigning Value outside
    ''' that range throws, so callers must clamp it.
    ''' </summary>
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents ButClear As System.Windows.Forms.Button
    Friend WithEvents LabTable As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ButSQL As System.Windows.Forms.Button
    Friend WithEvents LabRecords As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents LabInst As System.Windows.Forms.Label
    Friend WithEvents DeleteIndexToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Context menus and their items are declared as separate fields, and which items belong to
    ''' which ContextMenuStrip is not expressed here. Items whose names differ only by a trailing 1
    ''' or 2 are distinct objects, so one behaviour offered in several menus needs a Handles clause
    ''' naming each item.
    ''' </summary>
    Friend WithEvents IndexMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlterIndexToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameIndexToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameColumnToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterColumnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The save and open dialogs are kept as fields, so their settings, such as filter and last
    ''' file name, persist between uses for the life of the form.
    ''' </summary>
    Friend WithEvents SaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents AddColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteColumnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TVMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloneTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReOrderColumnsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddRelationshipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRelationshipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterRelationshipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameRelationshipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RefreshToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CopyMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddColumnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteColumnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlterColumnToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameColumnToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These ToolStripStatusLabel fields display text inside the Status strip declared below. They
    ''' carry no data of their own beyond their Text.
    ''' </summary>
    Friend WithEvents FileSize As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents File_Name As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SDFVersion As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Lock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FindAndReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AddRelationshipToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteRelationshipToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RelationshipMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AlterRelationshipToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RenameRelationshipToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowExecutionPlanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A context menu whose items, such as Undo, Redo and the SQL cut, copy and paste entries, are
    ''' ordinary ToolStripMenuItems. Any editing behaviour they trigger must come from their
    ''' handlers.
    ''' </summary>
    Friend WithEvents errorMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PASTEsql As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CUTsql As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Redo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents COPYsql As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Undo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Status As System.Windows.Forms.StatusStrip
    Friend WithEvents SQLmenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OpenToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScanToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyFileToDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The form's main menu bar. Its top-level items and their drop-down items are all individual
    ''' fields, so renaming one means updating every Handles clause that uses it.
    ''' </summary>
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatabaseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FieldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RelationshipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangePasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompactToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RepairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpgradeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The two upgrade items are separate objects under one parent item, so each needs its own
    ''' handler.
    ''' </summary>
    Friend WithEvents UpgradeToVersion35ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UpgradeToVersion40ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromXLSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromCSVOrTXTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XLSToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents XMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CSVToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromSQLServerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FromMSAccessToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SetLanguageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CreateScriptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateDiffScriptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadScriptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RunScriptToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SchemaReportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveQueryToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckForUpdatesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendFeedbackToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    'SQL text box
    Friend WithEvents SqlBox As SQLTextBoxNS.SQLTextBox
    Friend WithEvents DiagramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Another status-strip label, separate from the file information labels above.
    ''' </summary>
    Friend WithEvents QueryDuration As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents QueryMakerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EmptyTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatTextToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SQLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UPDATEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents INSERTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DELETEToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SELECTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Three closely named menu item fields. Each is a separate object that needs its own handler.
    ''' </summary>
    Friend WithEvents sp_showToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents spShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StepsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Friend String that starts as Nothing, so code reading it before assignment must allow for
    ''' Nothing rather than an empty string.
    ''' </summary>
    Friend timevar As String
    'Data
    Public boolDirty As Boolean
    ''' <summary>
    ''' Class-level Dim fields are Private to SDFviewer. The array is Nothing until assigned, so
    ''' code must check for Nothing before reading Length or indexing.
    ''' </summary>
    Dim cmdArgs() As String
    ''' <summary>
    ''' Seven DataSet fields, all Nothing until created. Each can be replaced wholesale by
    ''' reassignment, which leaves any grid still bound to the old instance showing stale data.
    ''' </summary>
    Dim dataSetTable As System.Data.DataSet
    Dim dataSchema As System.Data.DataSet
    Dim dataIndex As System.Data.DataSet
    Dim dataKey As System.Data.DataSet
    Dim dataConstraints As System.Data.DataSet
    Dim dataForeignKey As System.Data.DataSet
    Dim dataSetindexinfo As System.Data.DataSet
    ''' <summary>
    ''' These fields are typed Object, so member calls on them are resolved at run time through late
    ''' binding. That compiles only with Option Strict Off, and a missing member shows up as a
    ''' runtime exception rather than a build error.
    ''' </summary>
    Dim obj As Object
    Dim docname As Object
    Dim docdesc As Object
    Dim connection As Object
    Dim project As Object
    Dim projectitem As Object
    Dim lang As Object
    Dim window As Object
    Dim doc As Object
    'dgv
    Public sqlDirectCmd As Object
    ''' <summary>
    ''' Also typed Object and late-bound, so its actual adapter type is fixed only by whatever
    ''' instance is assigned to it.
    ''' </summary>
    Dim dataAdapter As Object
    ''' <summary>
    ''' A plain String field, Nothing until assigned.
    ''' </summary>
    Dim strVersion As String
    ''' <summary>
    ''' Declared without WithEvents, so Handles clauses cannot bind to this autocomplete menu. Any
    ''' event wiring for it must use AddHandler, and be removed with RemoveHandler if the instance
    ''' is replaced.
    ''' </summary>
    Dim autoMenu As SQLTextBoxNS.AutocompleteMenu
    ''' <summary>
    ''' A String array, Nothing until assigned. Readers must check for Nothing before iterating.
    ''' </summary>
    Dim strWords() As String
#End Region

End Class
