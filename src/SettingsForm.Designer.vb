<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SettingsForm))
        Me.SaveButton = New System.Windows.Forms.Button
        Me.AutoBackupCombo = New System.Windows.Forms.ComboBox
        Me.AutoBackupLabel = New System.Windows.Forms.Label
        Me.AutosizeCheckBox = New System.Windows.Forms.CheckBox
        Me.FontButton = New System.Windows.Forms.Button
        Me.FontLabel = New System.Windows.Forms.Label
        Me.FontSelectionDialog = New System.Windows.Forms.FontDialog
        Me.PathLabel = New System.Windows.Forms.Label
        Me.DatabaseLocationBox = New System.Windows.Forms.TextBox
        Me.BrowseButton = New System.Windows.Forms.Button
        Me.FolderDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.DateFormatLabel = New System.Windows.Forms.Label
        Me.DateFormatCombo = New System.Windows.Forms.ComboBox
        Me.DateSampleLabel = New System.Windows.Forms.Label
        Me.LimitLinesCheckBox = New System.Windows.Forms.CheckBox
        Me.FormatCutCopyCheckBox = New System.Windows.Forms.CheckBox
        Me.ClearParamCheckBox = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'SaveButton
        '
        resources.ApplyResources(Me.SaveButton, "Button3")
        Me.SaveButton.Name = "Button3"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'AutoBackupCombo
        '
        Me.AutoBackupCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AutoBackupCombo.FormattingEnabled = True
        Me.AutoBackupCombo.Items.AddRange(New Object() {resources.GetString("cboBackupSpan.Items"), resources.GetString("cboBackupSpan.Items1"), resources.GetString("cboBackupSpan.Items2")})
        resources.ApplyResources(Me.AutoBackupCombo, "cboBackupSpan")
        Me.AutoBackupCombo.Name = "cboBackupSpan"
        '
        'AutoBackupLabel
        '
        resources.ApplyResources(Me.AutoBackupLabel, "Label7")
        Me.AutoBackupLabel.Name = "Label7"
        '
        'AutosizeCheckBox
        '
        resources.ApplyResources(Me.AutosizeCheckBox, "chkAutosize")
        Me.AutosizeCheckBox.Name = "chkAutosize"
        Me.AutosizeCheckBox.UseVisualStyleBackColor = True
        '
        'FontButton
        '
        resources.ApplyResources(Me.FontButton, "btnCancel")
        Me.FontButton.Name = "btnCancel"
        Me.FontButton.UseVisualStyleBackColor = True
        '
        'FontLabel
        '
        resources.ApplyResources(Me.FontLabel, "Label8")
        Me.FontLabel.Name = "Label8"
        '
        'FontSelectionDialog
        '
        Me.FontSelectionDialog.Color = System.Drawing.SystemColors.ControlText
        Me.FontSelectionDialog.FixedPitchOnly = True
        Me.FontSelectionDialog.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'PathLabel
        '
        resources.ApplyResources(Me.PathLabel, "Label10")
        Me.PathLabel.Name = "Label10"
        '
        'DatabaseLocationBox
        '
        resources.ApplyResources(Me.DatabaseLocationBox, "TextBox2")
        Me.DatabaseLocationBox.Name = "TextBox2"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "Button1")
        Me.BrowseButton.Name = "Button1"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'DateFormatLabel
        '
        resources.ApplyResources(Me.DateFormatLabel, "lblOnWeek")
        Me.DateFormatLabel.Name = "lblOnWeek"
        '
        'DateFormatCombo
        '
        Me.DateFormatCombo.FormattingEnabled = True
        Me.DateFormatCombo.Items.AddRange(New Object() {resources.GetString("cboDateTime.Items"), resources.GetString("cboDateTime.Items1"), resources.GetString("cboDateTime.Items2"), resources.GetString("cboDateTime.Items3"), resources.GetString("cboDateTime.Items4"), resources.GetString("cboDateTime.Items5"), resources.GetString("cboDateTime.Items6"), resources.GetString("cboDateTime.Items7")})
        resources.ApplyResources(Me.DateFormatCombo, "cboDateTime")
        Me.DateFormatCombo.Name = "cboDateTime"
        '
        'DateSampleLabel
        '
        resources.ApplyResources(Me.DateSampleLabel, "Label12")
        Me.DateSampleLabel.Name = "Label12"
        '
        'LimitLinesCheckBox
        '
        resources.ApplyResources(Me.LimitLinesCheckBox, "chkLimitLines")
        Me.LimitLinesCheckBox.Name = "chkLimitLines"
        Me.LimitLinesCheckBox.UseVisualStyleBackColor = True
        '
        'FormatCutCopyCheckBox
        '
        resources.ApplyResources(Me.FormatCutCopyCheckBox, "chkCutCopy")
        Me.FormatCutCopyCheckBox.Name = "chkCutCopy"
        Me.FormatCutCopyCheckBox.UseVisualStyleBackColor = True
        '
        'ClearParamCheckBox
        '
        resources.ApplyResources(Me.ClearParamCheckBox, "chkClearParam")
        Me.ClearParamCheckBox.Name = "chkClearParam"
        Me.ClearParamCheckBox.UseVisualStyleBackColor = True
        '
        'SettingsForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.ClearParamCheckBox)
        Me.Controls.Add(Me.FormatCutCopyCheckBox)
        Me.Controls.Add(Me.LimitLinesCheckBox)
        Me.Controls.Add(Me.DateSampleLabel)
        Me.Controls.Add(Me.DateFormatCombo)
        Me.Controls.Add(Me.DateFormatLabel)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.DatabaseLocationBox)
        Me.Controls.Add(Me.PathLabel)
        Me.Controls.Add(Me.FontLabel)
        Me.Controls.Add(Me.FontButton)
        Me.Controls.Add(Me.AutosizeCheckBox)
        Me.Controls.Add(Me.AutoBackupLabel)
        Me.Controls.Add(Me.AutoBackupCombo)
        Me.Controls.Add(Me.SaveButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Options"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents AutoBackupCombo As System.Windows.Forms.ComboBox
    Friend WithEvents AutoBackupLabel As System.Windows.Forms.Label
    Friend WithEvents AutosizeCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FontButton As System.Windows.Forms.Button
    Friend WithEvents FontLabel As System.Windows.Forms.Label
    Friend WithEvents FontSelectionDialog As System.Windows.Forms.FontDialog
    Friend WithEvents PathLabel As System.Windows.Forms.Label
    Friend WithEvents DatabaseLocationBox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents FolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents DateFormatLabel As System.Windows.Forms.Label
    Friend WithEvents DateFormatCombo As System.Windows.Forms.ComboBox
    Friend WithEvents DateSampleLabel As System.Windows.Forms.Label
    Friend WithEvents LimitLinesCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents FormatCutCopyCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ClearParamCheckBox As System.Windows.Forms.CheckBox
End Class
