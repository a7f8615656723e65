<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegionSelectorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegionSelectorForm))
        Me.LanguageCombo = New System.Windows.Forms.ComboBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.LcidLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LanguageCombo
        '
        resources.ApplyResources(Me.LanguageCombo, "cbLngName")
        Me.LanguageCombo.Name = "cbLngName"
        '
        'InfoLabel
        '
        resources.ApplyResources(Me.InfoLabel, "lblLngId")
        Me.InfoLabel.Name = "lblLngId"
        '
        'ApplyButton
        '
        resources.ApplyResources(Me.ApplyButton, "btnConnect")
        Me.ApplyButton.Name = "btnConnect"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'LcidLabel
        '
        resources.ApplyResources(Me.LcidLabel, "lblLCID")
        Me.LcidLabel.Name = "lblLCID"
        '
        'RegionSelectorForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LcidLabel)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.LanguageCombo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBConnect"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LanguageCombo As System.Windows.Forms.ComboBox
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents LcidLabel As System.Windows.Forms.Label
End Class
