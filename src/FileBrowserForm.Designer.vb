<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileBrowserForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FileBrowserForm))
        Me.ResultsList = New System.Windows.Forms.ListBox()
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.SourceLabel = New System.Windows.Forms.Label()
        Me.SourceTextBox = New System.Windows.Forms.TextBox()
        Me.LoadButton = New System.Windows.Forms.Button()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'listBoxMacros
        '
        resources.ApplyResources(Me.ResultsList, "listBoxMacros")
        Me.ResultsList.FormattingEnabled = True
        Me.ResultsList.Name = "listBoxMacros"
        '
        'labelHeader1
        '
        resources.ApplyResources(Me.SourceLabel, "labelHeader1")
        Me.SourceLabel.Name = "labelHeader1"
        '
        'textBoxDataSource
        '
        resources.ApplyResources(Me.SourceTextBox, "textBoxDataSource")
        Me.SourceTextBox.Name = "textBoxDataSource"
        '
        'buttonGetMacros
        '
        resources.ApplyResources(Me.LoadButton, "buttonGetMacros")
        Me.LoadButton.Name = "buttonGetMacros"
        Me.LoadButton.UseVisualStyleBackColor = True
        '
        'labInfo
        '
        resources.ApplyResources(Me.StatusLabel, "labInfo")
        Me.StatusLabel.Name = "labInfo"
        '
        'ButExport
        '
        resources.ApplyResources(Me.CancelButton, "ButExport")
        Me.CancelButton.Name = "ButExport"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'cxform
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.LoadButton)
        Me.Controls.Add(Me.SourceTextBox)
        Me.Controls.Add(Me.SourceLabel)
        Me.Controls.Add(Me.ResultsList)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "cxform"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ResultsList As System.Windows.Forms.ListBox
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SourceLabel As System.Windows.Forms.Label
    Friend WithEvents SourceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LoadButton As System.Windows.Forms.Button
    Friend WithEvents StatusLabel As Label
    Friend WithEvents CancelButton As Button
End Class
