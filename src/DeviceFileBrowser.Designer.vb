<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeviceFileBrowser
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DeviceFileBrowser))
        Me.FileTree = New System.Windows.Forms.TreeView()
        Me.ImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.RemotePathBox = New System.Windows.Forms.TextBox()
        Me.dbPathTextBox = New System.Windows.Forms.TextBox()
        Me.UploadButton = New System.Windows.Forms.Button()
        Me.ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'readOnlyTreeView
        '
        resources.ApplyResources(Me.FileTree, "readOnlyTreeView")
        Me.FileTree.ImageList = Me.ImageList
        Me.FileTree.Name = "readOnlyTreeView"
        '
        'imageList
        '
        Me.ImageList.ImageStream = CType(resources.GetObject("imageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList.Images.SetKeyName(0, "ContainerClosed.bmp")
        Me.ImageList.Images.SetKeyName(1, "ContainerOpen.bmp")
        Me.ImageList.Images.SetKeyName(2, "File.bmp")
        Me.ImageList.Images.SetKeyName(3, "Container.bmp")
        '
        'selectedPathTextBox
        '
        resources.ApplyResources(Me.RemotePathBox, "selectedPathTextBox")
        Me.RemotePathBox.Name = "selectedPathTextBox"
        '
        'dbPathTextBox
        '
        resources.ApplyResources(Me.dbPathTextBox, "dbPathTextBox")
        Me.dbPathTextBox.Name = "dbPathTextBox"
        '
        'okButton
        '
        resources.ApplyResources(Me.UploadButton, "okButton")
        Me.UploadButton.Name = "okButton"
        Me.UploadButton.UseVisualStyleBackColor = True
        '
        'progressBar
        '
        resources.ApplyResources(Me.ProgressBar, "progressBar")
        Me.ProgressBar.Name = "progressBar"
        '
        'AddFileDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ProgressBar)
        Me.Controls.Add(Me.UploadButton)
        Me.Controls.Add(Me.dbPathTextBox)
        Me.Controls.Add(Me.RemotePathBox)
        Me.Controls.Add(Me.FileTree)
        Me.Name = "AddFileDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FileTree As System.Windows.Forms.TreeView
    Friend WithEvents ImageList As System.Windows.Forms.ImageList
    Friend WithEvents RemotePathBox As System.Windows.Forms.TextBox
    Friend WithEvents dbPathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UploadButton As System.Windows.Forms.Button
    Friend WithEvents ProgressBar As System.Windows.Forms.ProgressBar

End Class
