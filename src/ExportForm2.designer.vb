<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportForm2))
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FileGroup = New System.Windows.Forms.GroupBox()
        Me.FileLabel = New System.Windows.Forms.Label()
        Me.FilePathBox = New System.Windows.Forms.TextBox()
        Me.FileCaptionLabel = New System.Windows.Forms.Label()
        Me.FilePathLabel = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.OptionsGroup = New System.Windows.Forms.GroupBox()
        Me.CompressCheck = New System.Windows.Forms.CheckBox()
        Me.FormatBox = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RegionLabel = New System.Windows.Forms.Label()
        Me.LocaleLabel = New System.Windows.Forms.Label()
        Me.LocaleBox = New System.Windows.Forms.ComboBox()
        Me.TargetLabel = New System.Windows.Forms.Label()
        Me.TargetBox = New System.Windows.Forms.TextBox()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.PathLabel = New System.Windows.Forms.Label()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.TestButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.FileGroup.SuspendLayout()
        Me.OptionsGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'SaveButton
        '
        resources.ApplyResources(Me.SaveButton, "BtnOk")
        Me.SaveButton.Name = "BtnOk"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'FileDialog
        '
        Me.FileDialog.FileName = "OpenFileDialog1"
        '
        'FileGroup
        '
        resources.ApplyResources(Me.FileGroup, "GroupBox2")
        Me.FileGroup.Controls.Add(Me.FileLabel)
        Me.FileGroup.Controls.Add(Me.FilePathBox)
        Me.FileGroup.Controls.Add(Me.FileCaptionLabel)
        Me.FileGroup.Controls.Add(Me.FilePathLabel)
        Me.FileGroup.Controls.Add(Me.Label1)
        Me.FileGroup.Controls.Add(Me.BrowseButton)
        Me.FileGroup.Name = "GroupBox2"
        Me.FileGroup.TabStop = False
        '
        'FileLabel
        '
        resources.ApplyResources(Me.FileLabel, "LblPath")
        Me.FileLabel.Name = "LblPath"
        '
        'FilePathBox
        '
        resources.ApplyResources(Me.FilePathBox, "TxtName")
        Me.FilePathBox.Name = "TxtName"
        '
        'FileCaptionLabel
        '
        resources.ApplyResources(Me.FileCaptionLabel, "LblName")
        Me.FileCaptionLabel.Name = "LblName"
        '
        'FilePathLabel
        '
        Me.FilePathLabel.AutoEllipsis = True
        resources.ApplyResources(Me.FilePathLabel, "LblShortPath")
        Me.FilePathLabel.Name = "LblShortPath"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'BrowseButton
        '
        resources.ApplyResources(Me.BrowseButton, "BtnBrowse")
        Me.BrowseButton.Name = "BtnBrowse"
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'OptionsGroup
        '
        resources.ApplyResources(Me.OptionsGroup, "GroupBox1")
        Me.OptionsGroup.Controls.Add(Me.CompressCheck)
        Me.OptionsGroup.Controls.Add(Me.FormatBox)
        Me.OptionsGroup.Controls.Add(Me.Label7)
        Me.OptionsGroup.Controls.Add(Me.RegionLabel)
        Me.OptionsGroup.Controls.Add(Me.LocaleLabel)
        Me.OptionsGroup.Controls.Add(Me.LocaleBox)
        Me.OptionsGroup.Controls.Add(Me.TargetLabel)
        Me.OptionsGroup.Controls.Add(Me.TargetBox)
        Me.OptionsGroup.Controls.Add(Me.NameLabel)
        Me.OptionsGroup.Controls.Add(Me.PathLabel)
        Me.OptionsGroup.Controls.Add(Me.InfoLabel)
        Me.OptionsGroup.Controls.Add(Me.TestButton)
        Me.OptionsGroup.Name = "GroupBox1"
        Me.OptionsGroup.TabStop = False
        '
        'CompressCheck
        '
        resources.ApplyResources(Me.CompressCheck, "ChkCompress")
        Me.CompressCheck.Name = "ChkCompress"
        Me.CompressCheck.UseVisualStyleBackColor = True
        '
        'FormatBox
        '
        resources.ApplyResources(Me.FormatBox, "ComboBox2")
        Me.FormatBox.FormattingEnabled = True
        Me.FormatBox.Items.AddRange(New Object() {resources.GetString("ComboBox2.Items"), resources.GetString("ComboBox2.Items1"), resources.GetString("ComboBox2.Items2"), resources.GetString("ComboBox2.Items3")})
        Me.FormatBox.Name = "ComboBox2"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'RegionLabel
        '
        resources.ApplyResources(Me.RegionLabel, "LblInfo1")
        Me.RegionLabel.Name = "LblInfo1"
        '
        'LocaleLabel
        '
        resources.ApplyResources(Me.LocaleLabel, "LblInfo2")
        Me.LocaleLabel.Name = "LblInfo2"
        '
        'LocaleBox
        '
        Me.LocaleBox.FormattingEnabled = True
        resources.ApplyResources(Me.LocaleBox, "ComboBox1")
        Me.LocaleBox.Name = "ComboBox1"
        Me.LocaleBox.Sorted = True
        '
        'TargetLabel
        '
        resources.ApplyResources(Me.TargetLabel, "Label4")
        Me.TargetLabel.Name = "Label4"
        '
        'TargetBox
        '
        resources.ApplyResources(Me.TargetBox, "TxtPassword")
        Me.TargetBox.Name = "TxtPassword"
        '
        'NameLabel
        '
        resources.ApplyResources(Me.NameLabel, "Label3")
        Me.NameLabel.Name = "Label3"
        '
        'PathLabel
        '
        Me.PathLabel.AutoEllipsis = True
        resources.ApplyResources(Me.PathLabel, "lblconstring")
        Me.PathLabel.Name = "lblconstring"
        '
        'InfoLabel
        '
        resources.ApplyResources(Me.InfoLabel, "Label2")
        Me.InfoLabel.Name = "Label2"
        '
        'TestButton
        '
        resources.ApplyResources(Me.TestButton, "BtnTest")
        Me.TestButton.Name = "BtnTest"
        Me.TestButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "BtnCancel")
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Name = "BtnCancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ExportForm2
        '
        Me.AcceptButton = Me.SaveButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OptionsGroup)
        Me.Controls.Add(Me.FileGroup)
        Me.Controls.Add(Me.SaveButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditConnectionForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.FileGroup.ResumeLayout(False)
        Me.FileGroup.PerformLayout()
        Me.OptionsGroup.ResumeLayout(False)
        Me.OptionsGroup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FileGroup As System.Windows.Forms.GroupBox
    Friend WithEvents FileLabel As System.Windows.Forms.Label
    Friend WithEvents FilePathBox As System.Windows.Forms.TextBox
    Friend WithEvents FileCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents FilePathLabel As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents OptionsGroup As System.Windows.Forms.GroupBox
    Friend WithEvents TargetLabel As System.Windows.Forms.Label
    Friend WithEvents TargetBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents PathLabel As System.Windows.Forms.Label
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents TestButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents FormatBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RegionLabel As System.Windows.Forms.Label
    Friend WithEvents LocaleLabel As System.Windows.Forms.Label
    Friend WithEvents LocaleBox As System.Windows.Forms.ComboBox
    Friend WithEvents CompressCheck As System.Windows.Forms.CheckBox
End Class
