<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionForm))
        Me.PromptLabel = New System.Windows.Forms.Label()
        Me.OptionsComboBox = New System.Windows.Forms.ComboBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'PromptLabel
        '
        resources.ApplyResources(Me.PromptLabel, "PromptLabel")
        Me.PromptLabel.Name = "PromptLabel"
        '
        'OptionsComboBox
        '
        resources.ApplyResources(Me.OptionsComboBox, "OptionsComboBox")
        Me.OptionsComboBox.FormattingEnabled = True
        Me.OptionsComboBox.Items.AddRange(New Object() {resources.GetString("OptionsComboBox.Items"), resources.GetString("OptionsComboBox.Items1"), resources.GetString("OptionsComboBox.Items2"), resources.GetString("OptionsComboBox.Items3")})
        Me.OptionsComboBox.Name = "OptionsComboBox"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "OkButton")
        Me.OkButton.Name = "OkButton"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'OptionForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.PromptLabel)
        Me.Controls.Add(Me.OptionsComboBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "OptionForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PromptLabel As System.Windows.Forms.Label
    Friend WithEvents OptionsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OkButton As System.Windows.Forms.Button

End Class
