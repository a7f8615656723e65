Imports ADODB
Imports System.Drawing.Printing
Imports SDFviewer.ContextHelp
Imports System.Security.Cryptography


'IMPORTANT:
'IMPORTANT:
'Use <CTRL><M><CTRL><O> to collapse functions automatically (use <CTRL><M><CTRL><P> to expand them)
'IMPORTANT:
'IMPORTANT:

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

#Region "newstyle"

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over this whole method. Breakpoints set inside
    ''' it are still honoured, but stepping into it from a caller skips its body. The constructor
    ''' the compiler writes for this designer-generated form calls it once.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        ' The components container owns only the parts created with it: the image list and the
        ' seven context menu strips. The dialogs are not added to it.
        Me.components = New System.ComponentModel.Container()
        ' The resource manager is bound to the SDFviewer type, so every ApplyResources and
        ' GetObject call below reads the resource file that belongs to this class. Renaming the
        ' class or moving the file breaks that lookup.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SDFviewer))
        ' This cell style is assigned only to DataGridView1. The other grids keep the default cell
        ' style.
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.DataGridView4 = New System.Windows.Forms.DataGridView()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.DataGridView5 = New System.Windows.Forms.DataGridView()
        Me.SQLTextBox1 = New SQLTextBoxNS.SQLTextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem37 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem38 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip3 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip4 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem39 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem43 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem44 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem45 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem46 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem47 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem48 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripMenuItem49 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem51 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem52 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem53 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem54 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem55 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem56 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip5 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem57 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem58 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem59 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolStripMenuItem61 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip6 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem62 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem63 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem64 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem65 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem66 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ContextMenuStrip7 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem67 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem68 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripMenuItem69 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem70 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem71 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem72 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem73 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem74 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem76 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem77 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem78 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem79 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem81 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem82 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem83 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem84 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem85 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem86 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem87 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem88 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem89 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem91 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem92 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem93 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem94 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem95 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem96 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem97 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem98 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem99 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem101 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem102 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem103 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem104 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem105 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem106 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem107 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem108 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem109 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem110 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem111 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem112 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem113 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem114 = New System.Windows.Forms.ToolStripMenuItem()
        ' Layout is suspended on every container before any property is set, so the many changes
        ' below cause no layout passes. Each SuspendLayout here is matched by a ResumeLayout near
        ' the end of the method, and the two lists must stay paired.
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        ' BeginInit puts each grid into initialization mode, so its properties can be set in any
        ' order. It must be matched by EndInit on the same grid, which is done further down after
        ' the layouts resume.
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.ContextMenuStrip3.SuspendLayout()
        Me.ContextMenuStrip4.SuspendLayout()
        Me.ContextMenuStrip5.SuspendLayout()
        Me.ContextMenuStrip6.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStrip7.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        ' ApplyResources takes a key prefix and copies every resource stored under that prefix
        ' onto the control, such as size, location, dock and text. Here the same string table
        ' entry serves as both the key and the Name, so the control's name and its resource
        ' entries stay tied together.
        resources.ApplyResources(Me.SplitContainer1, StringTable.GetString(-2055737769))
        Me.SplitContainer1.Name = StringTable.GetString(-2055737769)
        ' A control can have only one parent, so adding it to this panel is its final placement.
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeView1)
        resources.ApplyResources(Me.SplitContainer1.Panel1, StringTable.GetString(-2055737755))
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        resources.ApplyResources(Me.SplitContainer1.Panel2, StringTable.GetString(-2055737462))
        resources.ApplyResources(Me.TreeView1, StringTable.GetString(-2055737441))
        ' With HideSelection off, the selected tree node stays highlighted after focus moves
        ' elsewhere, for example into the editor or a grid.
        Me.TreeView1.HideSelection = False
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Name = StringTable.GetString(-2055737441)
        ' The image stream is read from the resource file. If the resource is missing, GetObject
        ' returns Nothing and the list stays empty, and then the SetKeyName calls below fail.
        Me.ImageList1.ImageStream = CType(resources.GetObject(StringTable.GetString(-2055737432)), System.Windows.Forms.ImageListStreamer)
        ' Transparent as the transparent colour means no colour key is applied. Transparency comes
        ' only from the images themselves.
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        ' SetKeyName gives a name to an image that already exists at that index. Indexes 0 to 10
        ' must all exist in the stream, or the call throws. Nodes can then pick an image by key
        ' instead of by index.
        Me.ImageList1.Images.SetKeyName(0, StringTable.GetString(-2055737420))
        Me.ImageList1.Images.SetKeyName(1, StringTable.GetString(-2055737401))
        Me.ImageList1.Images.SetKeyName(2, StringTable.GetString(-2055737385))
        Me.ImageList1.Images.SetKeyName(3, StringTable.GetString(-2055737352))
        Me.ImageList1.Images.SetKeyName(4, StringTable.GetString(-2055737590))
        Me.ImageList1.Images.SetKeyName(5, StringTable.GetString(-2055737574))
        Me.ImageList1.Images.SetKeyName(6, StringTable.GetString(-2055737577))
        Me.ImageList1.Images.SetKeyName(7, StringTable.GetString(-2055766991))
        Me.ImageList1.Images.SetKeyName(8, StringTable.GetString(-2055737541))
        Me.ImageList1.Images.SetKeyName(9, StringTable.GetString(-2055737533))
        Me.ImageList1.Images.SetKeyName(10, StringTable.GetString(-2055737514))
        resources.ApplyResources(Me.SplitContainer2, StringTable.GetString(-2055794391))
        Me.SplitContainer2.Name = StringTable.GetString(-2055794391)
        ' The tab control sits in the upper panel. The editor, buttons and labels share the lower
        ' panel.
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        ' The colour is RGB 255, 255, 192, with no alpha given, so it is fully opaque. This is a
        ' pale yellow behind the editor area.
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.FromArgb(255, 255, 192)
        Me.SplitContainer2.Panel2.Controls.Add(Me.SQLTextBox1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.RichTextBox1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button4)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Button5)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label4)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        resources.ApplyResources(Me.TabControl1, StringTable.GetString(-2055737480))
        Me.TabControl1.Name = StringTable.GetString(-2055737480)
        ' Index 0 makes the first tab, holding DataGridView1, the one shown at startup.
        Me.TabControl1.SelectedIndex = 0
        Me.TabPage1.Controls.Add(Me.DataGridView1)
        resources.ApplyResources(Me.TabPage1, StringTable.GetString(-2055738231))
        Me.TabPage1.Name = StringTable.GetString(-2055738231)
        Me.TabPage1.UseVisualStyleBackColor = True
        ' Letting users reorder columns changes only where columns are shown. The columns' own
        ' order in the grid's collection is unchanged.
        Me.DataGridView1.AllowUserToOrderColumns = True
        ' DisplayedCells sizes column widths from the rows currently on screen only. Widths can
        ' therefore change as the user scrolls through rows of different lengths.
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        ' With this copy mode, Ctrl+C copies only the selected cell values. Column header text is
        ' left out.
        Me.DataGridView1.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        ' The header row grows to fit its text, and the user cannot drag its height.
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        ' The font size is 8.25 points. The family name comes from the string table.
        DataGridViewCellStyle1.Font = New System.Drawing.Font(StringTable.GetString(-2055793245), 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        ' NullValue is the text the grid shows in cells whose value is null or DBNull.
        DataGridViewCellStyle1.NullValue = StringTable.GetString(-2055788503)
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        ' With wrapping off, each cell stays on one line. Long values are clipped instead of
        ' making the row taller.
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        ' The style is fully built before it is assigned, so the grid gets it with every property
        ' already set.
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.DataGridView1, StringTable.GetString(-2055787500))
        Me.DataGridView1.Name = StringTable.GetString(-2055787500)
        Me.TabPage2.Controls.Add(Me.DataGridView2)
        resources.ApplyResources(Me.TabPage2, StringTable.GetString(-2055738216))
        Me.TabPage2.Name = StringTable.GetString(-2055738216)
        Me.TabPage2.UseVisualStyleBackColor = True
        ' Grids 2 to 5 block adding and deleting rows. DataGridView1 does not set these
        ' properties, so it keeps the defaults, which include the empty new-row line at the
        ' bottom.
        Me.DataGridView2.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToDeleteRows = False
        Me.DataGridView2.AllowUserToOrderColumns = True
        Me.DataGridView2.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridView2, StringTable.GetString(-2055738217))
        Me.DataGridView2.Name = StringTable.GetString(-2055738217)
        ' CellSelect is set only on DataGridView2, so selecting there picks single cells rather
        ' than whole rows.
        Me.DataGridView2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.TabPage3.Controls.Add(Me.DataGridView3)
        resources.ApplyResources(Me.TabPage3, StringTable.GetString(-2055738201))
        Me.TabPage3.Name = StringTable.GetString(-2055738201)
        Me.TabPage3.UseVisualStyleBackColor = True
        Me.DataGridView3.AllowUserToAddRows = False
        Me.DataGridView3.AllowUserToDeleteRows = False
        Me.DataGridView3.AllowUserToOrderColumns = True
        Me.DataGridView3.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridView3, StringTable.GetString(-2055738186))
        Me.DataGridView3.Name = StringTable.GetString(-2055738186)
        Me.TabPage4.Controls.Add(Me.DataGridView4)
        resources.ApplyResources(Me.TabPage4, StringTable.GetString(-2055738173))
        Me.TabPage4.Name = StringTable.GetString(-2055738173)
        Me.TabPage4.UseVisualStyleBackColor = True
        Me.DataGridView4.AllowUserToAddRows = False
        Me.DataGridView4.AllowUserToDeleteRows = False
        Me.DataGridView4.AllowUserToOrderColumns = True
        Me.DataGridView4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridView4, StringTable.GetString(-2055738158))
        Me.DataGridView4.Name = StringTable.GetString(-2055738158)
        Me.TabPage5.Controls.Add(Me.DataGridView5)
        resources.ApplyResources(Me.TabPage5, StringTable.GetString(-2055738129))
        Me.TabPage5.Name = StringTable.GetString(-2055738129)
        Me.TabPage5.UseVisualStyleBackColor = True
        Me.DataGridView5.AllowUserToAddRows = False
        Me.DataGridView5.AllowUserToDeleteRows = False
        Me.DataGridView5.AllowUserToOrderColumns = True
        Me.DataGridView5.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DataGridView5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridView5, StringTable.GetString(-2055738114))
        Me.DataGridView5.Name = StringTable.GetString(-2055738114)
        ' AllowDrop lets the editor receive drag-and-drop events. The form sets the same property
        ' further down.
        Me.SQLTextBox1.AllowDrop = True
        resources.ApplyResources(Me.SQLTextBox1, StringTable.GetString(-2055790683))
        ' BackBrush is left as Nothing, so no brush is assigned.
        Me.SQLTextBox1.BackBrush = Nothing
        Me.SQLTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SQLTextBox1.Cursor = System.Windows.Forms.Cursors.IBeam
        ' The alpha is 100 out of 255, about 39 percent, so the grey is drawn part see-through
        ' over the disabled editor's content.
        Me.SQLTextBox1.DisabledColor = System.Drawing.Color.FromArgb(100, 180, 180, 180)
        Me.SQLTextBox1.HighlightingRangeType = SQLTextBoxNS.HighlightingRangeType.VisibleRange
        Me.SQLTextBox1.Name = StringTable.GetString(-2055790683)
        ' Padding(3) puts 3 pixels of padding on every side.
        Me.SQLTextBox1.Paddings = New System.Windows.Forms.Padding(3)
        ' The alpha is 50 out of 255, about 20 percent. The blue selection tint therefore sits
        ' over the text without hiding it.
        Me.SQLTextBox1.SelectionColor = System.Drawing.Color.FromArgb(50, 0, 0, 255)
        Me.SQLTextBox1.ShowLineNumbers = False
        resources.ApplyResources(Me.Button1, StringTable.GetString(-2055738357))
        ' The red and black colours show only because UseVisualStyleBackColor is set to False just
        ' below. With it left True, visual styles draw the button's own background and the red is
        ' not shown.
        Me.Button1.BackColor = System.Drawing.Color.Red
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Name = StringTable.GetString(-2055738357)
        Me.Button1.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.RichTextBox1, StringTable.GetString(-2055738337))
        Me.RichTextBox1.Name = StringTable.GetString(-2055738337)
        ' Read-only keeps users from editing the text in this box. ShowSelectionMargin adds a left
        ' margin where clicking selects a whole line.
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ShowSelectionMargin = True
        resources.ApplyResources(Me.ProgressBar1, StringTable.GetString(-2055739994))
        Me.ProgressBar1.Name = StringTable.GetString(-2055739994)
        ' Step 2 means each PerformStep call moves the bar by 2. With a Maximum of 100, it takes
        ' 50 steps to fill the bar.
        Me.ProgressBar1.Step = 2
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        resources.ApplyResources(Me.Button2, StringTable.GetString(-2055740321))
        ' ButtonFace is set with UseVisualStyleBackColor False, so these buttons draw as plain
        ' flat colour rather than with the visual-style look.
        Me.Button2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button2.Name = StringTable.GetString(-2055740321)
        Me.Button2.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Label1, StringTable.GetString(-2055771834))
        Me.Label1.Name = StringTable.GetString(-2055771834)
        resources.ApplyResources(Me.Label2, StringTable.GetString(-2055773520))
        Me.Label2.Name = StringTable.GetString(-2055773520)
        resources.ApplyResources(Me.Button3, StringTable.GetString(-2055738322))
        Me.Button3.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button3.Name = StringTable.GetString(-2055738322)
        Me.Button3.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Label3, StringTable.GetString(-2055738309))
        Me.Label3.Name = StringTable.GetString(-2055738309)
        resources.ApplyResources(Me.Button4, StringTable.GetString(-2055738292))
        Me.Button4.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button4.Name = StringTable.GetString(-2055738292)
        Me.Button4.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Button5, StringTable.GetString(-2055738278))
        Me.Button5.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button5.Name = StringTable.GetString(-2055738278)
        Me.Button5.UseVisualStyleBackColor = False
        resources.ApplyResources(Me.Label4, StringTable.GetString(-2055766106))
        Me.Label4.Name = StringTable.GetString(-2055766106)
        resources.ApplyResources(Me.ToolStripMenuItem1, StringTable.GetString(-2055738264))
        Me.ToolStripMenuItem1.Name = StringTable.GetString(-2055738264)
        resources.ApplyResources(Me.ToolStripMenuItem2, StringTable.GetString(-2055737975))
        Me.ToolStripMenuItem2.Name = StringTable.GetString(-2055737975)
        resources.ApplyResources(Me.ContextMenuStrip1, StringTable.GetString(-2055737939))
        ' Items appear in the order of this array. A ToolStripItem can belong to only one owner at
        ' a time, so adding it to a second strip or drop-down would remove it from this one.
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4})
        Me.ContextMenuStrip1.Name = StringTable.GetString(-2055737939)
        ' ForeColor is set explicitly on a few items, which keeps their text colour from changing
        ' when the owning strip's colour changes.
        Me.ToolStripMenuItem3.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ToolStripMenuItem3, StringTable.GetString(-2055737923))
        Me.ToolStripMenuItem3.Name = StringTable.GetString(-2055737923)
        resources.ApplyResources(Me.ToolStripMenuItem4, StringTable.GetString(-2055737904))
        Me.ToolStripMenuItem4.Name = StringTable.GetString(-2055737904)
        resources.ApplyResources(Me.ToolStripMenuItem5, StringTable.GetString(-2055737868))
        Me.ToolStripMenuItem5.Name = StringTable.GetString(-2055737868)
        resources.ApplyResources(Me.ToolStripMenuItem6, StringTable.GetString(-2055738081))
        Me.ToolStripMenuItem6.Name = StringTable.GetString(-2055738081)
        resources.ApplyResources(Me.ToolStripMenuItem7, StringTable.GetString(-2055738060))
        Me.ToolStripMenuItem7.Name = StringTable.GetString(-2055738060)
        resources.ApplyResources(Me.ToolStripMenuItem8, StringTable.GetString(-2055738030))
        Me.ToolStripMenuItem8.Name = StringTable.GetString(-2055738030)
        ' For separators, Name is set before ApplyResources. The two calls touch different
        ' properties, so their order makes no difference.
        Me.ToolStripSeparator1.Name = StringTable.GetString(-2055737994)
        resources.ApplyResources(Me.ToolStripSeparator1, StringTable.GetString(-2055737994))
        resources.ApplyResources(Me.ToolStripMenuItem9, StringTable.GetString(-2055738736))
        Me.ToolStripMenuItem9.Name = StringTable.GetString(-2055738736)
        resources.ApplyResources(Me.ToolStripMenuItem10, StringTable.GetString(-2055738703))
        Me.ToolStripMenuItem10.Name = StringTable.GetString(-2055738703)
        resources.ApplyResources(Me.ToolStripMenuItem11, StringTable.GetString(-2055738668))
        Me.ToolStripMenuItem11.Name = StringTable.GetString(-2055738668)
        resources.ApplyResources(Me.ContextMenuStrip2, StringTable.GetString(-2055738871))
        ' The order of this array is the order shown in the menu. It deliberately runs 15, 10,
        ' separator 1, 9, 11 rather than in numeric order. Items 5 to 8, which are declared near
        ' here, are placed in ContextMenuStrip3 instead.
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.ToolStripMenuItem10, Me.ToolStripSeparator1, Me.ToolStripMenuItem9, Me.ToolStripMenuItem11, Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripSeparator2, Me.ToolStripMenuItem19, Me.ToolStripMenuItem20, Me.ToolStripMenuItem21, Me.ToolStripMenuItem22, Me.ToolStripSeparator3, Me.ToolStripMenuItem23, Me.ToolStripMenuItem24, Me.ToolStripMenuItem25, Me.ToolStripMenuItem26, Me.ToolStripSeparator4, Me.ToolStripMenuItem27, Me.ToolStripSeparator5, Me.ToolStripMenuItem32, Me.ToolStripMenuItem33, Me.ToolStripSeparator6, Me.ToolStripMenuItem34, Me.ToolStripSeparator7, Me.ToolStripMenuItem38})
        ' The Name comes from a different string table entry than the resource key used in the
        ' line above. The resource lookup uses the key, not the Name.
        Me.ContextMenuStrip2.Name = StringTable.GetString(-2055738874)
        resources.ApplyResources(Me.ToolStripMenuItem12, StringTable.GetString(-2055791534))
        Me.ToolStripMenuItem12.Name = StringTable.GetString(-2055791534)
        resources.ApplyResources(Me.ToolStripMenuItem13, StringTable.GetString(-2055738839))
        Me.ToolStripMenuItem13.Name = StringTable.GetString(-2055738839)
        resources.ApplyResources(Me.ToolStripMenuItem14, StringTable.GetString(-2055738804))
        Me.ToolStripMenuItem14.Name = StringTable.GetString(-2055738804)
        resources.ApplyResources(Me.ToolStripMenuItem15, StringTable.GetString(-2055738770))
        Me.ToolStripMenuItem15.Name = StringTable.GetString(-2055738770)
        resources.ApplyResources(Me.ToolStripMenuItem16, StringTable.GetString(-2055738496))
        Me.ToolStripMenuItem16.Name = StringTable.GetString(-2055738496)
        resources.ApplyResources(Me.ToolStripMenuItem17, StringTable.GetString(-2055738461))
        Me.ToolStripMenuItem17.Name = StringTable.GetString(-2055738461)
        resources.ApplyResources(Me.ToolStripMenuItem18, StringTable.GetString(-2055738425))
        Me.ToolStripMenuItem18.Name = StringTable.GetString(-2055738425)
        Me.ToolStripSeparator2.Name = StringTable.GetString(-2055766684)
        resources.ApplyResources(Me.ToolStripSeparator2, StringTable.GetString(-2055766684))
        resources.ApplyResources(Me.ToolStripMenuItem19, StringTable.GetString(-2055738371))
        Me.ToolStripMenuItem19.Name = StringTable.GetString(-2055738371)
        resources.ApplyResources(Me.ToolStripMenuItem20, StringTable.GetString(-2055738595))
        Me.ToolStripMenuItem20.Name = StringTable.GetString(-2055738595)
        Me.ToolStripMenuItem21.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ToolStripMenuItem21, StringTable.GetString(-2055738576))
        Me.ToolStripMenuItem21.Name = StringTable.GetString(-2055738576)
        resources.ApplyResources(Me.ToolStripMenuItem22, StringTable.GetString(-2055738542))
        Me.ToolStripMenuItem22.Name = StringTable.GetString(-2055738542)
        Me.ToolStripSeparator3.Name = StringTable.GetString(-2055738507)
        resources.ApplyResources(Me.ToolStripSeparator3, StringTable.GetString(-2055738507))
        resources.ApplyResources(Me.ToolStripMenuItem23, StringTable.GetString(-2055739248))
        Me.ToolStripMenuItem23.Name = StringTable.GetString(-2055739248)
        resources.ApplyResources(Me.ToolStripMenuItem24, StringTable.GetString(-2055739209))
        Me.ToolStripMenuItem24.Name = StringTable.GetString(-2055739209)
        Me.ToolStripMenuItem25.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ToolStripMenuItem25, StringTable.GetString(-2055739167))
        Me.ToolStripMenuItem25.Name = StringTable.GetString(-2055739167)
        resources.ApplyResources(Me.ToolStripMenuItem26, StringTable.GetString(-2055739366))
        Me.ToolStripMenuItem26.Name = StringTable.GetString(-2055739366)
        Me.ToolStripSeparator4.Name = StringTable.GetString(-2055739340)
        resources.ApplyResources(Me.ToolStripSeparator4, StringTable.GetString(-2055739340))
        ' Items 28 to 31 become a submenu of item 27 and do not appear directly in the context
        ' menu.
        Me.ToolStripMenuItem27.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem28, Me.ToolStripMenuItem29, Me.ToolStripMenuItem30, Me.ToolStripMenuItem31})
        Me.ToolStripMenuItem27.Name = StringTable.GetString(-2055739297)
        resources.ApplyResources(Me.ToolStripMenuItem27, StringTable.GetString(-2055739297))
        Me.ToolStripMenuItem28.Name = StringTable.GetString(-2055739270)
        resources.ApplyResources(Me.ToolStripMenuItem28, StringTable.GetString(-2055739270))
        Me.ToolStripMenuItem29.Name = StringTable.GetString(-2055738984)
        resources.ApplyResources(Me.ToolStripMenuItem29, StringTable.GetString(-2055738984))
        Me.ToolStripMenuItem30.Name = StringTable.GetString(-2055738970)
        resources.ApplyResources(Me.ToolStripMenuItem30, StringTable.GetString(-2055738970))
        Me.ToolStripMenuItem31.Name = StringTable.GetString(-2055738940)
        resources.ApplyResources(Me.ToolStripMenuItem31, StringTable.GetString(-2055738940))
        Me.ToolStripSeparator5.Name = StringTable.GetString(-2055738909)
        resources.ApplyResources(Me.ToolStripSeparator5, StringTable.GetString(-2055738909))
        Me.ToolStripMenuItem32.Name = StringTable.GetString(-2055739122)
        resources.ApplyResources(Me.ToolStripMenuItem32, StringTable.GetString(-2055739122))
        Me.ToolStripMenuItem33.Name = StringTable.GetString(-2055739089)
        resources.ApplyResources(Me.ToolStripMenuItem33, StringTable.GetString(-2055739089))
        Me.ToolStripSeparator6.Name = StringTable.GetString(-2055739070)
        resources.ApplyResources(Me.ToolStripSeparator6, StringTable.GetString(-2055739070))
        ' Items 35 to 37 form the submenu of item 34.
        Me.ToolStripMenuItem34.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem35, Me.ToolStripMenuItem36, Me.ToolStripMenuItem37})
        Me.ToolStripMenuItem34.Name = StringTable.GetString(-2055739027)
        resources.ApplyResources(Me.ToolStripMenuItem34, StringTable.GetString(-2055739027))
        Me.ToolStripMenuItem35.Name = StringTable.GetString(-2055735668)
        resources.ApplyResources(Me.ToolStripMenuItem35, StringTable.GetString(-2055735668))
        Me.ToolStripMenuItem36.Name = StringTable.GetString(-2055735638)
        resources.ApplyResources(Me.ToolStripMenuItem36, StringTable.GetString(-2055735638))
        Me.ToolStripMenuItem37.Name = StringTable.GetString(-2055735626)
        resources.ApplyResources(Me.ToolStripMenuItem37, StringTable.GetString(-2055735626))
        Me.ToolStripSeparator7.Name = StringTable.GetString(-2055735597)
        resources.ApplyResources(Me.ToolStripSeparator7, StringTable.GetString(-2055735597))
        Me.ToolStripMenuItem38.Name = StringTable.GetString(-2055766728)
        resources.ApplyResources(Me.ToolStripMenuItem38, StringTable.GetString(-2055766728))
        resources.ApplyResources(Me.ContextMenuStrip3, StringTable.GetString(-2055790844))
        ' The menu shows the items as 5, 7, 8, 6. Changing this order changes the menu.
        Me.ContextMenuStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem5, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem6})
        Me.ContextMenuStrip3.Name = StringTable.GetString(-2055790844)
        resources.ApplyResources(Me.ContextMenuStrip4, StringTable.GetString(-2055735554))
        ' This strip's Name entry matches the one used later for ContextMenuStrip7, while each
        ' strip uses its own resource key.
        Me.ContextMenuStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem39, Me.ToolStripMenuItem40, Me.ToolStripMenuItem41, Me.ToolStripSeparator8, Me.ToolStripMenuItem42, Me.ToolStripMenuItem43, Me.ToolStripSeparator9, Me.ToolStripMenuItem44, Me.ToolStripMenuItem45, Me.ToolStripMenuItem46, Me.ToolStripMenuItem47, Me.ToolStripSeparator10, Me.ToolStripMenuItem48})
        Me.ContextMenuStrip4.Name = StringTable.GetString(-2055791450)
        resources.ApplyResources(Me.ToolStripMenuItem39, StringTable.GetString(-2055735795))
        Me.ToolStripMenuItem39.Name = StringTable.GetString(-2055735795)
        resources.ApplyResources(Me.ToolStripMenuItem40, StringTable.GetString(-2055735768))
        Me.ToolStripMenuItem40.Name = StringTable.GetString(-2055735768)
        resources.ApplyResources(Me.ToolStripMenuItem41, StringTable.GetString(-2055735759))
        Me.ToolStripMenuItem41.Name = StringTable.GetString(-2055735759)
        Me.ToolStripSeparator8.Name = StringTable.GetString(-2055735714)
        resources.ApplyResources(Me.ToolStripSeparator8, StringTable.GetString(-2055735714))
        resources.ApplyResources(Me.ToolStripMenuItem42, StringTable.GetString(-2055735688))
        Me.ToolStripMenuItem42.Name = StringTable.GetString(-2055735688)
        resources.ApplyResources(Me.ToolStripMenuItem43, StringTable.GetString(-2055735399))
        Me.ToolStripMenuItem43.Name = StringTable.GetString(-2055735399)
        Me.ToolStripSeparator9.Name = StringTable.GetString(-2055735385)
        resources.ApplyResources(Me.ToolStripSeparator9, StringTable.GetString(-2055735385))
        resources.ApplyResources(Me.ToolStripMenuItem44, StringTable.GetString(-2055735358))
        Me.ToolStripMenuItem44.Name = StringTable.GetString(-2055735358)
        resources.ApplyResources(Me.ToolStripMenuItem45, StringTable.GetString(-2055735324))
        Me.ToolStripMenuItem45.Name = StringTable.GetString(-2055735324)
        resources.ApplyResources(Me.ToolStripMenuItem46, StringTable.GetString(-2055735528))
        Me.ToolStripMenuItem46.Name = StringTable.GetString(-2055735528)
        resources.ApplyResources(Me.ToolStripMenuItem47, StringTable.GetString(-2055735492))
        Me.ToolStripMenuItem47.Name = StringTable.GetString(-2055735492)
        Me.ToolStripSeparator10.Name = StringTable.GetString(-2055735471)
        resources.ApplyResources(Me.ToolStripSeparator10, StringTable.GetString(-2055735471))
        resources.ApplyResources(Me.ToolStripMenuItem48, StringTable.GetString(-2055735429))
        Me.ToolStripMenuItem48.Name = StringTable.GetString(-2055735429)
        ' BorderSides All together with SunkenInner draws a sunken frame around the label.
        Me.ToolStripStatusLabel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.ToolStripStatusLabel1.Name = StringTable.GetString(-2055740376)
        resources.ApplyResources(Me.ToolStripStatusLabel1, StringTable.GetString(-2055740376))
        Me.ToolStripStatusLabel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.ToolStripStatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        ' MergeIndex matters only when this status strip is merged with another one. The label
        ' then takes position 2 in the merged strip.
        Me.ToolStripStatusLabel2.MergeIndex = 2
        Me.ToolStripStatusLabel2.Name = StringTable.GetString(-2055736185)
        resources.ApplyResources(Me.ToolStripStatusLabel2, StringTable.GetString(-2055736185))
        ' Spring makes this label take up all width the other status items leave free. Because it
        ' is the first item, it pushes the rest to the right-hand end.
        Me.ToolStripStatusLabel2.Spring = True
        Me.ToolStripStatusLabel3.Name = StringTable.GetString(-2055736169)
        resources.ApplyResources(Me.ToolStripStatusLabel3, StringTable.GetString(-2055736169))
        Me.ToolStripProgressBar1.Name = StringTable.GetString(-2055736136)
        resources.ApplyResources(Me.ToolStripProgressBar1, StringTable.GetString(-2055736136))
        Me.ToolStripStatusLabel4.Name = StringTable.GetString(-2055736124)
        resources.ApplyResources(Me.ToolStripStatusLabel4, StringTable.GetString(-2055736124))
        Me.ToolStripMenuItem49.Name = StringTable.GetString(-2055791144)
        resources.ApplyResources(Me.ToolStripMenuItem49, StringTable.GetString(-2055791144))
        Me.ToolStripSeparator11.Name = StringTable.GetString(-2055736097)
        resources.ApplyResources(Me.ToolStripSeparator11, StringTable.GetString(-2055736097))
        Me.ToolStripMenuItem50.Name = StringTable.GetString(-2055791172)
        resources.ApplyResources(Me.ToolStripMenuItem50, StringTable.GetString(-2055791172))
        resources.ApplyResources(Me.ToolStripMenuItem51, StringTable.GetString(-2055736070))
        Me.ToolStripMenuItem51.Name = StringTable.GetString(-2055736070)
        Me.ToolStripSeparator12.Name = StringTable.GetString(-2055791561)
        resources.ApplyResources(Me.ToolStripSeparator12, StringTable.GetString(-2055791561))
        ' Items 50 and 49, in that order, become the submenu of item 52. They are not listed
        ' directly in any strip.
        Me.ToolStripMenuItem52.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem50, Me.ToolStripMenuItem49})
        Me.ToolStripMenuItem52.Name = StringTable.GetString(-2055791226)
        resources.ApplyResources(Me.ToolStripMenuItem52, StringTable.GetString(-2055791226))
        Me.ToolStripMenuItem53.Name = StringTable.GetString(-2055790764)
        resources.ApplyResources(Me.ToolStripMenuItem53, StringTable.GetString(-2055790764))
        resources.ApplyResources(Me.ToolStripMenuItem54, StringTable.GetString(-2055736314))
        Me.ToolStripMenuItem54.Name = StringTable.GetString(-2055736314)
        Me.ToolStripSeparator13.Name = StringTable.GetString(-2055791493)
        resources.ApplyResources(Me.ToolStripSeparator13, StringTable.GetString(-2055791493))
        resources.ApplyResources(Me.ToolStripMenuItem55, StringTable.GetString(-2055736286))
        Me.ToolStripMenuItem55.Name = StringTable.GetString(-2055736286)
        Me.ToolStripSeparator14.Name = StringTable.GetString(-2055736230)
        resources.ApplyResources(Me.ToolStripSeparator14, StringTable.GetString(-2055736230))
        resources.ApplyResources(Me.ToolStripMenuItem56, StringTable.GetString(-2055736219))
        Me.ToolStripMenuItem56.Name = StringTable.GetString(-2055736219)
        resources.ApplyResources(Me.ContextMenuStrip5, StringTable.GetString(-2055735920))
        ' Items 55 and 56 are set up with the status-area items but are shown in this strip.
        Me.ContextMenuStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem55, Me.ToolStripMenuItem56, Me.ToolStripMenuItem57, Me.ToolStripMenuItem58})
        Me.ContextMenuStrip5.Name = StringTable.GetString(-2055735920)
        Me.ToolStripMenuItem57.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ToolStripMenuItem57, StringTable.GetString(-2055735897))
        Me.ToolStripMenuItem57.Name = StringTable.GetString(-2055735897)
        resources.ApplyResources(Me.ToolStripMenuItem58, StringTable.GetString(-2055735855))
        Me.ToolStripMenuItem58.Name = StringTable.GetString(-2055735855)
        resources.ApplyResources(Me.ToolStripMenuItem59, StringTable.GetString(-2055736052))
        Me.ToolStripMenuItem59.Name = StringTable.GetString(-2055736052)
        resources.ApplyResources(Me.ToolStripMenuItem60, StringTable.GetString(-2055736027))
        Me.ToolStripMenuItem60.Name = StringTable.GetString(-2055736027)
        resources.ApplyResources(Me.ToolStripMenuItem61, StringTable.GetString(-2055791576))
        Me.ToolStripMenuItem61.Name = StringTable.GetString(-2055791576)
        resources.ApplyResources(Me.ContextMenuStrip6, StringTable.GetString(-2055735999))
        ' This strip holds one item. Item 59, set up next to it, goes into ContextMenuStrip7
        ' instead.
        Me.ContextMenuStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem60})
        Me.ContextMenuStrip6.Name = StringTable.GetString(-2055735999)
        resources.ApplyResources(Me.ToolStripMenuItem62, StringTable.GetString(-2055791591))
        Me.ToolStripMenuItem62.Name = StringTable.GetString(-2055791591)
        Me.ToolStripSeparator15.Name = StringTable.GetString(-2055791404)
        resources.ApplyResources(Me.ToolStripSeparator15, StringTable.GetString(-2055791404))
        resources.ApplyResources(Me.ToolStripMenuItem63, StringTable.GetString(-2055791362))
        Me.ToolStripMenuItem63.Name = StringTable.GetString(-2055791362)
        resources.ApplyResources(Me.ToolStripMenuItem64, StringTable.GetString(-2055791399))
        Me.ToolStripMenuItem64.Name = StringTable.GetString(-2055791399)
        resources.ApplyResources(Me.ToolStripMenuItem65, StringTable.GetString(-2055791605))
        Me.ToolStripMenuItem65.Name = StringTable.GetString(-2055791605)
        resources.ApplyResources(Me.ToolStripMenuItem66, StringTable.GetString(-2055791410))
        Me.ToolStripMenuItem66.Name = StringTable.GetString(-2055791410)
        resources.ApplyResources(Me.StatusStrip1, StringTable.GetString(-2055775163))
        ' The status strip shows its items in this order, left to right. It does not follow the
        ' numbering of the labels.
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripProgressBar1, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Name = StringTable.GetString(-2055775163)
        Me.ToolStripStatusLabel5.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusLabel5.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.ToolStripStatusLabel5.Name = StringTable.GetString(-2055735983)
        resources.ApplyResources(Me.ToolStripStatusLabel5, StringTable.GetString(-2055735983))
        resources.ApplyResources(Me.ContextMenuStrip7, StringTable.GetString(-2055791448))
        ' This strip collects items and separators declared in many places above. Each one is
        ' listed only once across all strips and submenus, which the single-owner rule for
        ' ToolStripItem requires.
        Me.ContextMenuStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem66, Me.ToolStripMenuItem64, Me.ToolStripSeparator15, Me.ToolStripMenuItem63, Me.ToolStripMenuItem65, Me.ToolStripMenuItem62, Me.ToolStripMenuItem61, Me.ToolStripSeparator12, Me.ToolStripMenuItem53, Me.ToolStripSeparator16, Me.ToolStripMenuItem67, Me.ToolStripSeparator13, Me.ToolStripMenuItem52, Me.ToolStripSeparator11, Me.ToolStripMenuItem51, Me.ToolStripMenuItem54, Me.ToolStripSeparator14, Me.ToolStripMenuItem59})
        Me.ContextMenuStrip7.Name = StringTable.GetString(-2055791450)
        Me.ToolStripSeparator16.Name = StringTable.GetString(-2055735963)
        resources.ApplyResources(Me.ToolStripSeparator16, StringTable.GetString(-2055735963))
        resources.ApplyResources(Me.ToolStripMenuItem67, StringTable.GetString(-2055736704))
        Me.ToolStripMenuItem67.Name = StringTable.GetString(-2055736704)
        resources.ApplyResources(Me.ToolStripMenuItem68, StringTable.GetString(-2055736670))
        Me.ToolStripMenuItem68.Name = StringTable.GetString(-2055736670)
        ' The open dialog starts with this file name already filled in.
        Me.OpenFileDialog1.FileName = StringTable.GetString(-2055768315)
        ' Item 68 is declared next to ContextMenuStrip7 but is shown in this File-level submenu.
        ' The submenu ends with separator 17.
        Me.ToolStripMenuItem69.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem68, Me.ToolStripMenuItem70, Me.ToolStripMenuItem71, Me.ToolStripMenuItem72, Me.ToolStripSeparator17})
        Me.ToolStripMenuItem69.Name = StringTable.GetString(-2055736625)
        resources.ApplyResources(Me.ToolStripMenuItem69, StringTable.GetString(-2055736625))
        resources.ApplyResources(Me.ToolStripMenuItem70, StringTable.GetString(-2055736597))
        Me.ToolStripMenuItem70.Name = StringTable.GetString(-2055736597)
        resources.ApplyResources(Me.ToolStripMenuItem71, StringTable.GetString(-2055736585))
        Me.ToolStripMenuItem71.Name = StringTable.GetString(-2055736585)
        resources.ApplyResources(Me.ToolStripMenuItem72, StringTable.GetString(-2055736785))
        Me.ToolStripMenuItem72.Name = StringTable.GetString(-2055736785)
        Me.ToolStripSeparator17.Name = StringTable.GetString(-2055736757)
        resources.ApplyResources(Me.ToolStripSeparator17, StringTable.GetString(-2055736757))
        resources.ApplyResources(Me.MenuStrip1, StringTable.GetString(-2055736746))
        ' These are the top-level menu bar entries, in display order.
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem69, Me.ToolStripMenuItem73, Me.ToolStripMenuItem79, Me.ToolStripMenuItem104, Me.ToolStripMenuItem108})
        Me.MenuStrip1.Name = StringTable.GetString(-2055736746)
        Me.ToolStripMenuItem73.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem74, Me.ToolStripMenuItem75, Me.ToolStripMenuItem76, Me.ToolStripMenuItem77, Me.ToolStripMenuItem78})
        Me.ToolStripMenuItem73.Name = StringTable.GetString(-2055736730)
        resources.ApplyResources(Me.ToolStripMenuItem73, StringTable.GetString(-2055736730))
        resources.ApplyResources(Me.ToolStripMenuItem74, StringTable.GetString(-2055736447))
        Me.ToolStripMenuItem74.Name = StringTable.GetString(-2055736447)
        resources.ApplyResources(Me.ToolStripMenuItem75, StringTable.GetString(-2055736415))
        Me.ToolStripMenuItem75.Name = StringTable.GetString(-2055736415)
        resources.ApplyResources(Me.ToolStripMenuItem76, StringTable.GetString(-2055736370))
        Me.ToolStripMenuItem76.Name = StringTable.GetString(-2055736370)
        resources.ApplyResources(Me.ToolStripMenuItem77, StringTable.GetString(-2055736341))
        Me.ToolStripMenuItem77.Name = StringTable.GetString(-2055736341)
        resources.ApplyResources(Me.ToolStripMenuItem78, StringTable.GetString(-2055736568))
        Me.ToolStripMenuItem78.Name = StringTable.GetString(-2055736568)
        ' The order here, including where the separators fall, is the order shown in this
        ' drop-down.
        Me.ToolStripMenuItem79.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem80, Me.ToolStripMenuItem81, Me.ToolStripMenuItem82, Me.ToolStripMenuItem83, Me.ToolStripSeparator18, Me.ToolStripMenuItem86, Me.ToolStripMenuItem90, Me.ToolStripMenuItem94, Me.ToolStripMenuItem95, Me.ToolStripSeparator19, Me.ToolStripMenuItem96, Me.ToolStripSeparator20, Me.ToolStripMenuItem97, Me.ToolStripMenuItem98, Me.ToolStripMenuItem99, Me.ToolStripMenuItem100, Me.ToolStripSeparator21, Me.ToolStripMenuItem101, Me.ToolStripMenuItem102, Me.ToolStripSeparator22, Me.ToolStripMenuItem103})
        Me.ToolStripMenuItem79.Name = StringTable.GetString(-2055736532)
        resources.ApplyResources(Me.ToolStripMenuItem79, StringTable.GetString(-2055736532))
        resources.ApplyResources(Me.ToolStripMenuItem80, StringTable.GetString(-2055736503))
        Me.ToolStripMenuItem80.Name = StringTable.GetString(-2055736503)
        resources.ApplyResources(Me.ToolStripMenuItem81, StringTable.GetString(-2055736465))
        Me.ToolStripMenuItem81.Name = StringTable.GetString(-2055736465)
        resources.ApplyResources(Me.ToolStripMenuItem82, StringTable.GetString(-2055737201))
        Me.ToolStripMenuItem82.Name = StringTable.GetString(-2055737201)
        ' Items 84 and 85 form a nested submenu of item 83.
        Me.ToolStripMenuItem83.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem84, Me.ToolStripMenuItem85})
        resources.ApplyResources(Me.ToolStripMenuItem83, StringTable.GetString(-2055737171))
        Me.ToolStripMenuItem83.Name = StringTable.GetString(-2055737171)
        resources.ApplyResources(Me.ToolStripMenuItem84, StringTable.GetString(-2055737140))
        Me.ToolStripMenuItem84.Name = StringTable.GetString(-2055737140)
        resources.ApplyResources(Me.ToolStripMenuItem85, StringTable.GetString(-2055737114))
        Me.ToolStripMenuItem85.Name = StringTable.GetString(-2055737114)
        Me.ToolStripSeparator18.Name = StringTable.GetString(-2055766754)
        resources.ApplyResources(Me.ToolStripSeparator18, StringTable.GetString(-2055766754))
        Me.ToolStripMenuItem86.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem87, Me.ToolStripMenuItem88, Me.ToolStripMenuItem89})
        Me.ToolStripMenuItem86.Name = StringTable.GetString(-2055737328)
        resources.ApplyResources(Me.ToolStripMenuItem86, StringTable.GetString(-2055737328))
        resources.ApplyResources(Me.ToolStripMenuItem87, StringTable.GetString(-2055737293))
        Me.ToolStripMenuItem87.Name = StringTable.GetString(-2055737293)
        resources.ApplyResources(Me.ToolStripMenuItem88, StringTable.GetString(-2055737262))
        Me.ToolStripMenuItem88.Name = StringTable.GetString(-2055737262)
        resources.ApplyResources(Me.ToolStripMenuItem89, StringTable.GetString(-2055737231))
        Me.ToolStripMenuItem89.Name = StringTable.GetString(-2055737231)
        Me.ToolStripMenuItem90.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem91, Me.ToolStripMenuItem92, Me.ToolStripMenuItem93})
        Me.ToolStripMenuItem90.Name = StringTable.GetString(-2055736939)
        resources.ApplyResources(Me.ToolStripMenuItem90, StringTable.GetString(-2055736939))
        resources.ApplyResources(Me.ToolStripMenuItem91, StringTable.GetString(-2055736888))
        Me.ToolStripMenuItem91.Name = StringTable.GetString(-2055736888)
        resources.ApplyResources(Me.ToolStripMenuItem92, StringTable.GetString(-2055736877))
        Me.ToolStripMenuItem92.Name = StringTable.GetString(-2055736877)
        resources.ApplyResources(Me.ToolStripMenuItem93, StringTable.GetString(-2055736834))
        Me.ToolStripMenuItem93.Name = StringTable.GetString(-2055736834)
        resources.ApplyResources(Me.ToolStripMenuItem94, StringTable.GetString(-2055737063))
        Me.ToolStripMenuItem94.Name = StringTable.GetString(-2055737063)
        resources.ApplyResources(Me.ToolStripMenuItem95, StringTable.GetString(-2055737026))
        Me.ToolStripMenuItem95.Name = StringTable.GetString(-2055737026)
        Me.ToolStripSeparator19.Name = StringTable.GetString(-2055737006)
        resources.ApplyResources(Me.ToolStripSeparator19, StringTable.GetString(-2055737006))
        resources.ApplyResources(Me.ToolStripMenuItem96, StringTable.GetString(-2055736964))
        Me.ToolStripMenuItem96.Name = StringTable.GetString(-2055736964)
        Me.ToolStripSeparator20.Name = StringTable.GetString(-2055733601)
        resources.ApplyResources(Me.ToolStripSeparator20, StringTable.GetString(-2055733601))
        resources.ApplyResources(Me.ToolStripMenuItem97, StringTable.GetString(-2055733574))
        Me.ToolStripMenuItem97.Name = StringTable.GetString(-2055733574)
        resources.ApplyResources(Me.ToolStripMenuItem98, StringTable.GetString(-2055733538))
        ' This ForeColor is set after ApplyResources, so it wins over any colour stored in the
        ' resource file.
        Me.ToolStripMenuItem98.ForeColor = System.Drawing.Color.Black
        Me.ToolStripMenuItem98.Name = StringTable.GetString(-2055733538)
        resources.ApplyResources(Me.ToolStripMenuItem99, StringTable.GetString(-2055733514))
        Me.ToolStripMenuItem99.Name = StringTable.GetString(-2055733514)
        resources.ApplyResources(Me.ToolStripMenuItem100, StringTable.GetString(-2055733720))
        Me.ToolStripMenuItem100.Name = StringTable.GetString(-2055733720)
        Me.ToolStripSeparator21.Name = StringTable.GetString(-2055733687)
        resources.ApplyResources(Me.ToolStripSeparator21, StringTable.GetString(-2055733687))
        resources.ApplyResources(Me.ToolStripMenuItem101, StringTable.GetString(-2055733676))
        Me.ToolStripMenuItem101.Name = StringTable.GetString(-2055733676)
        resources.ApplyResources(Me.ToolStripMenuItem102, StringTable.GetString(-2055733645))
        Me.ToolStripMenuItem102.Name = StringTable.GetString(-2055733645)
        Me.ToolStripSeparator22.Name = StringTable.GetString(-2055733353)
        resources.ApplyResources(Me.ToolStripSeparator22, StringTable.GetString(-2055733353))
        resources.ApplyResources(Me.ToolStripMenuItem103, StringTable.GetString(-2055733326))
        Me.ToolStripMenuItem103.Name = StringTable.GetString(-2055733326)
        Me.ToolStripMenuItem104.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem105, Me.ToolStripMenuItem106, Me.ToolStripMenuItem107})
        Me.ToolStripMenuItem104.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripMenuItem104.Name = StringTable.GetString(-2055733295)
        resources.ApplyResources(Me.ToolStripMenuItem104, StringTable.GetString(-2055733295))
        resources.ApplyResources(Me.ToolStripMenuItem105, StringTable.GetString(-2055733263))
        Me.ToolStripMenuItem105.Name = StringTable.GetString(-2055733263)
        resources.ApplyResources(Me.ToolStripMenuItem106, StringTable.GetString(-2055733486))
        Me.ToolStripMenuItem106.Name = StringTable.GetString(-2055733486)
        resources.ApplyResources(Me.ToolStripMenuItem107, StringTable.GetString(-2055733453))
        ' The ForeColor set here, after ApplyResources, wins over any colour stored for this item
        ' in the resources.
        Me.ToolStripMenuItem107.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ToolStripMenuItem107.Name = StringTable.GetString(-2055733453)
        Me.ToolStripMenuItem108.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem109, Me.ToolStripSeparator23, Me.ToolStripMenuItem110, Me.ToolStripMenuItem111, Me.ToolStripMenuItem112, Me.ToolStripMenuItem113, Me.ToolStripSeparator24, Me.ToolStripMenuItem114})
        Me.ToolStripMenuItem108.Name = StringTable.GetString(-2055733419)
        resources.ApplyResources(Me.ToolStripMenuItem108, StringTable.GetString(-2055733419))
        resources.ApplyResources(Me.ToolStripMenuItem109, StringTable.GetString(-2055733391))
        Me.ToolStripMenuItem109.Name = StringTable.GetString(-2055733391)
        Me.ToolStripSeparator23.Name = StringTable.GetString(-2055734114)
        resources.ApplyResources(Me.ToolStripSeparator23, StringTable.GetString(-2055734114))
        resources.ApplyResources(Me.ToolStripMenuItem110, StringTable.GetString(-2055734088))
        Me.ToolStripMenuItem110.Name = StringTable.GetString(-2055734088)
        resources.ApplyResources(Me.ToolStripMenuItem111, StringTable.GetString(-2055734049))
        Me.ToolStripMenuItem111.Name = StringTable.GetString(-2055734049)
        resources.ApplyResources(Me.ToolStripMenuItem112, StringTable.GetString(-2055734028))
        Me.ToolStripMenuItem112.Name = StringTable.GetString(-2055734028)
        resources.ApplyResources(Me.ToolStripMenuItem113, StringTable.GetString(-2055734252))
        Me.ToolStripMenuItem113.Name = StringTable.GetString(-2055734252)
        Me.ToolStripSeparator24.Name = StringTable.GetString(-2055766594)
        resources.ApplyResources(Me.ToolStripSeparator24, StringTable.GetString(-2055766594))
        resources.ApplyResources(Me.ToolStripMenuItem114, StringTable.GetString(-2055734209))
        Me.ToolStripMenuItem114.Name = StringTable.GetString(-2055734209)
        ' AllowDrop lets the form itself receive drag-and-drop events as well as the editor.
        Me.AllowDrop = True
        ' The form's own resources are applied after all child controls exist, so any form-level
        ' values cover the finished control tree.
        resources.ApplyResources(Me, StringTable.GetString(-2055772618))
        ' Font scaling resizes the form and its controls in proportion when the system font or DPI
        ' differs from design time.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        ' The Add order sets the z-order. Docked controls are laid out starting from the last one
        ' added, so the menu and status strips take their edges before the split container fills
        ' what is left.
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        ' Double buffering draws the form off-screen first, which cuts flicker when it repaints.
        Me.DoubleBuffered = True
        ' As an MDI container, the form can host child windows inside its client area.
        Me.IsMdiContainer = True
        ' KeyPreview sends key events to the form before the focused control gets them. The form's
        ' KeyDown therefore fires whichever child has focus.
        Me.KeyPreview = True
        ' MainMenuStrip marks MenuStrip1 as the strip that MDI child menus merge into.
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = StringTable.GetString(-2055734180)
        ' ResumeLayout(False) lifts the suspension without running a layout pass right away. One
        ' PerformLayout at the end then lays out everything once.
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        ' Panel2, the status strip and the menu strip get their own PerformLayout because their
        ' contents, labels and strip items, size themselves.
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        ' Each EndInit closes the matching BeginInit from above. Only then does the grid apply its
        ' settings together.
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ContextMenuStrip3.ResumeLayout(False)
        Me.ContextMenuStrip4.ResumeLayout(False)
        Me.ContextMenuStrip5.ResumeLayout(False)
        Me.ContextMenuStrip6.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStrip7.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        ' The form resumes last. Its PerformLayout then lays out the whole tree with every child
        ' already resumed.
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub


#End Region

End Class
