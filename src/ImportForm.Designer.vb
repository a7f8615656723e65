<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportForm))
        Me.TopPanel = New System.Windows.Forms.Panel()
        Me.DelimiterComboBox = New System.Windows.Forms.ComboBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.SheetComboBox = New System.Windows.Forms.ComboBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.FilePathTextBox = New System.Windows.Forms.TextBox()
        Me.FilePathLabel = New System.Windows.Forms.Label()
        Me.TablePanel = New System.Windows.Forms.Panel()
        Me.TableLabel = New System.Windows.Forms.Label()
        Me.TableComboBox = New System.Windows.Forms.ComboBox()
        Me.OptionsPanel = New System.Windows.Forms.Panel()
        Me.ImportButton = New System.Windows.Forms.Button()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.OptionLabel = New System.Windows.Forms.Label()
        Me.HeaderRowsUpDown = New System.Windows.Forms.NumericUpDown()
        Me.PreviewGrid = New System.Windows.Forms.DataGridView()
        Me.SourceFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.IconImages = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusText = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImportProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.TopPanel.SuspendLayout()
        Me.TablePanel.SuspendLayout()
        Me.OptionsPanel.SuspendLayout()
        CType(Me.HeaderRowsUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopPanel
        '
        resources.ApplyResources(Me.TopPanel, "Panel1")
        Me.TopPanel.Controls.Add(Me.DelimiterComboBox)
        Me.TopPanel.Controls.Add(Me.InfoLabel)
        Me.TopPanel.Controls.Add(Me.SheetComboBox)
        Me.TopPanel.Controls.Add(Me.BrowseButton)
        Me.TopPanel.Controls.Add(Me.FilePathTextBox)
        Me.TopPanel.Controls.Add(Me.FilePathLabel)
        Me.TopPanel.Name = "Panel1"
        '
        'DelimiterComboBox
        '
        Me.DelimiterComboBox.FormattingEnabled = True
        Me.DelimiterComboBox.Items.AddRange(New Object() {resources.GetString("COMBOBOX_IMPORTFORMAT.Items"), resources.GetString("COMBOBOX_IMPORTFORMAT.Items1"), resources.GetString("COMBOBOX_IMPORTFORMAT.Items2"), resources.GetString("COMBOBOX_IMPORTFORMAT.Items3")})
        resources.ApplyResources(Me.DelimiterComboBox, "COMBOBOX_IMPORTFORMAT")
        Me.DelimiterComboBox.Name = "COMBOBOX_IMPORTFORMAT"
        '
        'InfoLabel
        '
        resources.ApplyResources(Me.InfoLabel, "LABEL_FORMAT")
        Me.InfoLabel.Name = "LABEL_FORMAT"
        '
        'SheetComboBox
        '
        resources.ApplyResources(Me.SheetComboBox, "COMBOBOX_DELIMITER")
        Me.SheetComboBox.FormattingEnabled = True
        Me.SheetComboBox.Name = "COMBOBOX_DELIMITER"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "BUTTON_CHOOSE")
        Me.BrowseButton.Name = "BUTTON_CHOOSE"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'FilePathTextBox
        '
        resources.ApplyResources(Me.FilePathTextBox, "TEXTBOX_FILE")
        Me.FilePathTextBox.Name = "TEXTBOX_FILE"
        Me.FilePathTextBox.ReadOnly = True
        '
        'FilePathLabel
        '
        resources.ApplyResources(Me.FilePathLabel, "Label2")
        Me.FilePathLabel.Name = "Label2"
        '
        'TablePanel
        '
        resources.ApplyResources(Me.TablePanel, "Panel2")
        Me.TablePanel.Controls.Add(Me.TableLabel)
        Me.TablePanel.Controls.Add(Me.TableComboBox)
        Me.TablePanel.Name = "Panel2"
        '
        'TableLabel
        '
        resources.ApplyResources(Me.TableLabel, "Label1")
        Me.TableLabel.Name = "Label1"
        '
        'TableComboBox
        '
        Me.TableComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.TableComboBox, "COMBOBOX_TABLE")
        Me.TableComboBox.Name = "COMBOBOX_TABLE"
        '
        'OptionsPanel
        '
        resources.ApplyResources(Me.OptionsPanel, "Panel3")
        Me.OptionsPanel.Controls.Add(Me.ImportButton)
        Me.OptionsPanel.Controls.Add(Me.HeaderLabel)
        Me.OptionsPanel.Controls.Add(Me.OptionLabel)
        Me.OptionsPanel.Controls.Add(Me.HeaderRowsUpDown)
        Me.OptionsPanel.Name = "Panel3"
        '
        'ImportButton
        '
        resources.ApplyResources(Me.ImportButton, "BUTTON_IMPORT")
        Me.ImportButton.Name = "BUTTON_IMPORT"
        Me.ImportButton.UseVisualStyleBackColor = True
        '
        'HeaderLabel
        '
        resources.ApplyResources(Me.HeaderLabel, "Label3")
        Me.HeaderLabel.Name = "Label3"
        '
        'OptionLabel
        '
        resources.ApplyResources(Me.OptionLabel, "Label4")
        Me.OptionLabel.Name = "Label4"
        '
        'HeaderRowsUpDown
        '
        resources.ApplyResources(Me.HeaderRowsUpDown, "NUMERICUPDOWN_HEADER")
        Me.HeaderRowsUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.HeaderRowsUpDown.Name = "NUMERICUPDOWN_HEADER"
        '
        'PreviewGrid
        '
        resources.ApplyResources(Me.PreviewGrid, "GRIDVIEW_RESULT")
        Me.PreviewGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PreviewGrid.Name = "GRIDVIEW_RESULT"
        '
        'SourceFileDialog
        '
        Me.SourceFileDialog.FileName = "OpenFileDialog1"
        '
        'IconImages
        '
        Me.IconImages.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconImages.TransparentColor = System.Drawing.Color.Transparent
        Me.IconImages.Images.SetKeyName(0, "database_table")
        Me.IconImages.Images.SetKeyName(1, "database_relationship")
        Me.IconImages.Images.SetKeyName(2, "database")
        '
        'StatusBar
        '
        resources.ApplyResources(Me.StatusBar, "StatusStrip1")
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusText, Me.ImportProgress})
        Me.StatusBar.Name = "StatusStrip1"
        '
        'StatusText
        '
        Me.StatusText.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.StatusText, "ToolStripStatusLabel1")
        '
        'ImportProgress
        '
        Me.ImportProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ImportProgress.Name = "ToolStripProgressBar1"
        Me.ImportProgress.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        resources.ApplyResources(Me.ImportProgress, "ToolStripProgressBar1")
        Me.ImportProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'ImportForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.PreviewGrid)
        Me.Controls.Add(Me.OptionsPanel)
        Me.Controls.Add(Me.TablePanel)
        Me.Controls.Add(Me.TopPanel)
        Me.Name = "ImportForm"
        Me.TopPanel.ResumeLayout(False)
        Me.TopPanel.PerformLayout()
        Me.TablePanel.ResumeLayout(False)
        Me.TablePanel.PerformLayout()
        Me.OptionsPanel.ResumeLayout(False)
        Me.OptionsPanel.PerformLayout()
        CType(Me.HeaderRowsUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents SheetComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents FilePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents FilePathLabel As System.Windows.Forms.Label
    Friend WithEvents TablePanel As System.Windows.Forms.Panel
    Friend WithEvents TableLabel As System.Windows.Forms.Label
    Friend WithEvents TableComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OptionsPanel As System.Windows.Forms.Panel
    Friend WithEvents ImportButton As System.Windows.Forms.Button
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents OptionLabel As System.Windows.Forms.Label
    Friend WithEvents HeaderRowsUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PreviewGrid As System.Windows.Forms.DataGridView
    Friend WithEvents SourceFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DelimiterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents IconImages As System.Windows.Forms.ImageList
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusText As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImportProgress As System.Windows.Forms.ToolStripProgressBar
End Class
