<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListOrderForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ListOrderForm))
        Me.ItemsListBox = New System.Windows.Forms.ListBox()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.KeyLabel = New System.Windows.Forms.Label()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ItemsListBox
        '
        resources.ApplyResources(Me.ItemsListBox, CallerValidator.GetText(319861578))
        Me.ItemsListBox.FormattingEnabled = True
        Me.ItemsListBox.Name = CallerValidator.GetText(319861578)
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, CallerValidator.GetText(319857117))
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Name = CallerValidator.GetText(319857117)
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, CallerValidator.GetText(319861594))
        Me.OkButton.Name = CallerValidator.GetText(319861594)
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'KeyLabel
        '
        resources.ApplyResources(Me.KeyLabel, CallerValidator.GetText(319861544))
        Me.KeyLabel.Name = CallerValidator.GetText(319861544)
        '
        'MoveDownButton
        '
        resources.ApplyResources(Me.MoveDownButton, CallerValidator.GetText(319861543))
        Me.MoveDownButton.Name = CallerValidator.GetText(319861543)
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'MoveUpButton
        '
        resources.ApplyResources(Me.MoveUpButton, CallerValidator.GetText(319861557))
        Me.MoveUpButton.Name = CallerValidator.GetText(319861557)
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'ListOrderForm
        '
        Me.AcceptButton = Me.OkButton
        resources.ApplyResources(Me, CallerValidator.GetText(319857366))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.Controls.Add(Me.MoveDownButton)
        Me.Controls.Add(Me.MoveUpButton)
        Me.Controls.Add(Me.KeyLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.ItemsListBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = CallerValidator.GetText(319861505)
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ItemsListBox As System.Windows.Forms.ListBox
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents KeyLabel As System.Windows.Forms.Label
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button

End Class
