<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLServer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLServer))
        Me.CLtables = New System.Windows.Forms.CheckedListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CBdatabases = New System.Windows.Forms.ComboBox
        Me.CLindexes = New System.Windows.Forms.CheckedListBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButConnect = New System.Windows.Forms.Button
        Me.ButFind = New System.Windows.Forms.Button
        Me.TxtPassword = New System.Windows.Forms.TextBox
        Me.TxtUser = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.CBAuthentication = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CBservers = New System.Windows.Forms.ComboBox
        Me.ButImport = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CBdata = New System.Windows.Forms.CheckBox
        Me.ButCtable = New System.Windows.Forms.Button
        Me.ButStable = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.ButCindex = New System.Windows.Forms.Button
        Me.ButSindex = New System.Windows.Forms.Button
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.ButcFK = New System.Windows.Forms.Button
        Me.ButsFK = New System.Windows.Forms.Button
        Me.CLFkeys = New System.Windows.Forms.CheckedListBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.Status = New System.Windows.Forms.ToolStripStatusLabel
        Me.TSProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.SaveFD = New System.Windows.Forms.SaveFileDialog
        Me.ChkScript = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CLtables
        '
        resources.ApplyResources(Me.CLtables, "CLtables")
        Me.CLtables.CheckOnClick = True
        Me.CLtables.FormattingEnabled = True
        Me.CLtables.Name = "CLtables"
        Me.CLtables.Sorted = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'CBdatabases
        '
        resources.ApplyResources(Me.CBdatabases, "CBdatabases")
        Me.CBdatabases.FormattingEnabled = True
        Me.CBdatabases.Name = "CBdatabases"
        '
        'CLindexes
        '
        resources.ApplyResources(Me.CLindexes, "CLindexes")
        Me.CLindexes.CheckOnClick = True
        Me.CLindexes.FormattingEnabled = True
        Me.CLindexes.Name = "CLindexes"
        Me.CLindexes.Sorted = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.ButConnect)
        Me.GroupBox1.Controls.Add(Me.ButFind)
        Me.GroupBox1.Controls.Add(Me.TxtPassword)
        Me.GroupBox1.Controls.Add(Me.TxtUser)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.CBAuthentication)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CBservers)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ButConnect
        '
        resources.ApplyResources(Me.ButConnect, "ButConnect")
        Me.ButConnect.Name = "ButConnect"
        Me.ButConnect.UseVisualStyleBackColor = True
        '
        'ButFind
        '
        resources.ApplyResources(Me.ButFind, "ButFind")
        Me.ButFind.Name = "ButFind"
        Me.ButFind.UseVisualStyleBackColor = True
        '
        'TxtPassword
        '
        resources.ApplyResources(Me.TxtPassword, "TxtPassword")
        Me.TxtPassword.Name = "TxtPassword"
        '
        'TxtUser
        '
        resources.ApplyResources(Me.TxtUser, "TxtUser")
        Me.TxtUser.Name = "TxtUser"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'CBAuthentication
        '
        resources.ApplyResources(Me.CBAuthentication, "CBAuthentication")
        Me.CBAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBAuthentication.FormattingEnabled = True
        Me.CBAuthentication.Items.AddRange(New Object() {resources.GetString("CBAuthentication.Items"), resources.GetString("CBAuthentication.Items1")})
        Me.CBAuthentication.Name = "CBAuthentication"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CBservers
        '
        resources.ApplyResources(Me.CBservers, "CBservers")
        Me.CBservers.FormattingEnabled = True
        Me.CBservers.Name = "CBservers"
        '
        'ButImport
        '
        resources.ApplyResources(Me.ButImport, "ButImport")
        Me.ButImport.Name = "ButImport"
        Me.ButImport.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.CBdata)
        Me.GroupBox2.Controls.Add(Me.ButCtable)
        Me.GroupBox2.Controls.Add(Me.ButStable)
        Me.GroupBox2.Controls.Add(Me.CLtables)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CBdata
        '
        resources.ApplyResources(Me.CBdata, "CBdata")
        Me.CBdata.Checked = True
        Me.CBdata.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CBdata.Name = "CBdata"
        Me.CBdata.UseVisualStyleBackColor = True
        '
        'ButCtable
        '
        resources.ApplyResources(Me.ButCtable, "ButCtable")
        Me.ButCtable.Name = "ButCtable"
        Me.ButCtable.UseVisualStyleBackColor = True
        '
        'ButStable
        '
        resources.ApplyResources(Me.ButStable, "ButStable")
        Me.ButStable.Name = "ButStable"
        Me.ButStable.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.ButCindex)
        Me.GroupBox3.Controls.Add(Me.ButSindex)
        Me.GroupBox3.Controls.Add(Me.CLindexes)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'ButCindex
        '
        resources.ApplyResources(Me.ButCindex, "ButCindex")
        Me.ButCindex.Name = "ButCindex"
        Me.ButCindex.UseVisualStyleBackColor = True
        '
        'ButSindex
        '
        resources.ApplyResources(Me.ButSindex, "ButSindex")
        Me.ButSindex.Name = "ButSindex"
        Me.ButSindex.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Controls.Add(Me.ButcFK)
        Me.GroupBox5.Controls.Add(Me.ButsFK)
        Me.GroupBox5.Controls.Add(Me.CLFkeys)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'ButcFK
        '
        resources.ApplyResources(Me.ButcFK, "ButcFK")
        Me.ButcFK.Name = "ButcFK"
        Me.ButcFK.UseVisualStyleBackColor = True
        '
        'ButsFK
        '
        resources.ApplyResources(Me.ButsFK, "ButsFK")
        Me.ButsFK.Name = "ButsFK"
        Me.ButsFK.UseVisualStyleBackColor = True
        '
        'CLFkeys
        '
        resources.ApplyResources(Me.CLFkeys, "CLFkeys")
        Me.CLFkeys.CheckOnClick = True
        Me.CLFkeys.FormattingEnabled = True
        Me.CLFkeys.Name = "CLFkeys"
        Me.CLFkeys.Sorted = True
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status, Me.TSProgress})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'Status
        '
        resources.ApplyResources(Me.Status, "Status")
        Me.Status.Name = "Status"
        '
        'TSProgress
        '
        resources.ApplyResources(Me.TSProgress, "TSProgress")
        Me.TSProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TSProgress.Name = "TSProgress"
        Me.TSProgress.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.TSProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'SaveFD
        '
        resources.ApplyResources(Me.SaveFD, "SaveFD")
        '
        'ChkScript
        '
        resources.ApplyResources(Me.ChkScript, "ChkScript")
        Me.ChkScript.Name = "ChkScript"
        Me.ChkScript.UseVisualStyleBackColor = True
        '
        'frmSQLServer
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChkScript)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.ButImport)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CBdatabases)
        Me.Controls.Add(Me.Label2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSQLServer"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CLtables As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBdatabases As System.Windows.Forms.ComboBox
    Friend WithEvents CLindexes As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxtUser As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBAuthentication As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBservers As System.Windows.Forms.ComboBox
    Friend WithEvents TxtPassword As System.Windows.Forms.TextBox
    Friend WithEvents ButImport As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButCtable As System.Windows.Forms.Button
    Friend WithEvents ButStable As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ButCindex As System.Windows.Forms.Button
    Friend WithEvents ButSindex As System.Windows.Forms.Button
    Friend WithEvents ButFind As System.Windows.Forms.Button
    Friend WithEvents CBdata As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents ButcFK As System.Windows.Forms.Button
    Friend WithEvents ButsFK As System.Windows.Forms.Button
    Friend WithEvents CLFkeys As System.Windows.Forms.CheckedListBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ButConnect As System.Windows.Forms.Button
    Friend WithEvents SaveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents TSProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ChkScript As System.Windows.Forms.CheckBox
End Class
