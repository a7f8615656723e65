<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SchemaRpt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SchemaRpt))
        Me.ButSave = New System.Windows.Forms.Button
        Me.ButClose = New System.Windows.Forms.Button
        Me.RTBschema = New System.Windows.Forms.RichTextBox
        Me.SaveFD = New System.Windows.Forms.SaveFileDialog
        Me.SuspendLayout()
        '
        'ButSave
        '
        resources.ApplyResources(Me.ButSave, "ButSave")
        Me.ButSave.Name = "ButSave"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'ButClose
        '
        resources.ApplyResources(Me.ButClose, "ButClose")
        Me.ButClose.Name = "ButClose"
        Me.ButClose.UseVisualStyleBackColor = True
        '
        'RTBschema
        '
        resources.ApplyResources(Me.RTBschema, "RTBschema")
        Me.RTBschema.Name = "RTBschema"
        '
        'SaveFD
        '
        resources.ApplyResources(Me.SaveFD, "SaveFD")
        '
        'SchemaRpt
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = Global.System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.RTBschema)
        Me.Controls.Add(Me.ButClose)
        Me.Controls.Add(Me.ButSave)
        Me.Name = "SchemaRpt"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents ButClose As System.Windows.Forms.Button
    Friend WithEvents RTBschema As System.Windows.Forms.RichTextBox
    Friend WithEvents SaveFD As System.Windows.Forms.SaveFileDialog
End Class
