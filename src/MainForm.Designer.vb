Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: Der folgende Prozeduraufruf ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MainSplitter = New System.Windows.Forms.SplitContainer()
        Me.FolderTree = New System.Windows.Forms.TreeView()
        Me.TreeIcons = New System.Windows.Forms.ImageList(Me._components)
        Me.DetailSplitter = New System.Windows.Forms.SplitContainer()
        Me.ViewTabs = New System.Windows.Forms.TabControl()
        Me.DataTab = New System.Windows.Forms.TabPage()
        Me.RecordsGrid = New System.Windows.Forms.DataGridView()
        Me.RecordsTab = New System.Windows.Forms.TabPage()
        Me.LogGrid = New System.Windows.Forms.DataGridView()
        Me.LogTab = New System.Windows.Forms.TabPage()
        Me.SummaryGrid = New System.Windows.Forms.DataGridView()
        Me.SummaryTab = New System.Windows.Forms.TabPage()
        Me.SummaryDetailGrid = New System.Windows.Forms.DataGridView()
        Me.DetailTab = New System.Windows.Forms.TabPage()
        Me.DetailGrid = New System.Windows.Forms.DataGridView()
        Me.QueryTextBox = New SQLTextBoxNS.SQLTextBox()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.NotesBox = New System.Windows.Forms.RichTextBox()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.CountLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.TimeLabel = New System.Windows.Forms.Label()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.PathLabel = New System.Windows.Forms.Label()
        Me.TreeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.RenameMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GridMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImportMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportDialog = New System.Windows.Forms.SaveFileDialog()
        Me.ViewMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomInMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomOutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowContextMenu = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.SortMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FilterMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentFile3Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RefreshMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparatorTwo = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparatorThree = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RowSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.ContextMenu2 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.MenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.StatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu3 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.MenuItem24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowser1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.MenuItem28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenu4 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.MenuItem29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuItem30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ContextMenu5 = New System.Windows.Forms.ContextMenuStrip(Me._components)
        Me.Separator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RecentFile4Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuItem34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuItem35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry02 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry03 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentFile5Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator01 = New System.Windows.Forms.ToolStripSeparator()
        Me.AppMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.MenuEntry04 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry05 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry06 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry07 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry08 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry09 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry11 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry12 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry13 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry14 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator02 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEntry17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry23 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry26 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator03 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEntry27 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator04 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEntry28 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry29 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry30 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry31 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator05 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEntry44 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator06 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEntry33 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry35 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry36 = New System.Windows.Forms.ToolStripMenuItem()
        Me.RecentFile2Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry37 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry38 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator07 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEntry39 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry40 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry41 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEntry42 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator08 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuEntry43 = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.MainSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainSplitter.Panel1.SuspendLayout()
        Me.MainSplitter.Panel2.SuspendLayout()
        Me.MainSplitter.SuspendLayout()
        CType(Me.DetailSplitter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DetailSplitter.Panel1.SuspendLayout()
        Me.DetailSplitter.Panel2.SuspendLayout()
        Me.DetailSplitter.SuspendLayout()
        Me.ViewTabs.SuspendLayout()
        Me.DataTab.SuspendLayout()
        CType(Me.RecordsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RecordsTab.SuspendLayout()
        CType(Me.LogGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LogTab.SuspendLayout()
        CType(Me.SummaryGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SummaryTab.SuspendLayout()
        CType(Me.SummaryDetailGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DetailTab.SuspendLayout()
        CType(Me.DetailGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TreeContextMenu.SuspendLayout()
        Me.RowContextMenu.SuspendLayout()
        Me.ContextMenu1.SuspendLayout()
        Me.ContextMenu2.SuspendLayout()
        Me.ContextMenu3.SuspendLayout()
        Me.ContextMenu4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenu5.SuspendLayout()
        Me.AppMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainSplitter
        '
        resources.ApplyResources(Me.MainSplitter, "MainSplitter")
        Me.MainSplitter.Name = "MainSplitter"
        '
        'MainSplitter.Panel1
        '
        resources.ApplyResources(Me.MainSplitter.Panel1, "MainSplitter.Panel1")
        Me.MainSplitter.Panel1.Controls.Add(Me.FolderTree)
        '
        'MainSplitter.Panel2
        '
        resources.ApplyResources(Me.MainSplitter.Panel2, "MainSplitter.Panel2")
        Me.MainSplitter.Panel2.Controls.Add(Me.DetailSplitter)
        '
        'FolderTree
        '
        resources.ApplyResources(Me.FolderTree, "FolderTree")
        Me.FolderTree.HideSelection = False
        Me.FolderTree.ImageList = Me.TreeIcons
        Me.FolderTree.Name = "FolderTree"
        '
        'TreeIcons
        '
        Me.TreeIcons.ImageStream = CType(resources.GetObject("TreeIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeIcons.Images.SetKeyName(0, "treeview_16_star_redgrey.ico")
        Me.TreeIcons.Images.SetKeyName(1, "ArtBook.ico")
        Me.TreeIcons.Images.SetKeyName(2, "LttP_sword2.ico")
        Me.TreeIcons.Images.SetKeyName(3, "LttP_sword2_blue.ico")
        Me.TreeIcons.Images.SetKeyName(4, "LttP_clock_yellow.ico")
        Me.TreeIcons.Images.SetKeyName(5, "LttP_clock_blue.ico")
        Me.TreeIcons.Images.SetKeyName(6, "window_link_hoverice.ico")
        Me.TreeIcons.Images.SetKeyName(7, "sphere.ico")
        Me.TreeIcons.Images.SetKeyName(8, "window_link_ice.ico")
        Me.TreeIcons.Images.SetKeyName(9, "treeview_folder_dollar.ico")
        Me.TreeIcons.Images.SetKeyName(10, "ico469BMP.ico")
        '
        'DetailSplitter
        '
        resources.ApplyResources(Me.DetailSplitter, "DetailSplitter")
        Me.DetailSplitter.Name = "DetailSplitter"
        '
        'DetailSplitter.Panel1
        '
        resources.ApplyResources(Me.DetailSplitter.Panel1, "DetailSplitter.Panel1")
        Me.DetailSplitter.Panel1.Controls.Add(Me.ViewTabs)
        '
        'DetailSplitter.Panel2
        '
        resources.ApplyResources(Me.DetailSplitter.Panel2, "DetailSplitter.Panel2")
        Me.DetailSplitter.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DetailSplitter.Panel2.Controls.Add(Me.QueryTextBox)
        Me.DetailSplitter.Panel2.Controls.Add(Me.SaveButton)
        Me.DetailSplitter.Panel2.Controls.Add(Me.NotesBox)
        Me.DetailSplitter.Panel2.Controls.Add(Me.ProgressBar)
        Me.DetailSplitter.Panel2.Controls.Add(Me.RefreshButton)
        Me.DetailSplitter.Panel2.Controls.Add(Me.MessageLabel)
        Me.DetailSplitter.Panel2.Controls.Add(Me.CountLabel)
        Me.DetailSplitter.Panel2.Controls.Add(Me.CancelButton)
        Me.DetailSplitter.Panel2.Controls.Add(Me.TimeLabel)
        Me.DetailSplitter.Panel2.Controls.Add(Me.BrowseButton)
        Me.DetailSplitter.Panel2.Controls.Add(Me.ApplyButton)
        Me.DetailSplitter.Panel2.Controls.Add(Me.PathLabel)
        '
        'ViewTabs
        '
        resources.ApplyResources(Me.ViewTabs, "ViewTabs")
        Me.ViewTabs.Controls.Add(Me.DataTab)
        Me.ViewTabs.Controls.Add(Me.RecordsTab)
        Me.ViewTabs.Controls.Add(Me.LogTab)
        Me.ViewTabs.Controls.Add(Me.SummaryTab)
        Me.ViewTabs.Controls.Add(Me.DetailTab)
        Me.ViewTabs.Name = "ViewTabs"
        Me.ViewTabs.SelectedIndex = 0
        '
        'DataTab
        '
        resources.ApplyResources(Me.DataTab, "DataTab")
        Me.DataTab.Controls.Add(Me.RecordsGrid)
        Me.DataTab.Name = "DataTab"
        Me.DataTab.UseVisualStyleBackColor = True
        '
        'RecordsGrid
        '
        resources.ApplyResources(Me.RecordsGrid, "RecordsGrid")
        Me.RecordsGrid.AllowUserToOrderColumns = True
        Me.RecordsGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.RecordsGrid.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.RecordsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle13.NullValue = Nothing
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.RecordsGrid.DefaultCellStyle = DataGridViewCellStyle13
        Me.RecordsGrid.Name = "RecordsGrid"
        '
        'RecordsTab
        '
        resources.ApplyResources(Me.RecordsTab, "RecordsTab")
        Me.RecordsTab.Controls.Add(Me.LogGrid)
        Me.RecordsTab.Name = "RecordsTab"
        Me.RecordsTab.UseVisualStyleBackColor = True
        '
        'LogGrid
        '
        resources.ApplyResources(Me.LogGrid, "LogGrid")
        Me.LogGrid.AllowUserToAddRows = False
        Me.LogGrid.AllowUserToDeleteRows = False
        Me.LogGrid.AllowUserToOrderColumns = True
        Me.LogGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.LogGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LogGrid.Name = "LogGrid"
        Me.LogGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        '
        'LogTab
        '
        resources.ApplyResources(Me.LogTab, "LogTab")
        Me.LogTab.Controls.Add(Me.SummaryGrid)
        Me.LogTab.Name = "LogTab"
        Me.LogTab.UseVisualStyleBackColor = True
        '
        'SummaryGrid
        '
        resources.ApplyResources(Me.SummaryGrid, "SummaryGrid")
        Me.SummaryGrid.AllowUserToAddRows = False
        Me.SummaryGrid.AllowUserToDeleteRows = False
        Me.SummaryGrid.AllowUserToOrderColumns = True
        Me.SummaryGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.SummaryGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SummaryGrid.Name = "SummaryGrid"
        '
        'SummaryTab
        '
        resources.ApplyResources(Me.SummaryTab, "SummaryTab")
        Me.SummaryTab.Controls.Add(Me.SummaryDetailGrid)
        Me.SummaryTab.Name = "SummaryTab"
        Me.SummaryTab.UseVisualStyleBackColor = True
        '
        'SummaryDetailGrid
        '
        resources.ApplyResources(Me.SummaryDetailGrid, "SummaryDetailGrid")
        Me.SummaryDetailGrid.AllowUserToAddRows = False
        Me.SummaryDetailGrid.AllowUserToDeleteRows = False
        Me.SummaryDetailGrid.AllowUserToOrderColumns = True
        Me.SummaryDetailGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.SummaryDetailGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.SummaryDetailGrid.Name = "SummaryDetailGrid"
        '
        'DetailTab
        '
        resources.ApplyResources(Me.DetailTab, "DetailTab")
        Me.DetailTab.Controls.Add(Me.DetailGrid)
        Me.DetailTab.Name = "DetailTab"
        Me.DetailTab.UseVisualStyleBackColor = True
        '
        'DetailGrid
        '
        resources.ApplyResources(Me.DetailGrid, "DetailGrid")
        Me.DetailGrid.AllowUserToAddRows = False
        Me.DetailGrid.AllowUserToDeleteRows = False
        Me.DetailGrid.AllowUserToOrderColumns = True
        Me.DetailGrid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DetailGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DetailGrid.Name = "DetailGrid"
        '
        'QueryTextBox
        '
        resources.ApplyResources(Me.QueryTextBox, "QueryTextBox")
        Me.QueryTextBox.AllowDrop = True
        Me.QueryTextBox.BackBrush = Nothing
        Me.QueryTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.QueryTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.QueryTextBox.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.QueryTextBox.HighlightingRangeType = SQLTextBoxNS.HighlightingRangeType.VisibleRange
        Me.QueryTextBox.Name = "QueryTextBox"
        Me.QueryTextBox.Paddings = New System.Windows.Forms.Padding(3)
        Me.QueryTextBox.SelectionColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.QueryTextBox.ShowLineNumbers = False
        '
        'SaveButton
        '
        resources.ApplyResources(Me.SaveButton, "SaveButton")
        Me.SaveButton.BackColor = System.Drawing.Color.Red
        Me.SaveButton.ForeColor = System.Drawing.Color.Black
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.UseVisualStyleBackColor = False
        '
        'NotesBox
        '
        resources.ApplyResources(Me.NotesBox, "NotesBox")
        Me.NotesBox.Name = "NotesBox"
        Me.NotesBox.ReadOnly = True
        Me.NotesBox.ShowSelectionMargin = True
        '
        'ProgressBar
        '
        resources.ApplyResources(Me.ProgressBar, "ProgressBar")
        Me.ProgressBar.Name = "ProgressBar"
        Me.ProgressBar.Step = 2
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'RefreshButton
        '
        resources.ApplyResources(Me.RefreshButton, "RefreshButton")
        Me.RefreshButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.UseVisualStyleBackColor = False
        '
        'MessageLabel
        '
        resources.ApplyResources(Me.MessageLabel, "MessageLabel")
        Me.MessageLabel.Name = "MessageLabel"
        '
        'CountLabel
        '
        resources.ApplyResources(Me.CountLabel, "CountLabel")
        Me.CountLabel.Name = "CountLabel"
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "CancelButton")
        Me.CancelButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.UseVisualStyleBackColor = False
        '
        'TimeLabel
        '
        resources.ApplyResources(Me.TimeLabel, "TimeLabel")
        Me.TimeLabel.Name = "TimeLabel"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "BrowseButton")
        Me.BrowseButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.BrowseButton.Name = "BrowseButton"
        Me.BrowseButton.UseVisualStyleBackColor = False
        '
        'ApplyButton
        '
        resources.ApplyResources(Me.ApplyButton, "ApplyButton")
        Me.ApplyButton.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.UseVisualStyleBackColor = False
        '
        'PathLabel
        '
        resources.ApplyResources(Me.PathLabel, "PathLabel")
        Me.PathLabel.Name = "PathLabel"
        '
        'TreeMenuItem
        '
        resources.ApplyResources(Me.TreeMenuItem, "TreeMenuItem")
        Me.TreeMenuItem.Name = "TreeMenuItem"
        '
        'EditMenuItem
        '
        resources.ApplyResources(Me.EditMenuItem, "EditMenuItem")
        Me.EditMenuItem.Name = "EditMenuItem"
        '
        'TreeContextMenu
        '
        resources.ApplyResources(Me.TreeContextMenu, "TreeContextMenu")
        Me.TreeContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TreeMenuItem, Me.EditMenuItem, Me.RenameMenuItem, Me.DeleteMenuItem})
        Me.TreeContextMenu.Name = "TreeContextMenu"
        '
        'RenameMenuItem
        '
        resources.ApplyResources(Me.RenameMenuItem, "RenameMenuItem")
        Me.RenameMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RenameMenuItem.Name = "RenameMenuItem"
        '
        'DeleteMenuItem
        '
        resources.ApplyResources(Me.DeleteMenuItem, "DeleteMenuItem")
        Me.DeleteMenuItem.Name = "DeleteMenuItem"
        '
        'CopyMenuItem
        '
        resources.ApplyResources(Me.CopyMenuItem, "CopyMenuItem")
        Me.CopyMenuItem.Name = "CopyMenuItem"
        '
        'GridMenuItem
        '
        resources.ApplyResources(Me.GridMenuItem, "GridMenuItem")
        Me.GridMenuItem.Name = "GridMenuItem"
        '
        'ExportMenuItem
        '
        resources.ApplyResources(Me.ExportMenuItem, "ExportMenuItem")
        Me.ExportMenuItem.Name = "ExportMenuItem"
        '
        'ImportMenuItem
        '
        resources.ApplyResources(Me.ImportMenuItem, "ImportMenuItem")
        Me.ImportMenuItem.Name = "ImportMenuItem"
        '
        'RowSeparator1
        '
        resources.ApplyResources(Me.RowSeparator1, "RowSeparator1")
        Me.RowSeparator1.Name = "RowSeparator1"
        '
        'ExportDialog
        '
        resources.ApplyResources(Me.ExportDialog, "ExportDialog")
        '
        'ViewMenuItem
        '
        resources.ApplyResources(Me.ViewMenuItem, "ViewMenuItem")
        Me.ViewMenuItem.Name = "ViewMenuItem"
        '
        'ZoomInMenuItem
        '
        resources.ApplyResources(Me.ZoomInMenuItem, "ZoomInMenuItem")
        Me.ZoomInMenuItem.Name = "ZoomInMenuItem"
        '
        'ZoomOutMenuItem
        '
        resources.ApplyResources(Me.ZoomOutMenuItem, "ZoomOutMenuItem")
        Me.ZoomOutMenuItem.Name = "ZoomOutMenuItem"
        '
        'RowContextMenu
        '
        resources.ApplyResources(Me.RowContextMenu, "RowContextMenu")
        Me.RowContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SortMenuItem, Me.FilterMenuItem, Me.RecentFile3Item, Me.GroupMenuItem, Me.ZoomInMenuItem, Me.RowSeparator1, Me.ViewMenuItem, Me.ZoomOutMenuItem, Me.RefreshMenuItem, Me.HelpMenuItem, Me.AboutMenuItem, Me.MenuSeparatorTwo, Me.OptionsMenuItem, Me.ToolsMenuItem, Me.UpdateMenuItem, Me.LogMenuItem, Me.MenuSeparatorThree, Me.MenuItem1, Me.MenuItem2, Me.MenuItem3, Me.MenuItem4, Me.Separator2, Me.OpenItem, Me.RowSeparator2, Me.UndoItem, Me.RedoItem, Me.RowSeparator3, Me.AboutItem, Me.RowSeparator4, Me.MenuItem5})
        Me.RowContextMenu.Name = "RowContextMenu"
        '
        'SortMenuItem
        '
        resources.ApplyResources(Me.SortMenuItem, "SortMenuItem")
        Me.SortMenuItem.Name = "SortMenuItem"
        '
        'FilterMenuItem
        '
        resources.ApplyResources(Me.FilterMenuItem, "FilterMenuItem")
        Me.FilterMenuItem.Name = "FilterMenuItem"
        '
        'RecentFile3Item
        '
        resources.ApplyResources(Me.RecentFile3Item, "RecentFile3Item")
        Me.RecentFile3Item.Name = "RecentFile3Item"
        '
        'GroupMenuItem
        '
        resources.ApplyResources(Me.GroupMenuItem, "GroupMenuItem")
        Me.GroupMenuItem.Name = "GroupMenuItem"
        '
        'RefreshMenuItem
        '
        resources.ApplyResources(Me.RefreshMenuItem, "RefreshMenuItem")
        Me.RefreshMenuItem.Name = "RefreshMenuItem"
        '
        'HelpMenuItem
        '
        resources.ApplyResources(Me.HelpMenuItem, "HelpMenuItem")
        Me.HelpMenuItem.Name = "HelpMenuItem"
        '
        'AboutMenuItem
        '
        resources.ApplyResources(Me.AboutMenuItem, "AboutMenuItem")
        Me.AboutMenuItem.Name = "AboutMenuItem"
        '
        'MenuSeparatorTwo
        '
        resources.ApplyResources(Me.MenuSeparatorTwo, "MenuSeparatorTwo")
        Me.MenuSeparatorTwo.Name = "MenuSeparatorTwo"
        '
        'OptionsMenuItem
        '
        resources.ApplyResources(Me.OptionsMenuItem, "OptionsMenuItem")
        Me.OptionsMenuItem.Name = "OptionsMenuItem"
        '
        'ToolsMenuItem
        '
        resources.ApplyResources(Me.ToolsMenuItem, "ToolsMenuItem")
        Me.ToolsMenuItem.Name = "ToolsMenuItem"
        '
        'UpdateMenuItem
        '
        resources.ApplyResources(Me.UpdateMenuItem, "UpdateMenuItem")
        Me.UpdateMenuItem.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UpdateMenuItem.Name = "UpdateMenuItem"
        '
        'LogMenuItem
        '
        resources.ApplyResources(Me.LogMenuItem, "LogMenuItem")
        Me.LogMenuItem.Name = "LogMenuItem"
        '
        'MenuSeparatorThree
        '
        resources.ApplyResources(Me.MenuSeparatorThree, "MenuSeparatorThree")
        Me.MenuSeparatorThree.Name = "MenuSeparatorThree"
        '
        'MenuItem1
        '
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        Me.MenuItem1.Name = "MenuItem1"
        '
        'MenuItem2
        '
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        Me.MenuItem2.Name = "MenuItem2"
        '
        'MenuItem3
        '
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        Me.MenuItem3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MenuItem3.Name = "MenuItem3"
        '
        'MenuItem4
        '
        resources.ApplyResources(Me.MenuItem4, "MenuItem4")
        Me.MenuItem4.Name = "MenuItem4"
        '
        'Separator2
        '
        resources.ApplyResources(Me.Separator2, "Separator2")
        Me.Separator2.Name = "Separator2"
        '
        'OpenItem
        '
        resources.ApplyResources(Me.OpenItem, "OpenItem")
        Me.OpenItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintItem, Me.CloseItem, Me.SaveItem, Me.SaveAsItem})
        Me.OpenItem.Name = "OpenItem"
        '
        'PrintItem
        '
        resources.ApplyResources(Me.PrintItem, "PrintItem")
        Me.PrintItem.Name = "PrintItem"
        '
        'CloseItem
        '
        resources.ApplyResources(Me.CloseItem, "CloseItem")
        Me.CloseItem.Name = "CloseItem"
        '
        'SaveItem
        '
        resources.ApplyResources(Me.SaveItem, "SaveItem")
        Me.SaveItem.Name = "SaveItem"
        '
        'SaveAsItem
        '
        resources.ApplyResources(Me.SaveAsItem, "SaveAsItem")
        Me.SaveAsItem.Name = "SaveAsItem"
        '
        'RowSeparator2
        '
        resources.ApplyResources(Me.RowSeparator2, "RowSeparator2")
        Me.RowSeparator2.Name = "RowSeparator2"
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
        'RowSeparator3
        '
        resources.ApplyResources(Me.RowSeparator3, "RowSeparator3")
        Me.RowSeparator3.Name = "RowSeparator3"
        '
        'AboutItem
        '
        resources.ApplyResources(Me.AboutItem, "AboutItem")
        Me.AboutItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpItem, Me.OptionsItem, Me.ExitItem})
        Me.AboutItem.Name = "AboutItem"
        '
        'HelpItem
        '
        resources.ApplyResources(Me.HelpItem, "HelpItem")
        Me.HelpItem.Name = "HelpItem"
        '
        'OptionsItem
        '
        resources.ApplyResources(Me.OptionsItem, "OptionsItem")
        Me.OptionsItem.Name = "OptionsItem"
        '
        'ExitItem
        '
        resources.ApplyResources(Me.ExitItem, "ExitItem")
        Me.ExitItem.Name = "ExitItem"
        '
        'RowSeparator4
        '
        resources.ApplyResources(Me.RowSeparator4, "RowSeparator4")
        Me.RowSeparator4.Name = "RowSeparator4"
        '
        'MenuItem5
        '
        resources.ApplyResources(Me.MenuItem5, "MenuItem5")
        Me.MenuItem5.Name = "MenuItem5"
        '
        'ContextMenu1
        '
        resources.ApplyResources(Me.ContextMenu1, "ContextMenu1")
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyMenuItem, Me.ExportMenuItem, Me.ImportMenuItem, Me.GridMenuItem})
        Me.ContextMenu1.Name = "ContextMenu1"
        '
        'ContextMenu2
        '
        resources.ApplyResources(Me.ContextMenu2, "ContextMenu2")
        Me.ContextMenu2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem6, Me.MenuItem7, Me.MenuItem8, Me.Separator3, Me.MenuItem9, Me.MenuItem10, Me.Separator4, Me.MenuItem11, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14, Me.Separator5, Me.MenuItem15})
        Me.ContextMenu2.Name = "ContextMenu2"
        '
        'MenuItem6
        '
        resources.ApplyResources(Me.MenuItem6, "MenuItem6")
        Me.MenuItem6.Name = "MenuItem6"
        '
        'MenuItem7
        '
        resources.ApplyResources(Me.MenuItem7, "MenuItem7")
        Me.MenuItem7.Name = "MenuItem7"
        '
        'MenuItem8
        '
        resources.ApplyResources(Me.MenuItem8, "MenuItem8")
        Me.MenuItem8.Name = "MenuItem8"
        '
        'Separator3
        '
        resources.ApplyResources(Me.Separator3, "Separator3")
        Me.Separator3.Name = "Separator3"
        '
        'MenuItem9
        '
        resources.ApplyResources(Me.MenuItem9, "MenuItem9")
        Me.MenuItem9.Name = "MenuItem9"
        '
        'MenuItem10
        '
        resources.ApplyResources(Me.MenuItem10, "MenuItem10")
        Me.MenuItem10.Name = "MenuItem10"
        '
        'Separator4
        '
        resources.ApplyResources(Me.Separator4, "Separator4")
        Me.Separator4.Name = "Separator4"
        '
        'MenuItem11
        '
        resources.ApplyResources(Me.MenuItem11, "MenuItem11")
        Me.MenuItem11.Name = "MenuItem11"
        '
        'MenuItem12
        '
        resources.ApplyResources(Me.MenuItem12, "MenuItem12")
        Me.MenuItem12.Name = "MenuItem12"
        '
        'MenuItem13
        '
        resources.ApplyResources(Me.MenuItem13, "MenuItem13")
        Me.MenuItem13.Name = "MenuItem13"
        '
        'MenuItem14
        '
        resources.ApplyResources(Me.MenuItem14, "MenuItem14")
        Me.MenuItem14.Name = "MenuItem14"
        '
        'Separator5
        '
        resources.ApplyResources(Me.Separator5, "Separator5")
        Me.Separator5.Name = "Separator5"
        '
        'MenuItem15
        '
        resources.ApplyResources(Me.MenuItem15, "MenuItem15")
        Me.MenuItem15.Name = "MenuItem15"
        '
        'StatusLabel1
        '
        resources.ApplyResources(Me.StatusLabel1, "StatusLabel1")
        Me.StatusLabel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StatusLabel1.Name = CallerValidator.brl(319821136)
        '
        'StatusLabel2
        '
        resources.ApplyResources(Me.StatusLabel2, "StatusLabel2")
        Me.StatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StatusLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusLabel2.MergeIndex = 2
        Me.StatusLabel2.Name = CallerValidator.brl(319821103)
        Me.StatusLabel2.Spring = True
        '
        'StatusLabel3
        '
        resources.ApplyResources(Me.StatusLabel3, "StatusLabel3")
        Me.StatusLabel3.Name = CallerValidator.brl(319821292)
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'StatusLabel4
        '
        resources.ApplyResources(Me.StatusLabel4, "StatusLabel4")
        Me.StatusLabel4.Name = CallerValidator.brl(319825250)
        '
        'MenuItem16
        '
        resources.ApplyResources(Me.MenuItem16, "MenuItem16")
        Me.MenuItem16.Name = "MenuItem16"
        '
        'Separator6
        '
        resources.ApplyResources(Me.Separator6, "Separator6")
        Me.Separator6.Name = "Separator6"
        '
        'MenuItem17
        '
        resources.ApplyResources(Me.MenuItem17, "MenuItem17")
        Me.MenuItem17.Name = "MenuItem17"
        '
        'MenuItem18
        '
        resources.ApplyResources(Me.MenuItem18, "MenuItem18")
        Me.MenuItem18.Name = "MenuItem18"
        '
        'Separator7
        '
        resources.ApplyResources(Me.Separator7, "Separator7")
        Me.Separator7.Name = "Separator7"
        '
        'MenuItem19
        '
        resources.ApplyResources(Me.MenuItem19, "MenuItem19")
        Me.MenuItem19.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem17, Me.MenuItem16})
        Me.MenuItem19.Name = "MenuItem19"
        '
        'MenuItem20
        '
        resources.ApplyResources(Me.MenuItem20, "MenuItem20")
        Me.MenuItem20.Name = "MenuItem20"
        '
        'MenuItem21
        '
        resources.ApplyResources(Me.MenuItem21, "MenuItem21")
        Me.MenuItem21.Name = "MenuItem21"
        '
        'Separator8
        '
        resources.ApplyResources(Me.Separator8, "Separator8")
        Me.Separator8.Name = "Separator8"
        '
        'MenuItem22
        '
        resources.ApplyResources(Me.MenuItem22, "MenuItem22")
        Me.MenuItem22.Name = "MenuItem22"
        '
        'Separator9
        '
        resources.ApplyResources(Me.Separator9, "Separator9")
        Me.Separator9.Name = "Separator9"
        '
        'MenuItem23
        '
        resources.ApplyResources(Me.MenuItem23, "MenuItem23")
        Me.MenuItem23.Name = "MenuItem23"
        '
        'ContextMenu3
        '
        resources.ApplyResources(Me.ContextMenu3, "ContextMenu3")
        Me.ContextMenu3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem22, Me.MenuItem23, Me.MenuItem24, Me.MenuItem25})
        Me.ContextMenu3.Name = "ContextMenu3"
        '
        'MenuItem24
        '
        resources.ApplyResources(Me.MenuItem24, "MenuItem24")
        Me.MenuItem24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MenuItem24.Name = "MenuItem24"
        '
        'MenuItem25
        '
        resources.ApplyResources(Me.MenuItem25, "MenuItem25")
        Me.MenuItem25.Name = "MenuItem25"
        '
        'MenuItem26
        '
        resources.ApplyResources(Me.MenuItem26, "MenuItem26")
        Me.MenuItem26.Name = "MenuItem26"
        '
        'MenuItem27
        '
        resources.ApplyResources(Me.MenuItem27, "MenuItem27")
        Me.MenuItem27.Name = "MenuItem27"
        '
        'FolderBrowser1
        '
        resources.ApplyResources(Me.FolderBrowser1, "FolderBrowser1")
        '
        'MenuItem28
        '
        resources.ApplyResources(Me.MenuItem28, "MenuItem28")
        Me.MenuItem28.Name = "MenuItem28"
        '
        'ContextMenu4
        '
        resources.ApplyResources(Me.ContextMenu4, "ContextMenu4")
        Me.ContextMenu4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem27})
        Me.ContextMenu4.Name = "ContextMenu4"
        '
        'MenuItem29
        '
        resources.ApplyResources(Me.MenuItem29, "MenuItem29")
        Me.MenuItem29.Name = My.Resources.strRes319831862
        '
        'Separator10
        '
        resources.ApplyResources(Me.Separator10, "Separator10")
        Me.Separator10.Name = "Separator10"
        '
        'MenuItem30
        '
        resources.ApplyResources(Me.MenuItem30, "MenuItem30")
        Me.MenuItem30.Name = "MenuItem30"
        '
        'MenuItem31
        '
        resources.ApplyResources(Me.MenuItem31, "MenuItem31")
        Me.MenuItem31.Name = My.Resources.strRes319831926
        '
        'MenuItem32
        '
        resources.ApplyResources(Me.MenuItem32, "MenuItem32")
        Me.MenuItem32.Name = "MenuItem32"
        '
        'MenuItem33
        '
        resources.ApplyResources(Me.MenuItem33, "MenuItem33")
        Me.MenuItem33.Name = My.Resources.strRes319817267
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel2, Me.ProgressBar1, Me.StatusLabel, Me.StatusLabel4, Me.StatusLabel3, Me.StatusLabel1})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'StatusLabel
        '
        resources.ApplyResources(Me.StatusLabel, "StatusLabel")
        Me.StatusLabel.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenInner
        Me.StatusLabel.Name = "StatusLabel"
        '
        'ContextMenu5
        '
        resources.ApplyResources(Me.ContextMenu5, "ContextMenu5")
        Me.ContextMenu5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem33, Me.MenuItem31, Me.Separator10, Me.MenuItem30, Me.MenuItem32, Me.MenuItem29, Me.MenuItem28, Me.Separator7, Me.MenuItem20, Me.Separator1, Me.RecentFile4Item, Me.Separator8, Me.MenuItem19, Me.Separator6, Me.MenuItem18, Me.MenuItem21, Me.Separator9, Me.MenuItem26})
        Me.ContextMenu5.Name = "ContextMenu5"
        '
        'Separator1
        '
        resources.ApplyResources(Me.Separator1, "Separator1")
        Me.Separator1.Name = "Separator1"
        '
        'RecentFile4Item
        '
        resources.ApplyResources(Me.RecentFile4Item, "RecentFile4Item")
        Me.RecentFile4Item.Name = "RecentFile4Item"
        '
        'MenuItem34
        '
        resources.ApplyResources(Me.MenuItem34, "MenuItem34")
        Me.MenuItem34.Name = "MenuItem34"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        resources.ApplyResources(Me.OpenFileDialog1, "OpenFileDialog1")
        '
        'MenuItem35
        '
        resources.ApplyResources(Me.MenuItem35, "MenuItem35")
        Me.MenuItem35.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem34, Me.MenuEntry02, Me.MenuEntry03, Me.RecentFile5Item, Me.MenuSeparator01})
        Me.MenuItem35.Name = "MenuItem35"
        '
        'MenuEntry02
        '
        resources.ApplyResources(Me.MenuEntry02, "MenuEntry02")
        Me.MenuEntry02.Name = "MenuEntry02"
        '
        'MenuEntry03
        '
        resources.ApplyResources(Me.MenuEntry03, "MenuEntry03")
        Me.MenuEntry03.Name = "MenuEntry03"
        '
        'RecentFile5Item
        '
        resources.ApplyResources(Me.RecentFile5Item, "RecentFile5Item")
        Me.RecentFile5Item.Name = "RecentFile5Item"
        '
        'MenuSeparator01
        '
        resources.ApplyResources(Me.MenuSeparator01, "MenuSeparator01")
        Me.MenuSeparator01.Name = "MenuSeparator01"
        '
        'AppMenuStrip
        '
        resources.ApplyResources(Me.AppMenuStrip, "AppMenuStrip")
        Me.AppMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItem35, Me.MenuEntry04, Me.MenuEntry10, Me.MenuEntry34, Me.MenuEntry37})
        Me.AppMenuStrip.Name = "AppMenuStrip"
        '
        'MenuEntry04
        '
        resources.ApplyResources(Me.MenuEntry04, "MenuEntry04")
        Me.MenuEntry04.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEntry05, Me.MenuEntry06, Me.MenuEntry07, Me.MenuEntry08, Me.MenuEntry09})
        Me.MenuEntry04.Name = "MenuEntry04"
        '
        'MenuEntry05
        '
        resources.ApplyResources(Me.MenuEntry05, "MenuEntry05")
        Me.MenuEntry05.Name = "MenuEntry05"
        '
        'MenuEntry06
        '
        resources.ApplyResources(Me.MenuEntry06, "MenuEntry06")
        Me.MenuEntry06.Name = "MenuEntry06"
        '
        'MenuEntry07
        '
        resources.ApplyResources(Me.MenuEntry07, "MenuEntry07")
        Me.MenuEntry07.Name = "MenuEntry07"
        '
        'MenuEntry08
        '
        resources.ApplyResources(Me.MenuEntry08, "MenuEntry08")
        Me.MenuEntry08.Name = "MenuEntry08"
        '
        'MenuEntry09
        '
        resources.ApplyResources(Me.MenuEntry09, "MenuEntry09")
        Me.MenuEntry09.Name = "MenuEntry09"
        '
        'MenuEntry10
        '
        resources.ApplyResources(Me.MenuEntry10, "MenuEntry10")
        Me.MenuEntry10.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEntry11, Me.MenuEntry12, Me.MenuEntry13, Me.MenuEntry14, Me.MenuSeparator02, Me.MenuEntry17, Me.MenuEntry21, Me.MenuEntry25, Me.MenuEntry26, Me.MenuSeparator03, Me.MenuEntry27, Me.MenuSeparator04, Me.MenuEntry28, Me.MenuEntry29, Me.MenuEntry30, Me.MenuEntry31, Me.MenuSeparator05, Me.MenuEntry44, Me.MenuEntry32, Me.MenuSeparator06, Me.MenuEntry33})
        Me.MenuEntry10.Name = "MenuEntry10"
        '
        'MenuEntry11
        '
        resources.ApplyResources(Me.MenuEntry11, "MenuEntry11")
        Me.MenuEntry11.Name = "MenuEntry11"
        '
        'MenuEntry12
        '
        resources.ApplyResources(Me.MenuEntry12, "MenuEntry12")
        Me.MenuEntry12.Name = "MenuEntry12"
        '
        'MenuEntry13
        '
        resources.ApplyResources(Me.MenuEntry13, "MenuEntry13")
        Me.MenuEntry13.Name = "MenuEntry13"
        '
        'MenuEntry14
        '
        resources.ApplyResources(Me.MenuEntry14, "MenuEntry14")
        Me.MenuEntry14.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEntry15, Me.MenuEntry16})
        Me.MenuEntry14.Name = "MenuEntry14"
        '
        'MenuEntry15
        '
        resources.ApplyResources(Me.MenuEntry15, "MenuEntry15")
        Me.MenuEntry15.Name = "MenuEntry15"
        '
        'MenuEntry16
        '
        resources.ApplyResources(Me.MenuEntry16, "MenuEntry16")
        Me.MenuEntry16.Name = "MenuEntry16"
        '
        'MenuSeparator02
        '
        resources.ApplyResources(Me.MenuSeparator02, "MenuSeparator02")
        Me.MenuSeparator02.Name = "MenuSeparator02"
        '
        'MenuEntry17
        '
        resources.ApplyResources(Me.MenuEntry17, "MenuEntry17")
        Me.MenuEntry17.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEntry18, Me.MenuEntry19, Me.MenuEntry20})
        Me.MenuEntry17.Name = "MenuEntry17"
        '
        'MenuEntry18
        '
        resources.ApplyResources(Me.MenuEntry18, "MenuEntry18")
        Me.MenuEntry18.Name = "MenuEntry18"
        '
        'MenuEntry19
        '
        resources.ApplyResources(Me.MenuEntry19, "MenuEntry19")
        Me.MenuEntry19.Name = "MenuEntry19"
        '
        'MenuEntry20
        '
        resources.ApplyResources(Me.MenuEntry20, "MenuEntry20")
        Me.MenuEntry20.Name = "MenuEntry20"
        '
        'MenuEntry21
        '
        resources.ApplyResources(Me.MenuEntry21, "MenuEntry21")
        Me.MenuEntry21.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEntry22, Me.MenuEntry23, Me.MenuEntry24})
        Me.MenuEntry21.Name = "MenuEntry21"
        '
        'MenuEntry22
        '
        resources.ApplyResources(Me.MenuEntry22, "MenuEntry22")
        Me.MenuEntry22.Name = "MenuEntry22"
        '
        'MenuEntry23
        '
        resources.ApplyResources(Me.MenuEntry23, "MenuEntry23")
        Me.MenuEntry23.Name = "MenuEntry23"
        '
        'MenuEntry24
        '
        resources.ApplyResources(Me.MenuEntry24, "MenuEntry24")
        Me.MenuEntry24.Name = "MenuEntry24"
        '
        'MenuEntry25
        '
        resources.ApplyResources(Me.MenuEntry25, "MenuEntry25")
        Me.MenuEntry25.Name = "MenuEntry25"
        '
        'MenuEntry26
        '
        resources.ApplyResources(Me.MenuEntry26, "MenuEntry26")
        Me.MenuEntry26.Name = "MenuEntry26"
        '
        'MenuSeparator03
        '
        resources.ApplyResources(Me.MenuSeparator03, "MenuSeparator03")
        Me.MenuSeparator03.Name = "MenuSeparator03"
        '
        'MenuEntry27
        '
        resources.ApplyResources(Me.MenuEntry27, "MenuEntry27")
        Me.MenuEntry27.Name = "MenuEntry27"
        '
        'MenuSeparator04
        '
        resources.ApplyResources(Me.MenuSeparator04, "MenuSeparator04")
        Me.MenuSeparator04.Name = "MenuSeparator04"
        '
        'MenuEntry28
        '
        resources.ApplyResources(Me.MenuEntry28, "MenuEntry28")
        Me.MenuEntry28.Name = "MenuEntry28"
        '
        'MenuEntry29
        '
        resources.ApplyResources(Me.MenuEntry29, "MenuEntry29")
        Me.MenuEntry29.ForeColor = System.Drawing.Color.Black
        Me.MenuEntry29.Name = "MenuEntry29"
        '
        'MenuEntry30
        '
        resources.ApplyResources(Me.MenuEntry30, "MenuEntry30")
        Me.MenuEntry30.Name = "MenuEntry30"
        '
        'MenuEntry31
        '
        resources.ApplyResources(Me.MenuEntry31, "MenuEntry31")
        Me.MenuEntry31.Name = "MenuEntry31"
        '
        'MenuSeparator05
        '
        resources.ApplyResources(Me.MenuSeparator05, "MenuSeparator05")
        Me.MenuSeparator05.Name = "MenuSeparator05"
        '
        'MenuEntry44
        '
        resources.ApplyResources(Me.MenuEntry44, "MenuEntry44")
        Me.MenuEntry44.Name = "MenuEntry44"
        '
        'MenuEntry32
        '
        resources.ApplyResources(Me.MenuEntry32, "MenuEntry32")
        Me.MenuEntry32.Name = "MenuEntry32"
        '
        'MenuSeparator06
        '
        resources.ApplyResources(Me.MenuSeparator06, "MenuSeparator06")
        Me.MenuSeparator06.Name = "MenuSeparator06"
        '
        'MenuEntry33
        '
        resources.ApplyResources(Me.MenuEntry33, "MenuEntry33")
        Me.MenuEntry33.Name = "MenuEntry33"
        '
        'MenuEntry34
        '
        resources.ApplyResources(Me.MenuEntry34, "MenuEntry34")
        Me.MenuEntry34.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEntry35, Me.MenuEntry36, Me.RecentFile2Item})
        Me.MenuEntry34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.MenuEntry34.Name = "MenuEntry34"
        '
        'MenuEntry35
        '
        resources.ApplyResources(Me.MenuEntry35, "MenuEntry35")
        Me.MenuEntry35.Name = "MenuEntry35"
        '
        'MenuEntry36
        '
        resources.ApplyResources(Me.MenuEntry36, "MenuEntry36")
        Me.MenuEntry36.Name = "MenuEntry36"
        '
        'RecentFile2Item
        '
        resources.ApplyResources(Me.RecentFile2Item, "RecentFile2Item")
        Me.RecentFile2Item.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RecentFile2Item.Name = "RecentFile2Item"
        '
        'MenuEntry37
        '
        resources.ApplyResources(Me.MenuEntry37, "MenuEntry37")
        Me.MenuEntry37.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuEntry38, Me.MenuSeparator07, Me.MenuEntry39, Me.MenuEntry40, Me.MenuEntry41, Me.MenuEntry42, Me.MenuSeparator08, Me.MenuEntry43})
        Me.MenuEntry37.Name = "MenuEntry37"
        '
        'MenuEntry38
        '
        resources.ApplyResources(Me.MenuEntry38, "MenuEntry38")
        Me.MenuEntry38.Name = "MenuEntry38"
        '
        'MenuSeparator07
        '
        resources.ApplyResources(Me.MenuSeparator07, "MenuSeparator07")
        Me.MenuSeparator07.Name = "MenuSeparator07"
        '
        'MenuEntry39
        '
        resources.ApplyResources(Me.MenuEntry39, "MenuEntry39")
        Me.MenuEntry39.Name = "MenuEntry39"
        '
        'MenuEntry40
        '
        resources.ApplyResources(Me.MenuEntry40, "MenuEntry40")
        Me.MenuEntry40.Name = "MenuEntry40"
        '
        'MenuEntry41
        '
        resources.ApplyResources(Me.MenuEntry41, "MenuEntry41")
        Me.MenuEntry41.Name = "MenuEntry41"
        '
        'MenuEntry42
        '
        resources.ApplyResources(Me.MenuEntry42, "MenuEntry42")
        Me.MenuEntry42.Name = "MenuEntry42"
        '
        'MenuSeparator08
        '
        resources.ApplyResources(Me.MenuSeparator08, "MenuSeparator08")
        Me.MenuSeparator08.Name = "MenuSeparator08"
        '
        'MenuEntry43
        '
        resources.ApplyResources(Me.MenuEntry43, "MenuEntry43")
        Me.MenuEntry43.Name = "MenuEntry43"
        '
        'MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AllowDrop = True
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MainSplitter)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.AppMenuStrip)
        Me.DoubleBuffered = True
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.AppMenuStrip
        Me.Name = "MainForm"
        Me.MainSplitter.Panel1.ResumeLayout(False)
        Me.MainSplitter.Panel2.ResumeLayout(False)
        CType(Me.MainSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainSplitter.ResumeLayout(False)
        Me.DetailSplitter.Panel1.ResumeLayout(False)
        Me.DetailSplitter.Panel2.ResumeLayout(False)
        Me.DetailSplitter.Panel2.PerformLayout()
        CType(Me.DetailSplitter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DetailSplitter.ResumeLayout(False)
        Me.ViewTabs.ResumeLayout(False)
        Me.DataTab.ResumeLayout(False)
        CType(Me.RecordsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RecordsTab.ResumeLayout(False)
        CType(Me.LogGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LogTab.ResumeLayout(False)
        CType(Me.SummaryGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SummaryTab.ResumeLayout(False)
        CType(Me.SummaryDetailGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DetailTab.ResumeLayout(False)
        CType(Me.DetailGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TreeContextMenu.ResumeLayout(False)
        Me.RowContextMenu.ResumeLayout(False)
        Me.ContextMenu1.ResumeLayout(False)
        Me.ContextMenu2.ResumeLayout(False)
        Me.ContextMenu3.ResumeLayout(False)
        Me.ContextMenu4.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenu5.ResumeLayout(False)
        Me.AppMenuStrip.ResumeLayout(False)
        Me.AppMenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
