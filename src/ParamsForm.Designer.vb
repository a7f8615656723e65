<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParamsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParamsForm))
        Me.OkButton = New System.Windows.Forms.Button()
        Me.ParamsGrid = New System.Windows.Forms.DataGridView()
        Me.CancelParamsButton = New System.Windows.Forms.Button()
        CType(Me.ParamsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "OkButton")
        Me.OkButton.Name = "OkButton"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'ParamsGrid
        '
        Me.ParamsGrid.AllowDrop = True
        resources.ApplyResources(Me.ParamsGrid, "ParamsGrid")
        Me.ParamsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ParamsGrid.Name = "ParamsGrid"
        '
        'CancelParamsButton
        '
        resources.ApplyResources(Me.CancelParamsButton, "CancelParamsButton")
        Me.CancelParamsButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelParamsButton.Name = "CancelParamsButton"
        Me.CancelParamsButton.UseVisualStyleBackColor = True
        '
        'ParamsForm
        '
        Me.AcceptButton = Me.OkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelParamsButton
        Me.Controls.Add(Me.CancelParamsButton)
        Me.Controls.Add(Me.ParamsGrid)
        Me.Controls.Add(Me.OkButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "sdfparam"
        Me.ShowInTaskbar = False
        CType(Me.ParamsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents ParamsGrid As System.Windows.Forms.DataGridView
    Friend WithEvents CancelParamsButton As System.Windows.Forms.Button
End Class
