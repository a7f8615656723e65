<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SchemaExportForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SchemaExportForm))
        Me.TablesGroupBox = New System.Windows.Forms.GroupBox
        Me.IndexesCheckBox = New System.Windows.Forms.CheckBox
        Me.ColumnsCheckBox = New System.Windows.Forms.CheckBox
        Me.DeselectAllTablesButton = New System.Windows.Forms.Button
        Me.SelectAllTablesButton = New System.Windows.Forms.Button
        Me.TablesList = New System.Windows.Forms.CheckedListBox
        Me.ForeignKeysGroupBox = New System.Windows.Forms.GroupBox
        Me.DeselectAllKeysButton = New System.Windows.Forms.Button
        Me.SelectAllKeysButton = New System.Windows.Forms.Button
        Me.KeysList = New System.Windows.Forms.CheckedListBox
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.DatabasePathTextBox = New System.Windows.Forms.TextBox
        Me.PathLabel = New System.Windows.Forms.Label
        Me.ExportButton = New System.Windows.Forms.Button
        Me.PasswordTextBox = New System.Windows.Forms.TextBox
        Me.PasswordLabel = New System.Windows.Forms.Label
        Me.ConnectButton = New System.Windows.Forms.Button
        Me.ProgressBar = New System.Windows.Forms.ProgressBar
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.ExportWorker = New System.ComponentModel.BackgroundWorker
        Me.TablesGroupBox.SuspendLayout()
        Me.ForeignKeysGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'TablesGroupBox
        '
        resources.ApplyResources(Me.TablesGroupBox, "GroupBox2")
        Me.TablesGroupBox.Controls.Add(Me.IndexesCheckBox)
        Me.TablesGroupBox.Controls.Add(Me.ColumnsCheckBox)
        Me.TablesGroupBox.Controls.Add(Me.DeselectAllTablesButton)
        Me.TablesGroupBox.Controls.Add(Me.SelectAllTablesButton)
        Me.TablesGroupBox.Controls.Add(Me.TablesList)
        Me.TablesGroupBox.Name = "GroupBox2"
        Me.TablesGroupBox.TabStop = False
        '
        'IndexesCheckBox
        '
        resources.ApplyResources(Me.IndexesCheckBox, "CheckBox1")
        Me.IndexesCheckBox.Checked = True
        Me.IndexesCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IndexesCheckBox.Name = "CheckBox1"
        Me.IndexesCheckBox.UseVisualStyleBackColor = True
        '
        'ColumnsCheckBox
        '
        resources.ApplyResources(Me.ColumnsCheckBox, "CheckBox4")
        Me.ColumnsCheckBox.Checked = True
        Me.ColumnsCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ColumnsCheckBox.Name = "CheckBox4"
        Me.ColumnsCheckBox.UseVisualStyleBackColor = True
        '
        'DeselectAllTablesButton
        '
        resources.ApplyResources(Me.DeselectAllTablesButton, "Button2")
        Me.DeselectAllTablesButton.Name = "Button2"
        Me.DeselectAllTablesButton.UseVisualStyleBackColor = True
        '
        'SelectAllTablesButton
        '
        resources.ApplyResources(Me.SelectAllTablesButton, "Button1")
        Me.SelectAllTablesButton.Name = "Button1"
        Me.SelectAllTablesButton.UseVisualStyleBackColor = True
        '
        'TablesList
        '
        resources.ApplyResources(Me.TablesList, "CheckedListBox1")
        Me.TablesList.CheckOnClick = True
        Me.TablesList.FormattingEnabled = True
        Me.TablesList.Name = "CheckedListBox1"
        '
        'ForeignKeysGroupBox
        '
        resources.ApplyResources(Me.ForeignKeysGroupBox, "GroupBox1")
        Me.ForeignKeysGroupBox.Controls.Add(Me.DeselectAllKeysButton)
        Me.ForeignKeysGroupBox.Controls.Add(Me.SelectAllKeysButton)
        Me.ForeignKeysGroupBox.Controls.Add(Me.KeysList)
        Me.ForeignKeysGroupBox.Name = "GroupBox1"
        Me.ForeignKeysGroupBox.TabStop = False
        '
        'DeselectAllKeysButton
        '
        resources.ApplyResources(Me.DeselectAllKeysButton, "Button5")
        Me.DeselectAllKeysButton.Name = "Button5"
        Me.DeselectAllKeysButton.UseVisualStyleBackColor = True
        '
        'SelectAllKeysButton
        '
        resources.ApplyResources(Me.SelectAllKeysButton, "Button6")
        Me.SelectAllKeysButton.Name = "Button6"
        Me.SelectAllKeysButton.UseVisualStyleBackColor = True
        '
        'KeysList
        '
        resources.ApplyResources(Me.KeysList, "CheckedListBox2")
        Me.KeysList.CheckOnClick = True
        Me.KeysList.FormattingEnabled = True
        Me.KeysList.Name = "CheckedListBox2"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "Button3")
        Me.BrowseButton.Name = "Button3"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'DatabasePathTextBox
        '
        resources.ApplyResources(Me.DatabasePathTextBox, "TextBox1")
        Me.DatabasePathTextBox.Name = "TextBox1"
        '
        'PathLabel
        '
        resources.ApplyResources(Me.PathLabel, "Label1")
        Me.PathLabel.Name = "Label1"
        '
        'ExportButton
        '
        resources.ApplyResources(Me.ExportButton, "Button7")
        Me.ExportButton.Name = "Button7"
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'PasswordTextBox
        '
        resources.ApplyResources(Me.PasswordTextBox, "TextBox3")
        Me.PasswordTextBox.Name = "TextBox3"
        '
        'PasswordLabel
        '
        resources.ApplyResources(Me.PasswordLabel, "Label2")
        Me.PasswordLabel.Name = "Label2"
        '
        'ConnectButton
        '
        resources.ApplyResources(Me.ConnectButton, "Button4")
        Me.ConnectButton.Name = "Button4"
        Me.ConnectButton.UseVisualStyleBackColor = True
        '
        'ProgressBar
        '
        resources.ApplyResources(Me.ProgressBar, "ProgressBar1")
        Me.ProgressBar.Name = "ProgressBar1"
        '
        'StatusLabel
        '
        resources.ApplyResources(Me.StatusLabel, "lblCurrentOperation")
        Me.StatusLabel.Name = "lblCurrentOperation"
        '
        'ExportWorker
        '
        Me.ExportWorker.WorkerReportsProgress = True
        '
        'SchemaExportForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.ConnectButton)
        Me.Controls.Add(Me.PasswordTextBox)
        Me.Controls.Add(Me.PasswordLabel)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.DatabasePathTextBox)
        Me.Controls.Add(Me.PathLabel)
        Me.Controls.Add(Me.ForeignKeysGroupBox)
        Me.Controls.Add(Me.TablesGroupBox)
        Me.Name = "SchemaExportForm"
        Me.ShowInTaskbar = False
        Me.TablesGroupBox.ResumeLayout(False)
        Me.TablesGroupBox.PerformLayout()
        Me.ForeignKeysGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TablesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents IndexesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ColumnsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DeselectAllTablesButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllTablesButton As System.Windows.Forms.Button
    Friend WithEvents TablesList As System.Windows.Forms.CheckedListBox
    Friend WithEvents ForeignKeysGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DeselectAllKeysButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllKeysButton As System.Windows.Forms.Button
    Friend WithEvents KeysList As System.Windows.Forms.CheckedListBox
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents DatabasePathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PathLabel As System.Windows.Forms.Label
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents PasswordTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents ConnectButton As System.Windows.Forms.Button
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ExportWorker As System.ComponentModel.BackgroundWorker
End Class
