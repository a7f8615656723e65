<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlterColumn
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AlterColumn))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtColName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBfield_Type = New System.Windows.Forms.ComboBox()
        Me.LabLen = New System.Windows.Forms.Label()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButCancel = New System.Windows.Forms.Button()
        Me.TxtLen = New System.Windows.Forms.TextBox()
        Me.TxtSeed = New System.Windows.Forms.TextBox()
        Me.TxtInc = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBtableName = New System.Windows.Forms.ComboBox()
        Me.CBnulls = New System.Windows.Forms.CheckBox()
        Me.TxtDefault = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TxtColName
        '
        resources.ApplyResources(Me.TxtColName, "TxtColName")
        Me.TxtColName.Name = "TxtColName"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'CBfield_Type
        '
        resources.ApplyResources(Me.CBfield_Type, "CBfield_Type")
        Me.CBfield_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBfield_Type.FormattingEnabled = True
        Me.CBfield_Type.Items.AddRange(New Object() {resources.GetString("CBfield_Type.Items"), resources.GetString("CBfield_Type.Items1"), resources.GetString("CBfield_Type.Items2"), resources.GetString("CBfield_Type.Items3"), resources.GetString("CBfield_Type.Items4"), resources.GetString("CBfield_Type.Items5"), resources.GetString("CBfield_Type.Items6"), resources.GetString("CBfield_Type.Items7"), resources.GetString("CBfield_Type.Items8"), resources.GetString("CBfield_Type.Items9"), resources.GetString("CBfield_Type.Items10"), resources.GetString("CBfield_Type.Items11"), resources.GetString("CBfield_Type.Items12"), resources.GetString("CBfield_Type.Items13"), resources.GetString("CBfield_Type.Items14"), resources.GetString("CBfield_Type.Items15"), resources.GetString("CBfield_Type.Items16")})
        Me.CBfield_Type.Name = "CBfield_Type"
        '
        'LabLen
        '
        resources.ApplyResources(Me.LabLen, "LabLen")
        Me.LabLen.Name = "LabLen"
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
        Me.ButCancel.Name = "ButCancel"
        Me.ButCancel.UseVisualStyleBackColor = True
        '
        'TxtLen
        '
        resources.ApplyResources(Me.TxtLen, "TxtLen")
        Me.TxtLen.Name = "TxtLen"
        '
        'TxtSeed
        '
        resources.ApplyResources(Me.TxtSeed, "TxtSeed")
        Me.TxtSeed.Name = "TxtSeed"
        '
        'TxtInc
        '
        resources.ApplyResources(Me.TxtInc, "TxtInc")
        Me.TxtInc.Name = "TxtInc"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'CBtableName
        '
        resources.ApplyResources(Me.CBtableName, "CBtableName")
        Me.CBtableName.FormattingEnabled = True
        Me.CBtableName.Name = "CBtableName"
        '
        'CBnulls
        '
        resources.ApplyResources(Me.CBnulls, "CBnulls")
        Me.CBnulls.Name = "CBnulls"
        Me.CBnulls.UseVisualStyleBackColor = True
        '
        'TxtDefault
        '
        resources.ApplyResources(Me.TxtDefault, "TxtDefault")
        Me.TxtDefault.Name = "TxtDefault"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'AlterColumn
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TxtDefault)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.CBnulls)
        Me.Controls.Add(Me.CBtableName)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TxtInc)
        Me.Controls.Add(Me.TxtSeed)
        Me.Controls.Add(Me.TxtLen)
        Me.Controls.Add(Me.ButCancel)
        Me.Controls.Add(Me.ButOK)
        Me.Controls.Add(Me.LabLen)
        Me.Controls.Add(Me.CBfield_Type)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtColName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AlterColumn"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtColName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBfield_Type As System.Windows.Forms.ComboBox
    Friend WithEvents LabLen As System.Windows.Forms.Label
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButCancel As System.Windows.Forms.Button
    Friend WithEvents TxtLen As System.Windows.Forms.TextBox
    Friend WithEvents TxtSeed As System.Windows.Forms.TextBox
    Friend WithEvents TxtInc As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CBtableName As System.Windows.Forms.ComboBox
    Friend WithEvents CBnulls As System.Windows.Forms.CheckBox
    Friend WithEvents TxtDefault As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
