<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportOptionsForm2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportOptionsForm2))
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.IncludeHeaderCheckBox = New System.Windows.Forms.CheckBox()
        Me.passwordModeCombo = New System.Windows.Forms.ComboBox()
        Me.FormatLabel = New System.Windows.Forms.Label()
        Me.LocaleLabel = New System.Windows.Forms.Label()
        Me.LanguageLabel = New System.Windows.Forms.Label()
        Me.LanguageComboBox = New System.Windows.Forms.ComboBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.FileLabel = New System.Windows.Forms.Label()
        Me.SDBFileName = New System.Windows.Forms.Label()
        Me.FileNameLabel = New System.Windows.Forms.Label()
        Me.ValueTextBox = New System.Windows.Forms.TextBox()
        Me.feedBack = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.OptionComboBox = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btnCreate
        '
        resources.ApplyResources(Me.btnCreate, "btnCreate")
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "btnCancel")
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Name = "btnCancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'IncludeHeaderCheckBox
        '
        resources.ApplyResources(Me.IncludeHeaderCheckBox, "CheckBoxIncludePassword")
        Me.IncludeHeaderCheckBox.Name = "CheckBoxIncludePassword"
        Me.IncludeHeaderCheckBox.UseVisualStyleBackColor = True
        '
        'passwordModeCombo
        '
        Me.passwordModeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.passwordModeCombo.FormattingEnabled = True
        Me.passwordModeCombo.Items.AddRange(New Object() {resources.GetString("passwordModeCombo.Items"), resources.GetString("passwordModeCombo.Items1"), resources.GetString("passwordModeCombo.Items2")})
        resources.ApplyResources(Me.passwordModeCombo, "passwordModeCombo")
        Me.passwordModeCombo.Name = "passwordModeCombo"
        '
        'FormatLabel
        '
        resources.ApplyResources(Me.FormatLabel, "label4")
        Me.FormatLabel.Name = "label4"
        '
        'LocaleLabel
        '
        resources.ApplyResources(Me.LocaleLabel, "cultureInfoLabel")
        Me.LocaleLabel.Name = "cultureInfoLabel"
        '
        'LanguageLabel
        '
        resources.ApplyResources(Me.LanguageLabel, "LabelLanguage")
        Me.LanguageLabel.Name = "LabelLanguage"
        '
        'LanguageComboBox
        '
        resources.ApplyResources(Me.LanguageComboBox, "CultureComboBox")
        Me.LanguageComboBox.Name = "CultureComboBox"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "button1")
        Me.BrowseButton.Name = "button1"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'FileLabel
        '
        resources.ApplyResources(Me.FileLabel, "label2")
        Me.FileLabel.Name = "label2"
        '
        'SDBFileName
        '
        Me.SDBFileName.AutoEllipsis = True
        resources.ApplyResources(Me.SDBFileName, "SDBFileName")
        Me.SDBFileName.Name = "SDBFileName"
        '
        'FileNameLabel
        '
        resources.ApplyResources(Me.FileNameLabel, "label5")
        Me.FileNameLabel.Name = "label5"
        '
        'ValueTextBox
        '
        resources.ApplyResources(Me.ValueTextBox, "txtPassword")
        Me.ValueTextBox.Name = "txtPassword"
        '
        'feedBack
        '
        resources.ApplyResources(Me.feedBack, "feedBack")
        Me.feedBack.Name = "feedBack"
        '
        'label1
        '
        resources.ApplyResources(Me.label1, "label1")
        Me.label1.Name = "label1"
        '
        'OptionComboBox
        '
        resources.ApplyResources(Me.OptionComboBox, "versionCombo")
        Me.OptionComboBox.FormattingEnabled = True
        Me.OptionComboBox.Items.AddRange(New Object() {resources.GetString("versionCombo.Items"), resources.GetString("versionCombo.Items1"), resources.GetString("versionCombo.Items2"), resources.GetString("versionCombo.Items3")})
        Me.OptionComboBox.Name = "versionCombo"
        '
        'ExportOptionsForm2
        '
        Me.AcceptButton = Me.btnCreate
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.Controls.Add(Me.OptionComboBox)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.feedBack)
        Me.Controls.Add(Me.ValueTextBox)
        Me.Controls.Add(Me.FileNameLabel)
        Me.Controls.Add(Me.SDBFileName)
        Me.Controls.Add(Me.FileLabel)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.LocaleLabel)
        Me.Controls.Add(Me.LanguageLabel)
        Me.Controls.Add(Me.LanguageComboBox)
        Me.Controls.Add(Me.FormatLabel)
        Me.Controls.Add(Me.passwordModeCombo)
        Me.Controls.Add(Me.IncludeHeaderCheckBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.btnCreate)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgNewDatabase"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCreate As Button
    Friend WithEvents CancelButton As Button
    Friend WithEvents IncludeHeaderCheckBox As CheckBox
    Friend WithEvents passwordModeCombo As ComboBox
    Friend WithEvents FormatLabel As Label
    Friend WithEvents LocaleLabel As Label
    Friend WithEvents LanguageLabel As Label
    Friend WithEvents LanguageComboBox As ComboBox
    Friend WithEvents BrowseButton As Button
    Friend WithEvents FileLabel As Label
    Friend WithEvents SDBFileName As Label
    Friend WithEvents FileNameLabel As Label
    Friend WithEvents ValueTextBox As TextBox
    Friend WithEvents feedBack As Label
    Friend WithEvents label1 As Label
    Friend WithEvents OptionComboBox As ComboBox
End Class
