<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegistrationForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegistrationForm))
        Me.NameLabel = New System.Windows.Forms.Label()
        Me.KeyLabel = New System.Windows.Forms.Label()
        Me.NameBox = New System.Windows.Forms.TextBox()
        Me.KeyBox = New System.Windows.Forms.TextBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.LogoBox = New System.Windows.Forms.PictureBox()
        Me.ItemsListBox = New System.Windows.Forms.ListBox()
        Me.WebsiteLink = New System.Windows.Forms.LinkLabel()
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        resources.ApplyResources(Me.NameLabel, "NameLabel")
        Me.NameLabel.Name = "NameLabel"
        '
        'KeyLabel
        '
        resources.ApplyResources(Me.KeyLabel, "KeyLabel")
        Me.KeyLabel.Name = "KeyLabel"
        '
        'NameBox
        '
        resources.ApplyResources(Me.NameBox, "NameBox")
        Me.NameBox.Name = "NameBox"
        '
        'KeyBox
        '
        resources.ApplyResources(Me.KeyBox, "KeyBox")
        Me.KeyBox.Name = "KeyBox"
        '
        'OkButton
        '
        resources.ApplyResources(Me.OkButton, "OkButton")
        Me.OkButton.Name = "OkButton"
        '
        'CancelButton
        '
        resources.ApplyResources(Me.CancelButton, "CancelButton")
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Name = "CancelButton"
        '
        'LogoBox
        '
        resources.ApplyResources(Me.LogoBox, "LogoBox")
        Me.LogoBox.Image = IconProvider.Logo
        Me.LogoBox.InitialImage = IconProvider.Logo
        Me.LogoBox.Name = "LogoBox"
        Me.LogoBox.TabStop = False
        '
        'ItemsListBox
        '
        resources.ApplyResources(Me.ItemsListBox, "ItemsListBox")
        Me.ItemsListBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ItemsListBox.Items.AddRange(New Object() {resources.GetString("ItemsListBox.Items"), resources.GetString("ItemsListBox.Items1"), resources.GetString("ItemsListBox.Items2")})
        Me.ItemsListBox.Name = "ItemsListBox"
        Me.ItemsListBox.TabStop = False
        '
        'WebsiteLink
        '
        resources.ApplyResources(Me.WebsiteLink, "WebsiteLink")
        Me.WebsiteLink.Name = "WebsiteLink"
        Me.WebsiteLink.TabStop = True
        '
        'RegistrationForm
        '
        Me.AcceptButton = Me.OkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.Controls.Add(Me.WebsiteLink)
        Me.Controls.Add(Me.ItemsListBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.KeyBox)
        Me.Controls.Add(Me.NameBox)
        Me.Controls.Add(Me.KeyLabel)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.LogoBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RegistrationForm"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        CType(Me.LogoBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LogoBox As System.Windows.Forms.PictureBox
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents KeyLabel As System.Windows.Forms.Label
    Friend WithEvents NameBox As System.Windows.Forms.TextBox
    Friend WithEvents KeyBox As System.Windows.Forms.TextBox
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents ItemsListBox As System.Windows.Forms.ListBox
    Friend WithEvents WebsiteLink As System.Windows.Forms.LinkLabel

End Class
