' A Windows Forms dialog that shows the current database path and lets the user pick a second
' database file as a comparison target. On load, LabCurrent is filled from
' AppHelpers.DatabasePath. The select button works out a starting folder from settings, opens a
' file dialog, and puts the chosen path in LabTarget. Cancelling clears the target and disables
' ButCreateScript; a successful pick enables it only when LabScript already has text. The designer
' code makes ButCreateScript the accept button and starts RadFrom and ChkIncludeData checked.
Imports System.Data.SqlClient
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DiffScript
    Inherits System.Windows.Forms.Form

#Region " Variables & Declarations "
    Private protCurrentDBparams As Object
    Private prot_currentSDFtype As Object
    Private ProtCurrentDBstr As Object
    Private protCurrentFilter As Object
    Private prot_lookupTable As Object
    Private Prot_Sql As Object
    Private prot_lookupSql As Object

    Private DBFromNme As Object
    Private DBToNme As Object
    Private DBFrom As Object
    Private DBTo As Object
    Dim diffDataset As DataSet = New DataSet
    Dim cmdFrmFrom As String = String.Empty
    Dim cmdFrmTo As String = String.Empty
    Dim cmdDelFromTo As String = String.Empty
    Dim cmdUpdFromTo As String = String.Empty
    Dim cmdTblUpdate As String = String.Empty
    Dim cmdTblDelete As String = String.Empty
    Dim cmdTblInsert As String = String.Empty
    Dim cmdInsert As String = String.Empty
    Dim cmdDelete As String = String.Empty
    Dim cmdUpdate As String = String.Empty
    Dim cmdTbleCreate As String = String.Empty
    Dim cmdUniqueIndex As String = String.Empty
    Dim cmdNonUniqueIndex As String = String.Empty
    Dim FromDBColumnNames As String = String.Empty
    Dim ToDBColumnNames As String = String.Empty
    Dim ToDBParamNames As String = String.Empty
    ''' <summary>
    ''' An upper bound of 0 gives each of these arrays one element, and updateTables(2, 0) gives
    ''' three rows by one column.
    ''' </summary>
    Dim striptables(0) As String
    Dim striptableRows(0) As String
    Dim updateTables(2, 0) As String
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if disposing the component container
        ' throws.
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

