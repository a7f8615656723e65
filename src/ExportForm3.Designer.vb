<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportForm3))
        Me.SaveDialog = New System.Windows.Forms.SaveFileDialog()
        Me.PathTextBox = New System.Windows.Forms.TextBox()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.PageGroup = New System.Windows.Forms.GroupBox()
        Me.DeselectAllButton = New System.Windows.Forms.Button()
        Me.SelectAllButton = New System.Windows.Forms.Button()
        Me.PageList = New System.Windows.Forms.CheckedListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DetailOptionCheck = New System.Windows.Forms.CheckBox()
        Me.SignatureCheck = New System.Windows.Forms.CheckBox()
        Me.cbGeometries = New System.Windows.Forms.CheckBox()
        Me.DetailCheck = New System.Windows.Forms.CheckBox()
        Me.SummaryCheck = New System.Windows.Forms.CheckBox()
        Me.ExtraCheck = New System.Windows.Forms.CheckBox()
        Me.ExportProgress = New System.Windows.Forms.ProgressBar()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.FooterTextBox = New System.Windows.Forms.TextBox()
        Me.HeaderTextBox = New System.Windows.Forms.TextBox()
        Me.PageGroup.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        'SaveDialog
        resources.ApplyResources(Me.SaveDialog, "SaveFileDialog1")
        'PathTextBox
        resources.ApplyResources(Me.PathTextBox, "txtFilename")
        Me.PathTextBox.Name = "txtFilename"
        'HeaderLabel
        resources.ApplyResources(Me.HeaderLabel, "lblFilename")
        Me.HeaderLabel.Name = "lblFilename"
        'BrowseButton
        resources.ApplyResources(Me.BrowseButton, "btnCancel")
        Me.BrowseButton.Name = "btnCancel"
        Me.BrowseButton.UseVisualStyleBackColor = True
        'btnSave
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        Me.btnSave.UseVisualStyleBackColor = True
        'PageGroup
        resources.ApplyResources(Me.PageGroup, "GroupBox1")
        Me.PageGroup.Controls.Add(Me.DeselectAllButton)
        Me.PageGroup.Controls.Add(Me.SelectAllButton)
        Me.PageGroup.Controls.Add(Me.PageList)
        Me.PageGroup.Name = "GroupBox1"
        Me.PageGroup.TabStop = False
        'DeselectAllButton
        resources.ApplyResources(Me.DeselectAllButton, "btnClearAll")
        Me.DeselectAllButton.Name = "btnClearAll"
        Me.DeselectAllButton.UseVisualStyleBackColor = True
        'SelectAllButton
        resources.ApplyResources(Me.SelectAllButton, "btnSelectAll")
        Me.SelectAllButton.Name = "btnSelectAll"
        Me.SelectAllButton.UseVisualStyleBackColor = True
        'PageList
        resources.ApplyResources(Me.PageList, "chklbFiles")
        Me.PageList.FormattingEnabled = True
        Me.PageList.Name = "chklbFiles"
        'GroupBox2
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.DetailOptionCheck)
        Me.GroupBox2.Controls.Add(Me.SignatureCheck)
        Me.GroupBox2.Controls.Add(Me.cbGeometries)
        Me.GroupBox2.Controls.Add(Me.DetailCheck)
        Me.GroupBox2.Controls.Add(Me.SummaryCheck)
        Me.GroupBox2.Controls.Add(Me.ExtraCheck)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        'DetailOptionCheck
        resources.ApplyResources(Me.DetailOptionCheck, "cbShowDeleted")
        Me.DetailOptionCheck.Checked = True
        Me.DetailOptionCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DetailOptionCheck.Name = "cbShowDeleted"
        Me.DetailOptionCheck.UseVisualStyleBackColor = True
        'SignatureCheck
        resources.ApplyResources(Me.SignatureCheck, "cbMemos")
        Me.SignatureCheck.Checked = True
        Me.SignatureCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SignatureCheck.Name = "cbMemos"
        Me.SignatureCheck.UseVisualStyleBackColor = True
        'cbGeometries
        resources.ApplyResources(Me.cbGeometries, "cbGeometries")
        Me.cbGeometries.Checked = True
        Me.cbGeometries.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbGeometries.Name = "cbGeometries"
        Me.cbGeometries.UseVisualStyleBackColor = True
        'DetailCheck
        resources.ApplyResources(Me.DetailCheck, "cbIncDef")
        Me.DetailCheck.Checked = True
        Me.DetailCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.DetailCheck.Name = "cbIncDef"
        Me.DetailCheck.UseVisualStyleBackColor = True
        'SummaryCheck
        resources.ApplyResources(Me.SummaryCheck, "chbUseDelim")
        Me.SummaryCheck.Checked = True
        Me.SummaryCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SummaryCheck.Name = "chbUseDelim"
        Me.SummaryCheck.UseVisualStyleBackColor = True
        'ExtraCheck
        resources.ApplyResources(Me.ExtraCheck, "cbGeometry")
        Me.ExtraCheck.Checked = True
        Me.ExtraCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ExtraCheck.Name = "cbGeometry"
        Me.ExtraCheck.UseVisualStyleBackColor = True
        'ExportProgress
        resources.ApplyResources(Me.ExportProgress, "pbProgress")
        Me.ExportProgress.Name = "pbProgress"
        Me.ExportProgress.Step = 2
        Me.ExportProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        'lblStatus
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        'ContentPanel
        resources.ApplyResources(Me.ContentPanel, "Panel1")
        Me.ContentPanel.Name = "Panel1"
        'FooterTextBox
        resources.ApplyResources(Me.FooterTextBox, "txtHeader")
        Me.FooterTextBox.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("txtHeader.AutoCompleteCustomSource")})
        Me.FooterTextBox.Name = "txtHeader"
        'HeaderTextBox
        resources.ApplyResources(Me.HeaderTextBox, "txtAppend")
        Me.HeaderTextBox.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("txtAppend.AutoCompleteCustomSource")})
        Me.HeaderTextBox.Name = "txtAppend"
        'ExportForm3
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ContentPanel)
        Me.Controls.Add(Me.FooterTextBox)
        Me.Controls.Add(Me.HeaderTextBox)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.ExportProgress)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PageGroup)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.PathTextBox)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.PageGroup.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents PageGroup As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SummaryCheck As System.Windows.Forms.CheckBox
    Friend WithEvents ExtraCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DetailCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PageList As System.Windows.Forms.CheckedListBox
    Friend WithEvents cbGeometries As System.Windows.Forms.CheckBox
    Friend WithEvents DeselectAllButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllButton As System.Windows.Forms.Button
    Friend WithEvents ExportProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents ContentPanel As System.Windows.Forms.Panel
    Friend WithEvents FooterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents HeaderTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SignatureCheck As System.Windows.Forms.CheckBox
    Friend WithEvents DetailOptionCheck As System.Windows.Forms.CheckBox
End Class
