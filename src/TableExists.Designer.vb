<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableExists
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TableExists))
        Me.LabError = New System.Windows.Forms.Label
        Me.ButRename = New System.Windows.Forms.Button
        Me.ButImport = New System.Windows.Forms.Button
        Me.ButCancel = New System.Windows.Forms.Button
        Me.ButSkip = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabError
        '
        resources.ApplyResources(Me.LabError, "LabError")
        Me.LabError.Name = "LabError"
        '
        'ButRename
        '
        resources.ApplyResources(Me.ButRename, "ButRename")
        Me.ButRename.Name = "ButRename"
        Me.ButRename.UseVisualStyleBackColor = True
        '
        'ButImport
        '
        resources.ApplyResources(Me.ButImport, "ButImport")
        Me.ButImport.Name = "ButImport"
        Me.ButImport.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        resources.ApplyResources(Me.ButCancel, "ButCancel")
        Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButSkip
        '
        resources.ApplyResources(Me.ButSkip, "ButSkip")
        Me.ButSkip.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButSkip.Name = "ButSkip"
        Me.ButSkip.UseVisualStyleBackColor = True
        '
        'TableExists
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButCancel
        Me.Controls.Add(Me.ButSkip)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButImport)
        Me.Controls.Add(Me.ButRename)
        Me.Controls.Add(Me.LabError)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TableExists"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabError As System.Windows.Forms.Label
    Friend WithEvents ButRename As System.Windows.Forms.Button
    Friend WithEvents ButImport As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButSkip As System.Windows.Forms.Button
End Class
