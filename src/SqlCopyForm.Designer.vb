<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SqlCopyForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SqlCopyForm))
        Me.CloseButton = New System.Windows.Forms.Button
        Me.QueryBox = New SQLTextBoxNS.SQLTextBox
        Me.CopyButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'CloseButton
        '
        resources.ApplyResources(Me.CloseButton, "Button1")
        Me.CloseButton.Name = "Button1"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'QueryBox
        '
        Me.QueryBox.AllowDrop = True
        resources.ApplyResources(Me.QueryBox, "SQLTextBox1")
        Me.QueryBox.BackBrush = Nothing
        Me.QueryBox.BackColor = System.Drawing.SystemColors.Control
        Me.QueryBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.QueryBox.DisabledColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.QueryBox.Name = "SQLTextBox1"
        Me.QueryBox.Paddings = New System.Windows.Forms.Padding(0)
        Me.QueryBox.SelectionColor = System.Drawing.Color.FromArgb(CType(CType(50, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.QueryBox.ShowLineNumbers = False
        Me.QueryBox.WordWrap = True
        '
        'CopyButton
        '
        resources.ApplyResources(Me.CopyButton, "Button2")
        Me.CopyButton.Name = "Button2"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'SqlCopyForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.QueryBox)
        Me.Controls.Add(Me.CloseButton)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SqlCopyForm"
        Me.ShowIcon = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents QueryBox As SQLTextBoxNS.SQLTextBox
    Friend WithEvents CopyButton As System.Windows.Forms.Button
End Class
