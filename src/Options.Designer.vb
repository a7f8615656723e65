<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options))
        Me.ButOK = New System.Windows.Forms.Button
        Me.CBbackup = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ChkAutosize = New System.Windows.Forms.CheckBox
        Me.ButFont = New System.Windows.Forms.Button
        Me.LabFont = New System.Windows.Forms.Label
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtLocation = New System.Windows.Forms.TextBox
        Me.ButBrowse = New System.Windows.Forms.Button
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.Label3 = New System.Windows.Forms.Label
        Me.CBdateTime = New System.Windows.Forms.ComboBox
        Me.LabDateTime = New System.Windows.Forms.Label
        Me.ChkLimitLines = New System.Windows.Forms.CheckBox
        Me.ChkFormat = New System.Windows.Forms.CheckBox
        Me.ChkClearParam = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'ButOK
        '
        resources.ApplyResources(Me.ButOK, "ButOK")
        Me.ButOK.Name = "ButOK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'CBbackup
        '
        resources.ApplyResources(Me.CBbackup, "CBbackup")
        Me.CBbackup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBbackup.FormattingEnabled = True
        Me.CBbackup.Items.AddRange(New Object() {resources.GetString("CBbackup.Items"), resources.GetString("CBbackup.Items1"), resources.GetString("CBbackup.Items2")})
        Me.CBbackup.Name = "CBbackup"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ChkAutosize
        '
        resources.ApplyResources(Me.ChkAutosize, "ChkAutosize")
        Me.ChkAutosize.Name = "ChkAutosize"
        Me.ChkAutosize.UseVisualStyleBackColor = True
        '
        'ButFont
        '
        resources.ApplyResources(Me.ButFont, "ButFont")
        Me.ButFont.Name = "ButFont"
        Me.ButFont.UseVisualStyleBackColor = True
        '
        'LabFont
        '
        resources.ApplyResources(Me.LabFont, "LabFont")
        Me.LabFont.Name = "LabFont"
        '
        'FontDialog1
        '
        Me.FontDialog1.Color = System.Drawing.SystemColors.ControlText
        Me.FontDialog1.FixedPitchOnly = True
        Me.FontDialog1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TxtLocation
        '
        resources.ApplyResources(Me.TxtLocation, "TxtLocation")
        Me.TxtLocation.Name = "TxtLocation"
        '
        'ButBrowse
        '
        resources.ApplyResources(Me.ButBrowse, "ButBrowse")
        Me.ButBrowse.Name = "ButBrowse"
        Me.ButBrowse.UseVisualStyleBackColor = True
        '
        'FolderBrowser
        '
        resources.ApplyResources(Me.FolderBrowser, "FolderBrowser")
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'CBdateTime
        '
        resources.ApplyResources(Me.CBdateTime, "CBdateTime")
        Me.CBdateTime.FormattingEnabled = True
        Me.CBdateTime.Items.AddRange(New Object() {resources.GetString("CBdateTime.Items"), resources.GetString("CBdateTime.Items1"), resources.GetString("CBdateTime.Items2"), resources.GetString("CBdateTime.Items3"), resources.GetString("CBdateTime.Items4"), resources.GetString("CBdateTime.Items5"), resources.GetString("CBdateTime.Items6"), resources.GetString("CBdateTime.Items7")})
        Me.CBdateTime.Name = "CBdateTime"
        '
        'LabDateTime
        '
        resources.ApplyResources(Me.LabDateTime, "LabDateTime")
        Me.LabDateTime.Name = "LabDateTime"
        '
        'ChkLimitLines
        '
        resources.ApplyResources(Me.ChkLimitLines, "ChkLimitLines")
        Me.ChkLimitLines.Name = "ChkLimitLines"
        Me.ChkLimitLines.UseVisualStyleBackColor = True
        '
        'ChkFormat
        '
        resources.ApplyResources(Me.ChkFormat, "ChkFormat")
        Me.ChkFormat.Name = "ChkFormat"
        Me.ChkFormat.UseVisualStyleBackColor = True
        '
        'ChkClearParam
        '
        resources.ApplyResources(Me.ChkClearParam, "ChkClearParam")
        Me.ChkClearParam.Name = "ChkClearParam"
        Me.ChkClearParam.UseVisualStyleBackColor = True
        '
        'Options
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.ChkClearParam)
        Me.Controls.Add(Me.ChkFormat)
        Me.Controls.Add(Me.ChkLimitLines)
        Me.Controls.Add(Me.LabDateTime)
        Me.Controls.Add(Me.CBdateTime)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ButBrowse)
        Me.Controls.Add(Me.TxtLocation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LabFont)
        Me.Controls.Add(Me.ButFont)
        Me.Controls.Add(Me.ChkAutosize)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBbackup)
        Me.Controls.Add(Me.ButOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Options"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents CBbackup As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ChkAutosize As System.Windows.Forms.CheckBox
    Friend WithEvents ButFont As System.Windows.Forms.Button
    Friend WithEvents LabFont As System.Windows.Forms.Label
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtLocation As System.Windows.Forms.TextBox
    Friend WithEvents ButBrowse As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBdateTime As System.Windows.Forms.ComboBox
    Friend WithEvents LabDateTime As System.Windows.Forms.Label
    Friend WithEvents ChkLimitLines As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFormat As System.Windows.Forms.CheckBox
    Friend WithEvents ChkClearParam As System.Windows.Forms.CheckBox
End Class