#Region " Component Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DiffScript))
        Me.LabCurrent = New System.Windows.Forms.Label
        Me.RadTo = New System.Windows.Forms.RadioButton
        Me.RadFrom = New System.Windows.Forms.RadioButton
        Me.LabTarget = New System.Windows.Forms.Label
        Me.ButSelectDatabase = New System.Windows.Forms.Button
        Me.ButCreateScript = New System.Windows.Forms.Button
        Me.OpenFD = New System.Windows.Forms.OpenFileDialog
        Me.SaveFD = New System.Windows.Forms.SaveFileDialog
        Me.ButSave = New System.Windows.Forms.Button
        Me.LabScript = New System.Windows.Forms.Label
        Me.ChkIncludeData = New System.Windows.Forms.CheckBox
        Me.TxtSep1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtSep2 = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PB1 = New System.Windows.Forms.ProgressBar
        Me.LabProcess = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LabCurrent
        '
        resources.ApplyResources(Me.LabCurrent, "LabCurrent")
        Me.LabCurrent.Name = "LabCurrent"
        '
        'RadTo
        '
        resources.ApplyResources(Me.RadTo, "RadTo")
        Me.RadTo.Name = "RadTo"
        Me.RadTo.UseVisualStyleBackColor = True
        '
        'RadFrom
        '
        resources.ApplyResources(Me.RadFrom, "RadFrom")
        Me.RadFrom.Checked = True
        Me.RadFrom.Name = "RadFrom"
        Me.RadFrom.TabStop = True
        Me.RadFrom.UseVisualStyleBackColor = True
        '
        'LabTarget
        '
        resources.ApplyResources(Me.LabTarget, "LabTarget")
        Me.LabTarget.Name = "LabTarget"
        '
        'ButSelectDatabase
        '
        resources.ApplyResources(Me.ButSelectDatabase, "ButSelectDatabase")
        Me.ButSelectDatabase.Name = "ButSelectDatabase"
        Me.ButSelectDatabase.UseVisualStyleBackColor = True
        '
        'ButCreateScript
        '
        resources.ApplyResources(Me.ButCreateScript, "ButCreateScript")
        Me.ButCreateScript.Name = "ButCreateScript"
        Me.ButCreateScript.UseVisualStyleBackColor = True
        '
        'OpenFD
        '
        Me.OpenFD.FileName = "OpenFD"
        resources.ApplyResources(Me.OpenFD, "OpenFD")
        '
        'SaveFD
        '
        resources.ApplyResources(Me.SaveFD, "SaveFD")
        '
        'ButSave
        '
        resources.ApplyResources(Me.ButSave, "ButSave")
        Me.ButSave.Name = "ButSave"
        Me.ButSave.UseVisualStyleBackColor = True
        '
        'LabScript
        '
        resources.ApplyResources(Me.LabScript, "LabScript")
        Me.LabScript.Name = "LabScript"
        '
        'ChkIncludeData
        '
        resources.ApplyResources(Me.ChkIncludeData, "ChkIncludeData")
        Me.ChkIncludeData.Checked = True
        Me.ChkIncludeData.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkIncludeData.Name = "ChkIncludeData"
        Me.ChkIncludeData.UseVisualStyleBackColor = True
        '
        'TxtSep1
        '
        resources.ApplyResources(Me.TxtSep1, "TxtSep1")
        Me.TxtSep1.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("TxtSep1.AutoCompleteCustomSource")})
        Me.TxtSep1.Name = "TxtSep1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'TxtSep2
        '
        resources.ApplyResources(Me.TxtSep2, "TxtSep2")
        Me.TxtSep2.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("TxtSep2.AutoCompleteCustomSource")})
        Me.TxtSep2.Name = "TxtSep2"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'PB1
        '
        resources.ApplyResources(Me.PB1, "PB1")
        Me.PB1.Name = "PB1"
        '
        'LabProcess
        '
        resources.ApplyResources(Me.LabProcess, "LabProcess")
        Me.LabProcess.Name = "LabProcess"
        '
        'DiffScript
        '
        Me.AcceptButton = Me.ButCreateScript
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LabProcess)
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TxtSep2)
        Me.Controls.Add(Me.TxtSep1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ChkIncludeData)
        Me.Controls.Add(Me.ButSave)
        Me.Controls.Add(Me.LabScript)
        Me.Controls.Add(Me.ButCreateScript)
        Me.Controls.Add(Me.ButSelectDatabase)
        Me.Controls.Add(Me.LabTarget)
        Me.Controls.Add(Me.RadFrom)
        Me.Controls.Add(Me.RadTo)
        Me.Controls.Add(Me.LabCurrent)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DiffScript"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Declaring the controls WithEvents is what lets the Handles clauses below bind to their
    ''' events.
    ''' </summary>
    Friend WithEvents LabCurrent As System.Windows.Forms.Label
    Friend WithEvents RadTo As System.Windows.Forms.RadioButton
    Friend WithEvents RadFrom As System.Windows.Forms.RadioButton
    Friend WithEvents LabTarget As System.Windows.Forms.Label
    Friend WithEvents ButSelectDatabase As System.Windows.Forms.Button
    Friend WithEvents ButCreateScript As System.Windows.Forms.Button
    Friend WithEvents OpenFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButSave As System.Windows.Forms.Button
    Friend WithEvents LabScript As System.Windows.Forms.Label
    Friend WithEvents ChkIncludeData As System.Windows.Forms.CheckBox
    Friend WithEvents TxtSep1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtSep2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabProcess As System.Windows.Forms.Label
#End Region

#Region " Diff Script logic "
    Private Sub ButSelectDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSelectDatabase.Click
        Dim localFilename As String

        ' Appending "" turns a Nothing setting into an empty string, so both Nothing and empty
        ' fall through to the Else branch.
        If (SettingsAccess.Settings.DefaultDatabaseLoc() & "") <> "" Then
            localFilename = SettingsAccess.Settings.DefaultDatabaseLoc
        Else
            'Display Database open box
            localFilename = SettingsAccess.Settings.filename
            If localFilename = String.Empty Then
                ' With no default location and no stored file name, the dialog starts in an "SDF
                ' Database" folder under My Documents.
                localFilename = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\SDF Database"
            End If
        End If

        With OpenFD
            .Title = AppHelpers.Resources.GetString("Load_Database")
            ' Clearing FileName stops the previous pick from prefilling the dialog.
            .FileName = String.Empty
            ' An existing file's path gives its folder, so "C:\Data\a.sdf" opens in "C:\Data". Any
            ' other value, including a folder, is used as the directory unchanged.
            .InitialDirectory = If(IO.File.Exists(localFilename), IO.Path.GetDirectoryName(localFilename), localFilename)
            .Filter = AppHelpers.Resources.GetString("Load_Database_Files")
            .DefaultExt = "sdp"

            ' On cancel, the target is wiped and script creation is disabled, so a script cannot
            ' be built against an earlier target.
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Me.LabTarget.Text = String.Empty
                Me.ButCreateScript.Enabled = False
                Exit Sub
            End If
            Me.LabTarget.Text = Me.OpenFD.FileName
        End With

        ' With an empty LabScript, the Enabled state of ButCreateScript is left as it was.
        If Me.LabScript.Text.Length > 0 Then
            Me.ButCreateScript.Enabled = True
        End If
    End Sub

    Private Sub DiffScript_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LabCurrent shows the current database, which is the side the target is compared with.
        Me.LabCurrent.Text = AppHelpers.DatabasePath
    End Sub

    ''' <summary>
    ''' Without a Handles clause, this closes the form only when attached to an event with
    ''' AddHandler.
    ''' </summary>
    Private Sub CancelDiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

#End Region

End Class
