<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageDialogForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessageDialogForm))
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.YesButton = New System.Windows.Forms.Button
        Me.NoButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        Me.RetryButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        resources.ApplyResources(Me.MessageLabel, "lblMessage")
        Me.MessageLabel.Name = "lblMessage"
        '
        'YesButton
        '
        resources.ApplyResources(Me.YesButton, "btnReadOnly")
        Me.YesButton.Name = "btnReadOnly"
        Me.YesButton.UseVisualStyleBackColor = True
        '
        'NoButton
        '
        resources.ApplyResources(Me.NoButton, "btnUpdate")
        Me.NoButton.Name = "btnUpdate"
        Me.NoButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        resources.ApplyResources(Me.CloseButton, "btnIgnore")
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Name = "btnIgnore"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'RetryButton
        '
        resources.ApplyResources(Me.RetryButton, "btnCancel")
        Me.RetryButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.RetryButton.Name = "btnCancel"
        Me.RetryButton.UseVisualStyleBackColor = True
        '
        'MessageDialogForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.Controls.Add(Me.RetryButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.NoButton)
        Me.Controls.Add(Me.YesButton)
        Me.Controls.Add(Me.MessageLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MessageDialogForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents YesButton As System.Windows.Forms.Button
    Friend WithEvents NoButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents RetryButton As System.Windows.Forms.Button
End Class
