<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportAccess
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImportAccess))
        Me.GroupBoxTables = New System.Windows.Forms.GroupBox
        Me.ChkIncIndex = New System.Windows.Forms.CheckBox
        Me.ChkIncData = New System.Windows.Forms.CheckBox
        Me.ButClearAllTables = New System.Windows.Forms.Button
        Me.ButSelectAllTables = New System.Windows.Forms.Button
        Me.ChkLB = New System.Windows.Forms.CheckedListBox
        Me.GroupBoxForeign = New System.Windows.Forms.GroupBox
        Me.ButClearAllForeign = New System.Windows.Forms.Button
        Me.ButSelectAllForeign = New System.Windows.Forms.Button
        Me.ChkFK = New System.Windows.Forms.CheckedListBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ButBrowse = New System.Windows.Forms.Button
        Me.TxtLoc = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButImport = New System.Windows.Forms.Button
        Me.TxtPassword = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.ButOpen = New System.Windows.Forms.Button
        Me.TSProgress = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.BgWorker = New System.ComponentModel.BackgroundWorker
        Me.GroupBoxTables.SuspendLayout()
        Me.GroupBoxForeign.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxTables
        '
        resources.ApplyResources(Me.GroupBoxTables, "GroupBoxTables")
        Me.GroupBoxTables.Controls.Add(Me.ChkIncIndex)
        Me.GroupBoxTables.Controls.Add(Me.ChkIncData)
        Me.GroupBoxTables.Controls.Add(Me.ButClearAllTables)
        Me.GroupBoxTables.Controls.Add(Me.ButSelectAllTables)
        Me.GroupBoxTables.Controls.Add(Me.ChkLB)
        Me.GroupBoxTables.Name = "GroupBoxTables"
        Me.GroupBoxTables.TabStop = False
        '
        'ChkIncIndex
        '
        resources.ApplyResources(Me.ChkIncIndex, "ChkIncIndex")
        Me.ChkIncIndex.Checked = True
        Me.ChkIncIndex.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkIncIndex.Name = "ChkIncIndex"
        Me.ChkIncIndex.UseVisualStyleBackColor = True
        '
        'ChkIncData
        '
        resources.ApplyResources(Me.ChkIncData, "ChkIncData")
        Me.ChkIncData.Checked = True
        Me.ChkIncData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkIncData.Name = "ChkIncData"
        Me.ChkIncData.UseVisualStyleBackColor = True
        '
        'ButClearAllTables
        '
        resources.ApplyResources(Me.ButClearAllTables, "ButClearAllTables")
        Me.ButClearAllTables.Name = "ButClearAllTables"
        Me.ButClearAllTables.UseVisualStyleBackColor = True
        '
        'ButSelectAllTables
        '
        resources.ApplyResources(Me.ButSelectAllTables, "ButSelectAllTables")
        Me.ButSelectAllTables.Name = "ButSelectAllTables"
        Me.ButSelectAllTables.UseVisualStyleBackColor = True
        '
        'ChkLB
        '
        resources.ApplyResources(Me.ChkLB, "ChkLB")
        Me.ChkLB.CheckOnClick = True
        Me.ChkLB.FormattingEnabled = True
        Me.ChkLB.Name = "ChkLB"
        '
        'GroupBoxForeign
        '
        resources.ApplyResources(Me.GroupBoxForeign, "GroupBoxForeign")
        Me.GroupBoxForeign.Controls.Add(Me.ButClearAllForeign)
        Me.GroupBoxForeign.Controls.Add(Me.ButSelectAllForeign)
        Me.GroupBoxForeign.Controls.Add(Me.ChkFK)
        Me.GroupBoxForeign.Name = "GroupBoxForeign"
        Me.GroupBoxForeign.TabStop = False
        '
        'ButClearAllForeign
        '
        resources.ApplyResources(Me.ButClearAllForeign, "ButClearAllForeign")
        Me.ButClearAllForeign.Name = "ButClearAllForeign"
        Me.ButClearAllForeign.UseVisualStyleBackColor = True
        '
        'ButSelectAllForeign
        '
        resources.ApplyResources(Me.ButSelectAllForeign, "ButSelectAllForeign")
        Me.ButSelectAllForeign.Name = "ButSelectAllForeign"
        Me.ButSelectAllForeign.UseVisualStyleBackColor = True
        '
        'ChkFK
        '
        resources.ApplyResources(Me.ChkFK, "ChkFK")
        Me.ChkFK.CheckOnClick = True
        Me.ChkFK.FormattingEnabled = True
        Me.ChkFK.Name = "ChkFK"
        '
        'ButBrowse
        '
        resources.ApplyResources(Me.ButBrowse, "ButBrowse")
        Me.ButBrowse.Name = "ButBrowse"
        Me.ButBrowse.UseVisualStyleBackColor = True
        '
        'TxtLoc
        '
        resources.ApplyResources(Me.TxtLoc, "TxtLoc")
        Me.TxtLoc.Name = "TxtLoc"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ButImport
        '
        resources.ApplyResources(Me.ButImport, "ButImport")
        Me.ButImport.Name = "ButImport"
        Me.ButImport.UseVisualStyleBackColor = True
        '
        'TxtPassword
        '
        resources.ApplyResources(Me.TxtPassword, "TxtPassword")
        Me.TxtPassword.Name = "TxtPassword"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'ButOpen
        '
        resources.ApplyResources(Me.ButOpen, "ButOpen")
        Me.ButOpen.Name = "ButOpen"
        Me.ButOpen.UseVisualStyleBackColor = True
        '
        'TSProgress
        '
        resources.ApplyResources(Me.TSProgress, "TSProgress")
        Me.TSProgress.Name = "TSProgress"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'BgWorker
        '
        Me.BgWorker.WorkerReportsProgress = True
        '
        'ImportAccess
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TSProgress)
        Me.Controls.Add(Me.ButOpen)
        Me.Controls.Add(Me.TxtPassword)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ButImport)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtLoc)
        Me.Controls.Add(Me.ButBrowse)
        Me.Controls.Add(Me.GroupBoxForeign)
        Me.Controls.Add(Me.GroupBoxTables)
        Me.Name = "ImportAccess"
        Me.ShowInTaskbar = False
        Me.GroupBoxTables.ResumeLayout(False)
        Me.GroupBoxTables.PerformLayout()
        Me.GroupBoxForeign.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxTables As System.Windows.Forms.GroupBox
    Friend WithEvents ChkIncIndex As System.Windows.Forms.CheckBox
    Friend WithEvents ChkIncData As System.Windows.Forms.CheckBox
    Friend WithEvents ButClearAllTables As System.Windows.Forms.Button
    Friend WithEvents ButSelectAllTables As System.Windows.Forms.Button
    Friend WithEvents ChkLB As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBoxForeign As System.Windows.Forms.GroupBox
    Friend WithEvents ButClearAllForeign As System.Windows.Forms.Button
    Friend WithEvents ButSelectAllForeign As System.Windows.Forms.Button
    Friend WithEvents ChkFK As System.Windows.Forms.CheckedListBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButBrowse As System.Windows.Forms.Button
    Friend WithEvents TxtLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButImport As System.Windows.Forms.Button
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButOpen As System.Windows.Forms.Button
    Friend WithEvents TSProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BgWorker As System.ComponentModel.BackgroundWorker
End Class
