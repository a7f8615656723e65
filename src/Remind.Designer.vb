<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Remind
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Remind))
        Me.LabStatus = New System.Windows.Forms.Label
        Me.ButBuy = New System.Windows.Forms.Button
        Me.ButAsk = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabStatus
        '
        resources.ApplyResources(Me.LabStatus, "LabStatus")
        Me.LabStatus.Name = "LabStatus"
        '
        'ButBuy
        '
        resources.ApplyResources(Me.ButBuy, "ButBuy")
        Me.ButBuy.BackColor = System.Drawing.Color.Salmon
        Me.ButBuy.Name = "ButBuy"
        Me.ButBuy.UseVisualStyleBackColor = False
        '
        'ButAsk
        '
        resources.ApplyResources(Me.ButAsk, "ButAsk")
        Me.ButAsk.BackColor = System.Drawing.Color.Salmon
        Me.ButAsk.Name = "ButAsk"
        Me.ButAsk.UseVisualStyleBackColor = False
        '
        'Remind
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = Global.System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Yellow
        Me.Controls.Add(Me.ButAsk)
        Me.Controls.Add(Me.ButBuy)
        Me.Controls.Add(Me.LabStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Remind"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabStatus As System.Windows.Forms.Label
    Friend WithEvents ButBuy As System.Windows.Forms.Button
    Friend WithEvents ButAsk As System.Windows.Forms.Button
End Class
