<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportOptionsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportOptionsForm))
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.TypeLabel = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.KindComboBox = New System.Windows.Forms.ComboBox()
        Me.KindLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ScriptTextBox = New System.Windows.Forms.TextBox()
        Me.WidthTextBox = New System.Windows.Forms.TextBox()
        Me.HeightTextBox = New System.Windows.Forms.TextBox()
        Me.ModeLabel = New System.Windows.Forms.Label()
        Me.ValueLabel = New System.Windows.Forms.Label()
        Me.TargetComboBox = New System.Windows.Forms.ComboBox()
        Me.IncludeDataCheckBox = New System.Windows.Forms.CheckBox()
        Me.PathTextBox = New System.Windows.Forms.TextBox()
        Me.PathLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        resources.ApplyResources(Me.TitleLabel, CallerValidator.GetString(319857657))
        Me.TitleLabel.Name = CallerValidator.GetString(319857657)
        '
        'TypeLabel
        '
        resources.ApplyResources(Me.TypeLabel, CallerValidator.GetString(319857654))
        Me.TypeLabel.Name = CallerValidator.GetString(319857654)
        '
        'NameTextBox
        '
        resources.ApplyResources(Me.NameTextBox, CallerValidator.GetString(319857603))
        Me.NameTextBox.Name = CallerValidator.GetString(319857603)
        '
        'NameLabel
        '
        resources.ApplyResources(Me.NameLabel, CallerValidator.GetString(319857620))
        Me.NameLabel.Name = CallerValidator.GetString(319857620)
        '
        'KindComboBox
        '
        resources.ApplyResources(Me.KindComboBox, CallerValidator.GetString(319857569))
        Me.KindComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.KindComboBox.FormattingEnabled = True
        Me.KindComboBox.Items.AddRange(New Object() {resources.GetString(CallerValidator.GetString(319857588)), resources.GetString(CallerValidator.GetString(319857565)), resources.GetString(CallerValidator.GetString(319856743)), resources.GetString(CallerValidator.GetString(319856705)), resources.GetString(CallerValidator.GetString(319856683)), resources.GetString(CallerValidator.GetString(319856693)), resources.GetString(CallerValidator.GetString(319856671)), resources.GetString(CallerValidator.GetString(319856889)), resources.GetString(CallerValidator.GetString(319856835)), resources.GetString(CallerValidator.GetString(319856813)), resources.GetString(CallerValidator.GetString(319856823)), resources.GetString(CallerValidator.GetString(319856786)), resources.GetString(CallerValidator.GetString(319857021)), resources.GetString(CallerValidator.GetString(319856984)), resources.GetString(CallerValidator.GetString(319856931)), resources.GetString(CallerValidator.GetString(319856910)), resources.GetString(CallerValidator.GetString(319857129))})
        Me.KindComboBox.Name = CallerValidator.GetString(319857569)
        '
        'KindLabel
        '
        resources.ApplyResources(Me.KindLabel, CallerValidator.GetString(319857140))
        Me.KindLabel.Name = CallerValidator.GetString(319857140)
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, CallerValidator.GetString(319857089))
        Me.OkButton.Name = CallerValidator.GetString(319857089)
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, CallerValidator.GetString(319857117))
        Me.CancelButton.Name = CallerValidator.GetString(319857117)
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'ScriptTextBox
        '
        resources.ApplyResources(Me.ScriptTextBox, CallerValidator.GetString(319857069))
        Me.ScriptTextBox.Name = CallerValidator.GetString(319857069)
        '
        'WidthTextBox
        '
        resources.ApplyResources(Me.WidthTextBox, CallerValidator.GetString(319857082))
        Me.WidthTextBox.Name = CallerValidator.GetString(319857082)
        '
        'HeightTextBox
        '
        resources.ApplyResources(Me.HeightTextBox, CallerValidator.GetString(319857032))
        Me.HeightTextBox.Name = CallerValidator.GetString(319857032)
        '
        'ModeLabel
        '
        resources.ApplyResources(Me.ModeLabel, CallerValidator.GetString(319857029))
        Me.ModeLabel.Name = CallerValidator.GetString(319857029)
        '
        'ValueLabel
        '
        resources.ApplyResources(Me.ValueLabel, CallerValidator.GetString(319857042))
        Me.ValueLabel.Name = CallerValidator.GetString(319857042)
        '
        'TargetComboBox
        '
        resources.ApplyResources(Me.TargetComboBox, CallerValidator.GetString(319858287))
        Me.TargetComboBox.FormattingEnabled = True
        Me.TargetComboBox.Name = CallerValidator.GetString(319858287)
        '
        'IncludeDataCheckBox
        '
        resources.ApplyResources(Me.IncludeDataCheckBox, CallerValidator.GetString(319858289))
        Me.IncludeDataCheckBox.Name = CallerValidator.GetString(319858289)
        Me.IncludeDataCheckBox.UseVisualStyleBackColor = True
        '
        'PathTextBox
        '
        resources.ApplyResources(Me.PathTextBox, CallerValidator.GetString(319858255))
        Me.PathTextBox.Name = CallerValidator.GetString(319858255)
        '
        'PathLabel
        '
        resources.ApplyResources(Me.PathLabel, CallerValidator.GetString(319858256))
        Me.PathLabel.Name = CallerValidator.GetString(319858256)
        '
        'ReportOptionsForm
        '
        resources.ApplyResources(Me, CallerValidator.GetString(319857366))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PathTextBox)
        Me.Controls.Add(Me.PathLabel)
        Me.Controls.Add(Me.IncludeDataCheckBox)
        Me.Controls.Add(Me.TargetComboBox)
        Me.Controls.Add(Me.ValueLabel)
        Me.Controls.Add(Me.ModeLabel)
        Me.Controls.Add(Me.HeightTextBox)
        Me.Controls.Add(Me.WidthTextBox)
        Me.Controls.Add(Me.ScriptTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.KindLabel)
        Me.Controls.Add(Me.KindComboBox)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.TypeLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = CallerValidator.GetString(319858221)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents TypeLabel As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents KindComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents KindLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ScriptTextBox As System.Windows.Forms.TextBox
    Friend WithEvents WidthTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HeightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ModeLabel As System.Windows.Forms.Label
    Friend WithEvents ValueLabel As System.Windows.Forms.Label
    Friend WithEvents TargetComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents IncludeDataCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents PathLabel As System.Windows.Forms.Label
End Class
