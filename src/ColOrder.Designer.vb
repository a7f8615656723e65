<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColOrder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ColOrder))
        Me.LBColumns = New System.Windows.Forms.ListBox()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.ButSave = New System.Windows.Forms.Button()
        Me.LabTable = New System.Windows.Forms.Label()
        Me.ButDown = New System.Windows.Forms.Button()
        Me.ButUP = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LBColumns
        '
        resources.ApplyResources(Me.LBColumns, "LBColumns")
        Me.LBColumns.FormattingEnabled = True
        Me.LBColumns.Name = "LBColumns"
        '
        'ButCancel
        '
        resources.ApplyResources(Me.ButCancel, "ButCancel")
        Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'ButSave
        '
        resources.ApplyResources(Me.ButSave, "ButSave")
        Me.ButSave.Name = "ButSave"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'LabTable
        '
        resources.ApplyResources(Me.LabTable, "LabTable")
        Me.LabTable.Name = "LabTable"
        '
        'ButDown
        '
        resources.ApplyResources(Me.ButDown, "ButDown")
        Me.ButDown.Name = "ButDown"
        Me.ButDown.UseVisualStyleBackColor = True
        '
        'ButUP
        '
        resources.ApplyResources(Me.ButUP, "ButUP")
        Me.ButUP.Name = "ButUP"
        Me.ButUP.UseVisualStyleBackColor = True
        '
        'ColOrder
        '
        Me.AcceptButton = Me.ButSave
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButCancel
        Me.Controls.Add(Me.ButDown)
        Me.Controls.Add(Me.ButUP)
        Me.Controls.Add(Me.LabTable)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.LBColumns)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ColOrder"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBColumns As System.Windows.Forms.ListBox
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents LabTable As System.Windows.Forms.Label
    Friend WithEvents ButDown As System.Windows.Forms.Button
    Friend WithEvents ButUP As System.Windows.Forms.Button
End Class
