<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class QueryJoin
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(QueryJoin))
        Me.CBoperator = New System.Windows.Forms.ComboBox
        Me.ButOK = New System.Windows.Forms.Button
        Me.ButCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ChkTable2 = New System.Windows.Forms.CheckBox
        Me.ChkTable1 = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButRemLeft = New System.Windows.Forms.Button
        Me.ButAddLeft = New System.Windows.Forms.Button
        Me.ButDownLeft = New System.Windows.Forms.Button
        Me.ButUPLeft = New System.Windows.Forms.Button
        Me.LeftCols = New System.Windows.Forms.ListBox
        Me.CBcolumn1 = New System.Windows.Forms.ComboBox
        Me.CBtable1 = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.ButRemRt = New System.Windows.Forms.Button
        Me.ButAddRt = New System.Windows.Forms.Button
        Me.ButDownRt = New System.Windows.Forms.Button
        Me.ButUpRt = New System.Windows.Forms.Button
        Me.RightCols = New System.Windows.Forms.ListBox
        Me.CBcolumn2 = New System.Windows.Forms.ComboBox
        Me.CBtable2 = New System.Windows.Forms.ComboBox
        Me.ButDelete = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBoperator
        '
        resources.ApplyResources(Me.CBoperator, "CBoperator")
        Me.CBoperator.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBoperator.FormattingEnabled = True
        Me.CBoperator.Items.AddRange(New Object() {resources.GetString("CBoperator.Items"), resources.GetString("CBoperator.Items1"), resources.GetString("CBoperator.Items2"), resources.GetString("CBoperator.Items3"), resources.GetString("CBoperator.Items4"), resources.GetString("CBoperator.Items5")})
        Me.CBoperator.Name = "CBoperator"
        '
        'ButOK
        '
        resources.ApplyResources(Me.ButOK, "ButOK")
        Me.ButOK.Name = "ButOK"
        Me.ButOK.UseVisualStyleBackColor = True
        '
        'ButCancel
        '
        resources.ApplyResources(Me.ButCancel, "ButCancel")
        Me.ButCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.ChkTable2)
        Me.GroupBox1.Controls.Add(Me.ChkTable1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ChkTable2
        '
        resources.ApplyResources(Me.ChkTable2, "ChkTable2")
        Me.ChkTable2.Name = "ChkTable2"
        Me.ChkTable2.UseVisualStyleBackColor = True
        '
        'ChkTable1
        '
        resources.ApplyResources(Me.ChkTable1, "ChkTable1")
        Me.ChkTable1.Name = "ChkTable1"
        Me.ChkTable1.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.ButRemLeft)
        Me.GroupBox2.Controls.Add(Me.ButAddLeft)
        Me.GroupBox2.Controls.Add(Me.ButDownLeft)
        Me.GroupBox2.Controls.Add(Me.ButUPLeft)
        Me.GroupBox2.Controls.Add(Me.LeftCols)
        Me.GroupBox2.Controls.Add(Me.CBcolumn1)
        Me.GroupBox2.Controls.Add(Me.CBtable1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'ButRemLeft
        '
        resources.ApplyResources(Me.ButRemLeft, "ButRemLeft")
        Me.ButRemLeft.Name = "ButRemLeft"
        Me.ButRemLeft.UseVisualStyleBackColor = True
        '
        'ButAddLeft
        '
        resources.ApplyResources(Me.ButAddLeft, "ButAddLeft")
        Me.ButAddLeft.Name = "ButAddLeft"
        Me.ButAddLeft.UseVisualStyleBackColor = True
        '
        'ButDownLeft
        '
        resources.ApplyResources(Me.ButDownLeft, "ButDownLeft")
        Me.ButDownLeft.Name = "ButDownLeft"
        Me.ButDownLeft.UseVisualStyleBackColor = True
        '
        'ButUPLeft
        '
        resources.ApplyResources(Me.ButUPLeft, "ButUPLeft")
        Me.ButUPLeft.Name = "ButUPLeft"
        Me.ButUPLeft.UseVisualStyleBackColor = True
        '
        'LeftCols
        '
        resources.ApplyResources(Me.LeftCols, "LeftCols")
        Me.LeftCols.AllowDrop = True
        Me.LeftCols.FormattingEnabled = True
        Me.LeftCols.Name = "LeftCols"
        '
        'CBcolumn1
        '
        resources.ApplyResources(Me.CBcolumn1, "CBcolumn1")
        Me.CBcolumn1.FormattingEnabled = True
        Me.CBcolumn1.Name = "CBcolumn1"
        '
        'CBtable1
        '
        resources.ApplyResources(Me.CBtable1, "CBtable1")
        Me.CBtable1.FormattingEnabled = True
        Me.CBtable1.Name = "CBtable1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.ButRemRt)
        Me.GroupBox3.Controls.Add(Me.ButAddRt)
        Me.GroupBox3.Controls.Add(Me.ButDownRt)
        Me.GroupBox3.Controls.Add(Me.ButUpRt)
        Me.GroupBox3.Controls.Add(Me.RightCols)
        Me.GroupBox3.Controls.Add(Me.CBcolumn2)
        Me.GroupBox3.Controls.Add(Me.CBtable2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'ButRemRt
        '
        resources.ApplyResources(Me.ButRemRt, "ButRemRt")
        Me.ButRemRt.Name = "ButRemRt"
        Me.ButRemRt.UseVisualStyleBackColor = True
        '
        'ButAddRt
        '
        resources.ApplyResources(Me.ButAddRt, "ButAddRt")
        Me.ButAddRt.Name = "ButAddRt"
        Me.ButAddRt.UseVisualStyleBackColor = True
        '
        'ButDownRt
        '
        resources.ApplyResources(Me.ButDownRt, "ButDownRt")
        Me.ButDownRt.Name = "ButDownRt"
        Me.ButDownRt.UseVisualStyleBackColor = True
        '
        'ButUpRt
        '
        resources.ApplyResources(Me.ButUpRt, "ButUpRt")
        Me.ButUpRt.Name = "ButUpRt"
        Me.ButUpRt.UseVisualStyleBackColor = True
        '
        'RightCols
        '
        resources.ApplyResources(Me.RightCols, "RightCols")
        Me.RightCols.AllowDrop = True
        Me.RightCols.FormattingEnabled = True
        Me.RightCols.Name = "RightCols"
        '
        'CBcolumn2
        '
        resources.ApplyResources(Me.CBcolumn2, "CBcolumn2")
        Me.CBcolumn2.FormattingEnabled = True
        Me.CBcolumn2.Name = "CBcolumn2"
        '
        'CBtable2
        '
        resources.ApplyResources(Me.CBtable2, "CBtable2")
        Me.CBtable2.FormattingEnabled = True
        Me.CBtable2.Name = "CBtable2"
        '
        'ButDelete
        '
        resources.ApplyResources(Me.ButDelete, "ButDelete")
        Me.ButDelete.Name = "ButDelete"
        Me.ButDelete.UseVisualStyleBackColor = True
        '
        'QueryJoin
        '
        Me.AcceptButton = Me.ButOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButCancel
        Me.Controls.Add(Me.ButDelete)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.CBoperator)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "QueryJoin"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CBoperator As System.Windows.Forms.ComboBox
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkTable2 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTable1 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButRemLeft As System.Windows.Forms.Button
    Friend WithEvents ButAddLeft As System.Windows.Forms.Button
    Friend WithEvents ButDownLeft As System.Windows.Forms.Button
    Friend WithEvents ButUPLeft As System.Windows.Forms.Button
    Friend WithEvents LeftCols As System.Windows.Forms.ListBox
    Friend WithEvents CBcolumn1 As System.Windows.Forms.ComboBox
    Friend WithEvents CBtable1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ButRemRt As System.Windows.Forms.Button
    Friend WithEvents ButAddRt As System.Windows.Forms.Button
    Friend WithEvents ButDownRt As System.Windows.Forms.Button
    Friend WithEvents ButUpRt As System.Windows.Forms.Button
    Friend WithEvents RightCols As System.Windows.Forms.ListBox
    Friend WithEvents CBcolumn2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBtable2 As System.Windows.Forms.ComboBox
    Friend WithEvents ButDelete As System.Windows.Forms.Button
End Class
