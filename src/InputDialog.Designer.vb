<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputDialog
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InputDialog))
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.InputTextBox = New System.Windows.Forms.TextBox()
        Me.SaveCheckBox = New System.Windows.Forms.CheckBox()
        Me.PromptLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, CallerValidator.GetText(319857089))
        Me.OkButton.Name = CallerValidator.GetText(319857089)
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, CallerValidator.GetText(319857117))
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Name = CallerValidator.GetText(319857117)
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'InputTextBox
        '
        resources.ApplyResources(Me.InputTextBox, CallerValidator.GetText(319877994))
        Me.InputTextBox.Name = CallerValidator.GetText(319877994)
        '
        'SaveCheckBox
        '
        resources.ApplyResources(Me.SaveCheckBox, CallerValidator.GetText(319878012))
        Me.SaveCheckBox.Name = CallerValidator.GetText(319878012)
        Me.SaveCheckBox.UseVisualStyleBackColor = True
        '
        'PromptLabel
        '
        resources.ApplyResources(Me.PromptLabel, CallerValidator.GetText(319877966))
        Me.PromptLabel.Name = CallerValidator.GetText(319877966)
        '
        'InputDialog
        '
        Me.AcceptButton = Me.OkButton
        resources.ApplyResources(Me, CallerValidator.GetText(319857366))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.Controls.Add(Me.PromptLabel)
        Me.Controls.Add(Me.SaveCheckBox)
        Me.Controls.Add(Me.InputTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = CallerValidator.GetText(319877982)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents InputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents PromptLabel As System.Windows.Forms.Label

End Class
