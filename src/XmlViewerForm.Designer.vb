<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XmlViewerForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XmlViewerForm))
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.XmlTextBox = New System.Windows.Forms.RichTextBox()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnClose
        '
        resources.ApplyResources(Me.CloseButton, "btnClose")
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Name = "btnClose"
        '
        'm_RichTextBoxDetails
        '
        resources.ApplyResources(Me.XmlTextBox, "m_RichTextBoxDetails")
        Me.XmlTextBox.Name = "m_RichTextBoxDetails"
        '
        'btnSave
        '
        resources.ApplyResources(Me.SaveButton, "btnSave")
        Me.SaveButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SaveButton.Name = "btnSave"
        '
        'btnPrint
        '
        resources.ApplyResources(Me.PrintButton, "btnPrint")
        Me.PrintButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.PrintButton.Name = "btnPrint"
        '
        'cviewSDF
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.XmlTextBox)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cviewSDF"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents XmlTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PrintButton As System.Windows.Forms.Button
End Class
