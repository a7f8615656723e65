<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Script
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Script))
        Me.SaveFD = New System.Windows.Forms.SaveFileDialog
        Me.TxtScriptFile = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButBrowse = New System.Windows.Forms.Button
        Me.ButOK = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButClear = New System.Windows.Forms.Button
        Me.ButSelect = New System.Windows.Forms.Button
        Me.CListTables = New System.Windows.Forms.CheckedListBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ChkPK = New System.Windows.Forms.CheckBox
        Me.ChkData = New System.Windows.Forms.CheckBox
        Me.ChkCon = New System.Windows.Forms.CheckBox
        Me.ChkInd = New System.Windows.Forms.CheckBox
        Me.PBar = New System.Windows.Forms.ProgressBar
        Me.Label2 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TxtSep2 = New System.Windows.Forms.TextBox
        Me.TxtSep1 = New System.Windows.Forms.TextBox
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtScriptFile
        '
        resources.ApplyResources(Me.TxtScriptFile, "TxtScriptFile")
        Me.TxtScriptFile.name = "TxtScriptFile"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.name = "Label1"
        '
        'ButBrowse
        '
        resources.ApplyResources(Me.ButBrowse, "ButBrowse")
        Me.ButBrowse.name = "ButBrowse"
        Me.ButBrowse.UseVisualStyleBackColor = True
        '
        'ButOK
        '
        resources.ApplyResources(Me.ButOK, "ButOK")
        Me.ButOK.name = "ButOK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.ButClear)
        Me.GroupBox2.Controls.Add(Me.ButSelect)
        Me.GroupBox2.Controls.Add(Me.CListTables)
        Me.GroupBox2.name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'ButClear
        '
        resources.ApplyResources(Me.ButClear, "ButClear")
        Me.ButClear.name = "ButClear"
        Me.ButClear.UseVisualStyleBackColor = True
        '
        'ButSelect
        '
        resources.ApplyResources(Me.ButSelect, "ButSelect")
        Me.ButSelect.name = "ButSelect"
        Me.ButSelect.UseVisualStyleBackColor = True
        '
        'CListTables
        '
        resources.ApplyResources(Me.CListTables, "CListTables")
        Me.CListTables.FormattingEnabled = True
        Me.CListTables.name = "CListTables"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ChkPK)
        Me.GroupBox3.Controls.Add(Me.ChkData)
        Me.GroupBox3.Controls.Add(Me.ChkCon)
        Me.GroupBox3.Controls.Add(Me.ChkInd)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'ChkPK
        '
        resources.ApplyResources(Me.ChkPK, "ChkPK")
        Me.ChkPK.Checked = True
        Me.ChkPK.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPK.name = "ChkPK"
        Me.ChkPK.UseVisualStyleBackColor = True
        '
        'ChkData
        '
        resources.ApplyResources(Me.ChkData, "ChkData")
        Me.ChkData.Checked = True
        Me.ChkData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkData.name = "ChkData"
        Me.ChkData.UseVisualStyleBackColor = True
        '
        'ChkCon
        '
        resources.ApplyResources(Me.ChkCon, "ChkCon")
        Me.ChkCon.Checked = True
        Me.ChkCon.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkCon.name = "ChkCon"
        Me.ChkCon.UseVisualStyleBackColor = True
        '
        'ChkInd
        '
        resources.ApplyResources(Me.ChkInd, "ChkInd")
        Me.ChkInd.Checked = True
        Me.ChkInd.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkInd.name = "ChkInd"
        Me.ChkInd.UseVisualStyleBackColor = True
        '
        'PBar
        '
        resources.ApplyResources(Me.PBar, "PBar")
        Me.PBar.name = "PBar"
        Me.PBar.Step = 2
        Me.PBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.name = "Label2"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.name = "Panel1"
        '
        'TxtSep2
        '
        Me.TxtSep2.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("TxtSep2.AutoCompleteCustomSource")})
        resources.ApplyResources(Me.TxtSep2, "TxtSep2")
        Me.TxtSep2.name = "TxtSep2"
        '
        'TxtSep1
        '
        Me.TxtSep1.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("TxtSep1.AutoCompleteCustomSource")})
        resources.ApplyResources(Me.TxtSep1, "TxtSep1")
        Me.TxtSep1.name = "TxtSep1"
        '
        'Script
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TxtSep2)
        Me.Controls.Add(Me.TxtSep1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PBar)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.ButBrowse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtScriptFile)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.name = "Script"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SaveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TxtScriptFile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButBrowse As System.Windows.Forms.Button
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkCon As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInd As System.Windows.Forms.CheckBox
    Friend WithEvents ChkData As System.Windows.Forms.CheckBox
    Friend WithEvents CListTables As System.Windows.Forms.CheckedListBox
    Friend WithEvents ChkPK As System.Windows.Forms.CheckBox
    Friend WithEvents ButClear As System.Windows.Forms.Button
    Friend WithEvents ButSelect As System.Windows.Forms.Button
    Friend WithEvents PBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TxtSep2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtSep1 As System.Windows.Forms.TextBox
End Class
