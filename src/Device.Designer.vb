<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Device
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Device))
        Me.ListFoundFiles = New System.Windows.Forms.ListBox()
        Me.SaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtExt = New System.Windows.Forms.TextBox()
        Me.ButSearch = New System.Windows.Forms.Button()
        Me.LabInst = New System.Windows.Forms.Label()
        Me.ButClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListFoundFiles
        '
        resources.ApplyResources(Me.ListFoundFiles, "ListFoundFiles")
        Me.ListFoundFiles.FormattingEnabled = True
        Me.ListFoundFiles.Name = "ListFoundFiles"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TxtExt
        '
        resources.ApplyResources(Me.TxtExt, "TxtExt")
        Me.TxtExt.Name = "TxtExt"
        '
        'ButSearch
        '
        resources.ApplyResources(Me.ButSearch, "ButSearch")
        Me.ButSearch.Name = "ButSearch"
        Me.ButSearch.UseVisualStyleBackColor = True
        '
        'LabInst
        '
        resources.ApplyResources(Me.LabInst, "LabInst")
        Me.LabInst.Name = "LabInst"
        '
        'ButClose
        '
        resources.ApplyResources(Me.ButClose, "ButClose")
        Me.ButClose.Name = "ButClose"
        Me.ButClose.UseVisualStyleBackColor = True
        '
        'Device
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButClose)
        Me.Controls.Add(Me.LabInst)
        Me.Controls.Add(Me.ButSearch)
        Me.Controls.Add(Me.TxtExt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ListFoundFiles)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Device"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListFoundFiles As System.Windows.Forms.ListBox
    Friend WithEvents SaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtExt As System.Windows.Forms.TextBox
    Friend WithEvents ButSearch As System.Windows.Forms.Button
    Friend WithEvents LabInst As System.Windows.Forms.Label
    Friend WithEvents ButClose As System.Windows.Forms.Button
End Class
