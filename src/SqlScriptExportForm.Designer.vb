#Region "Imports"

Imports System.ComponentModel

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial NotInheritable Class SqlScriptExportForm
    Inherits System.Windows.Forms.Form

#Region "Constructors"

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

    Private components As System.ComponentModel.IContainer

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SqlScriptExportForm))
        Me.TablesList = New System.Windows.Forms.CheckedListBox()
        Me.DatabaseLabel = New System.Windows.Forms.Label()
        Me.DatabaseCombo = New System.Windows.Forms.ComboBox()
        Me.IndexesList = New System.Windows.Forms.CheckedListBox()
        Me.ConnectionGroup = New System.Windows.Forms.GroupBox()
        Me.RefreshDatabasesButton = New System.Windows.Forms.Button()
        Me.SearchServersButton = New System.Windows.Forms.Button()
        Me.PasswordBox = New System.Windows.Forms.TextBox()
        Me.UserBox = New System.Windows.Forms.TextBox()
        Me.UserLabel = New System.Windows.Forms.Label()
        Me.ServerLabel = New System.Windows.Forms.Label()
        Me.PasswordLabel = New System.Windows.Forms.Label()
        Me.AuthModeCombo = New System.Windows.Forms.ComboBox()
        Me.AuthLabel = New System.Windows.Forms.Label()
        Me.ServerCombo = New System.Windows.Forms.ComboBox()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.TablesGroup = New System.Windows.Forms.GroupBox()
        Me.IncludeColumnsCheck = New System.Windows.Forms.CheckBox()
        Me.UncheckTablesButton = New System.Windows.Forms.Button()
        Me.CheckTablesButton = New System.Windows.Forms.Button()
        Me.IndexesGroup = New System.Windows.Forms.GroupBox()
        Me.UncheckIndexesButton = New System.Windows.Forms.Button()
        Me.CheckIndexesButton = New System.Windows.Forms.Button()
        Me.ForeignKeysGroup = New System.Windows.Forms.GroupBox()
        Me.UncheckForeignKeysButton = New System.Windows.Forms.Button()
        Me.CheckForeignKeysButton = New System.Windows.Forms.Button()
        Me.ForeignKeysList = New System.Windows.Forms.CheckedListBox()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.SaveScriptDialog = New System.Windows.Forms.SaveFileDialog()
        Me.SaveToFileCheck = New System.Windows.Forms.CheckBox()
        Me.ConnectionGroup.SuspendLayout()
        Me.TablesGroup.SuspendLayout()
        Me.IndexesGroup.SuspendLayout()
        Me.ForeignKeysGroup.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TablesList
        '
        resources.ApplyResources(Me.TablesList, "lb_Tables")
        Me.TablesList.CheckOnClick = True
        Me.TablesList.FormattingEnabled = True
        Me.TablesList.Name = "lb_Tables"
        Me.TablesList.Sorted = True
        '
        'DatabaseLabel
        '
        resources.ApplyResources(Me.DatabaseLabel, "Label1")
        Me.DatabaseLabel.Name = "Label1"
        '
        'DatabaseCombo
        '
        resources.ApplyResources(Me.DatabaseCombo, "cb_sourceServer")
        Me.DatabaseCombo.FormattingEnabled = True
        Me.DatabaseCombo.Name = "cb_sourceServer"
        '
        'IndexesList
        '
        resources.ApplyResources(Me.IndexesList, "lb_columns")
        Me.IndexesList.CheckOnClick = True
        Me.IndexesList.FormattingEnabled = True
        Me.IndexesList.Name = "lb_columns"
        Me.IndexesList.Sorted = True
        '
        'ConnectionGroup
        '
        resources.ApplyResources(Me.ConnectionGroup, "gb_sqlProperties")
        Me.ConnectionGroup.Controls.Add(Me.RefreshDatabasesButton)
        Me.ConnectionGroup.Controls.Add(Me.SearchServersButton)
        Me.ConnectionGroup.Controls.Add(Me.PasswordBox)
        Me.ConnectionGroup.Controls.Add(Me.UserBox)
        Me.ConnectionGroup.Controls.Add(Me.UserLabel)
        Me.ConnectionGroup.Controls.Add(Me.ServerLabel)
        Me.ConnectionGroup.Controls.Add(Me.PasswordLabel)
        Me.ConnectionGroup.Controls.Add(Me.AuthModeCombo)
        Me.ConnectionGroup.Controls.Add(Me.AuthLabel)
        Me.ConnectionGroup.Controls.Add(Me.ServerCombo)
        Me.ConnectionGroup.Name = "gb_sqlProperties"
        Me.ConnectionGroup.TabStop = False
        '
        'RefreshDatabasesButton
        '
        resources.ApplyResources(Me.RefreshDatabasesButton, "btn_getIndexFile")
        Me.RefreshDatabasesButton.Name = "btn_getIndexFile"
        Me.RefreshDatabasesButton.UseVisualStyleBackColor = True
        '
        'SearchServersButton
        '
        resources.ApplyResources(Me.SearchServersButton, "btn_relationsFile")
        Me.SearchServersButton.Name = "btn_relationsFile"
        Me.SearchServersButton.UseVisualStyleBackColor = True
        '
        'PasswordBox
        '
        resources.ApplyResources(Me.PasswordBox, "cb_sourceDatabase")
        Me.PasswordBox.Name = "cb_sourceDatabase"
        '
        'UserBox
        '
        resources.ApplyResources(Me.UserBox, "tb_relationshipsSQL")
        Me.UserBox.Name = "tb_relationshipsSQL"
        '
        'UserLabel
        '
        resources.ApplyResources(Me.UserLabel, "Label3")
        Me.UserLabel.Name = "Label3"
        '
        'ServerLabel
        '
        resources.ApplyResources(Me.ServerLabel, "Label4")
        Me.ServerLabel.Name = "Label4"
        '
        'PasswordLabel
        '
        resources.ApplyResources(Me.PasswordLabel, "Label6")
        Me.PasswordLabel.Name = "Label6"
        '
        'AuthModeCombo
        '
        resources.ApplyResources(Me.AuthModeCombo, "cb_authentication")
        Me.AuthModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AuthModeCombo.FormattingEnabled = True
        Me.AuthModeCombo.Items.AddRange(New Object() {resources.GetString("cb_authentication.Items"), resources.GetString("cb_authentication.Items1")})
        Me.AuthModeCombo.Name = "cb_authentication"
        '
        'AuthLabel
        '
        resources.ApplyResources(Me.AuthLabel, "Label5")
        Me.AuthLabel.Name = "Label5"
        '
        'ServerCombo
        '
        resources.ApplyResources(Me.ServerCombo, "cb_version")
        Me.ServerCombo.FormattingEnabled = True
        Me.ServerCombo.Name = "cb_version"
        '
        'ExportButton
        '
        resources.ApplyResources(Me.ExportButton, "btn_findSQL")
        Me.ExportButton.Name = "btn_findSQL"
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'TablesGroup
        '
        resources.ApplyResources(Me.TablesGroup, "gb_viewOptions")
        Me.TablesGroup.Controls.Add(Me.IncludeColumnsCheck)
        Me.TablesGroup.Controls.Add(Me.UncheckTablesButton)
        Me.TablesGroup.Controls.Add(Me.CheckTablesButton)
        Me.TablesGroup.Controls.Add(Me.TablesList)
        Me.TablesGroup.Name = "gb_viewOptions"
        Me.TablesGroup.TabStop = False
        '
        'IncludeColumnsCheck
        '
        resources.ApplyResources(Me.IncludeColumnsCheck, "cb_showIndexes")
        Me.IncludeColumnsCheck.Checked = True
        Me.IncludeColumnsCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.IncludeColumnsCheck.Name = "cb_showIndexes"
        Me.IncludeColumnsCheck.UseVisualStyleBackColor = True
        '
        'UncheckTablesButton
        '
        resources.ApplyResources(Me.UncheckTablesButton, "btn_deselectTables")
        Me.UncheckTablesButton.Name = "btn_deselectTables"
        Me.UncheckTablesButton.UseVisualStyleBackColor = True
        '
        'CheckTablesButton
        '
        resources.ApplyResources(Me.CheckTablesButton, "btn_selectTables")
        Me.CheckTablesButton.Name = "btn_selectTables"
        Me.CheckTablesButton.UseVisualStyleBackColor = True
        '
        'IndexesGroup
        '
        resources.ApplyResources(Me.IndexesGroup, "gb_progress")
        Me.IndexesGroup.Controls.Add(Me.UncheckIndexesButton)
        Me.IndexesGroup.Controls.Add(Me.CheckIndexesButton)
        Me.IndexesGroup.Controls.Add(Me.IndexesList)
        Me.IndexesGroup.Name = "gb_progress"
        Me.IndexesGroup.TabStop = False
        '
        'UncheckIndexesButton
        '
        resources.ApplyResources(Me.UncheckIndexesButton, "btn_progressClose")
        Me.UncheckIndexesButton.Name = "btn_progressClose"
        Me.UncheckIndexesButton.UseVisualStyleBackColor = True
        '
        'CheckIndexesButton
        '
        resources.ApplyResources(Me.CheckIndexesButton, "btn_viewStart")
        Me.CheckIndexesButton.Name = "btn_viewStart"
        Me.CheckIndexesButton.UseVisualStyleBackColor = True
        '
        'ForeignKeysGroup
        '
        resources.ApplyResources(Me.ForeignKeysGroup, "gb_foreignKeys")
        Me.ForeignKeysGroup.Controls.Add(Me.UncheckForeignKeysButton)
        Me.ForeignKeysGroup.Controls.Add(Me.CheckForeignKeysButton)
        Me.ForeignKeysGroup.Controls.Add(Me.ForeignKeysList)
        Me.ForeignKeysGroup.Name = "gb_foreignKeys"
        Me.ForeignKeysGroup.TabStop = False
        '
        'UncheckForeignKeysButton
        '
        resources.ApplyResources(Me.UncheckForeignKeysButton, "btn_deselectForeignKeys")
        Me.UncheckForeignKeysButton.Name = "btn_deselectForeignKeys"
        Me.UncheckForeignKeysButton.UseVisualStyleBackColor = True
        '
        'CheckForeignKeysButton
        '
        resources.ApplyResources(Me.CheckForeignKeysButton, "btn_selectForeignKeys")
        Me.CheckForeignKeysButton.Name = "btn_selectForeignKeys"
        Me.CheckForeignKeysButton.UseVisualStyleBackColor = True
        '
        'ForeignKeysList
        '
        resources.ApplyResources(Me.ForeignKeysList, "clb_files")
        Me.ForeignKeysList.CheckOnClick = True
        Me.ForeignKeysList.FormattingEnabled = True
        Me.ForeignKeysList.Name = "clb_files"
        Me.ForeignKeysList.Sorted = True
        '
        'StatusStrip
        '
        resources.ApplyResources(Me.StatusStrip, "statusStrip")
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel, Me.ProgressBar})
        Me.StatusStrip.Name = "statusStrip"
        '
        'StatusLabel
        '
        Me.StatusLabel.Name = "sl_currentOP"
        resources.ApplyResources(Me.StatusLabel, "sl_currentOP")
        '
        'ProgressBar
        '
        Me.ProgressBar.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ProgressBar, "pb_Progress")
        Me.ProgressBar.Name = "pb_Progress"
        Me.ProgressBar.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.ProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'SaveToFileCheck
        '
        resources.ApplyResources(Me.SaveToFileCheck, "cb_checkScript")
        Me.SaveToFileCheck.Name = "cb_checkScript"
        Me.SaveToFileCheck.UseVisualStyleBackColor = True
        '
        'SqlScriptExportForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SaveToFileCheck)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.ForeignKeysGroup)
        Me.Controls.Add(Me.IndexesGroup)
        Me.Controls.Add(Me.TablesGroup)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.ConnectionGroup)
        Me.Controls.Add(Me.DatabaseCombo)
        Me.Controls.Add(Me.DatabaseLabel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SqlScriptExportForm"
        Me.ShowInTaskbar = False
        Me.ConnectionGroup.ResumeLayout(False)
        Me.ConnectionGroup.PerformLayout()
        Me.TablesGroup.ResumeLayout(False)
        Me.TablesGroup.PerformLayout()
        Me.IndexesGroup.ResumeLayout(False)
        Me.ForeignKeysGroup.ResumeLayout(False)
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

#Region "Events"

    Friend WithEvents TablesList As System.Windows.Forms.CheckedListBox
    Friend WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents DatabaseCombo As System.Windows.Forms.ComboBox
    Friend WithEvents IndexesList As System.Windows.Forms.CheckedListBox
    Friend WithEvents ConnectionGroup As System.Windows.Forms.GroupBox
    Friend WithEvents UserBox As System.Windows.Forms.TextBox
    Friend WithEvents UserLabel As System.Windows.Forms.Label
    Friend WithEvents ServerLabel As System.Windows.Forms.Label
    Friend WithEvents PasswordLabel As System.Windows.Forms.Label
    Friend WithEvents AuthModeCombo As System.Windows.Forms.ComboBox
    Friend WithEvents AuthLabel As System.Windows.Forms.Label
    Friend WithEvents ServerCombo As System.Windows.Forms.ComboBox
    Friend WithEvents PasswordBox As System.Windows.Forms.TextBox
    Friend WithEvents ExportButton As System.Windows.Forms.Button
    Friend WithEvents TablesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents UncheckTablesButton As System.Windows.Forms.Button
    Friend WithEvents CheckTablesButton As System.Windows.Forms.Button
    Friend WithEvents IndexesGroup As System.Windows.Forms.GroupBox
    Friend WithEvents UncheckIndexesButton As System.Windows.Forms.Button
    Friend WithEvents CheckIndexesButton As System.Windows.Forms.Button
    Friend WithEvents SearchServersButton As System.Windows.Forms.Button
    Friend WithEvents IncludeColumnsCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ForeignKeysGroup As System.Windows.Forms.GroupBox
    Friend WithEvents UncheckForeignKeysButton As System.Windows.Forms.Button
    Friend WithEvents CheckForeignKeysButton As System.Windows.Forms.Button
    Friend WithEvents ForeignKeysList As System.Windows.Forms.CheckedListBox
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents RefreshDatabasesButton As System.Windows.Forms.Button
    Friend WithEvents SaveScriptDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents SaveToFileCheck As System.Windows.Forms.CheckBox

#End Region

End Class
