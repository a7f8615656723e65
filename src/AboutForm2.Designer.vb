<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm2
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm2))
        Me.MainPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.ContentPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.CopyrightLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.MainPanel.SuspendLayout()
        Me.ContentPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainPanel
        '
        Me.MainPanel.BackgroundImage = CType(IconProvider.AboutImage, System.Drawing.Image)
        resources.ApplyResources(Me.MainPanel, CallerValidator.GetText(319835071))
        Me.MainPanel.Controls.Add(Me.ContentPanel, 1, 1)
        Me.MainPanel.Controls.Add(Me.TitleLabel, 1, 0)
        Me.MainPanel.Name = CallerValidator.GetText(319835071)
        '
        'ContentPanel
        '
        resources.ApplyResources(Me.ContentPanel, CallerValidator.GetText(319835013))
        Me.ContentPanel.BackColor = System.Drawing.Color.Transparent
        Me.ContentPanel.Controls.Add(Me.VersionLabel, 0, 0)
        Me.ContentPanel.Controls.Add(Me.CopyrightLabel, 0, 1)
        Me.ContentPanel.Name = CallerValidator.GetText(319835013)
        '
        'VersionLabel
        '
        resources.ApplyResources(Me.VersionLabel, CallerValidator.GetText(319844987))
        Me.VersionLabel.BackColor = System.Drawing.Color.Transparent
        Me.VersionLabel.Name = CallerValidator.GetText(319844987)
        '
        'CopyrightLabel
        '
        resources.ApplyResources(Me.CopyrightLabel, CallerValidator.GetText(319834222))
        Me.CopyrightLabel.BackColor = System.Drawing.Color.Transparent
        Me.CopyrightLabel.Name = CallerValidator.GetText(319834222)
        '
        'TitleLabel
        '
        resources.ApplyResources(Me.TitleLabel, CallerValidator.GetText(319834238))
        Me.TitleLabel.BackColor = System.Drawing.Color.Transparent
        Me.TitleLabel.Name = CallerValidator.GetText(319834238)
        '
        'AboutForm2
        '
        resources.ApplyResources(Me, CallerValidator.GetText(319857366))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.MainPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = CallerValidator.GetText(319834181)
        Me.ShowInTaskbar = False
        Me.MainPanel.ResumeLayout(False)
        Me.ContentPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents MainPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ContentPanel As System.Windows.Forms.TableLayoutPanel

End Class
