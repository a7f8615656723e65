<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Import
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Import))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CBsep = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBsheet = New System.Windows.Forms.ComboBox()
        Me.ButBrowse = New System.Windows.Forms.Button()
        Me.TxtLoc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBtable = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ButImport = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NUDIgnoreRows = New System.Windows.Forms.NumericUpDown()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.OpenFD = New System.Windows.Forms.OpenFileDialog()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.Status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TSProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.NUDIgnoreRows, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.CBsep)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.CBsheet)
        Me.Panel1.Controls.Add(Me.ButBrowse)
        Me.Panel1.Controls.Add(Me.TxtLoc)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Name = "Panel1"
        '
        'CBsep
        '
        Me.CBsep.FormattingEnabled = True
        Me.CBsep.Items.AddRange(New Object() {resources.GetString("CBsep.Items"), resources.GetString("CBsep.Items1"), resources.GetString("CBsep.Items2"), resources.GetString("CBsep.Items3")})
        resources.ApplyResources(Me.CBsep, "CBsep")
        Me.CBsep.Name = "CBsep"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'CBsheet
        '
        resources.ApplyResources(Me.CBsheet, "CBsheet")
        Me.CBsheet.FormattingEnabled = True
        Me.CBsheet.Name = "CBsheet"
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
        Me.TxtLoc.ReadOnly = True
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.CBtable)
        Me.Panel2.Name = "Panel2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'CBtable
        '
        Me.CBtable.FormattingEnabled = True
        resources.ApplyResources(Me.CBtable, "CBtable")
        Me.CBtable.Name = "CBtable"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.ButImport)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.NUDIgnoreRows)
        Me.Panel3.Name = "Panel3"
        '
        'ButImport
        '
        resources.ApplyResources(Me.ButImport, "ButImport")
        Me.ButImport.Name = "ButImport"
        Me.ButImport.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'NUDIgnoreRows
        '
        resources.ApplyResources(Me.NUDIgnoreRows, "NUDIgnoreRows")
        Me.NUDIgnoreRows.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NUDIgnoreRows.Name = "NUDIgnoreRows"
        '
        'DGV
        '
        resources.ApplyResources(Me.DGV, "DGV")
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Name = "DGV"
        '
        'OpenFD
        '
        Me.OpenFD.FileName = "OpenFileDialog1"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "O2007.ico")
        Me.ImageList1.Images.SetKeyName(1, "Access.ico")
        Me.ImageList1.Images.SetKeyName(2, "text-xml.ico")
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Status, Me.TSProgress})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'Status
        '
        Me.Status.Name = "Status"
        resources.ApplyResources(Me.Status, "Status")
        '
        'TSProgress
        '
        Me.TSProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.TSProgress.Name = "TSProgress"
        Me.TSProgress.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        resources.ApplyResources(Me.TSProgress, "TSProgress")
        Me.TSProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'Import
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Import"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.NUDIgnoreRows, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBsheet As System.Windows.Forms.ComboBox
    Friend WithEvents ButBrowse As System.Windows.Forms.Button
    Friend WithEvents TxtLoc As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBtable As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ButImport As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents NUDIgnoreRows As System.Windows.Forms.NumericUpDown
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents OpenFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CBsep As System.Windows.Forms.ComboBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSProgress As System.Windows.Forms.ToolStripProgressBar
End Class
