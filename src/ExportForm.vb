<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even when disposing the component list throws.
        Try
            ' The disposing flag is False when called from a finalizer, and then only the base
            ' cleanup runs. InitializeComponent never assigns components, so it stays Nothing and
            ' this Dispose call is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Dispose also disposes the controls added to the form's Controls collection
            ' in InitializeComponent.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field is assigned only in InitializeComponent, which takes its text, position
    ''' and size from the form's resources through ApplyResources rather than from code.
    ''' </summary>
    Private Label1 As System.Windows.Forms.Label
    Private optDBTable As System.Windows.Forms.RadioButton
    Private optDbDatadict As System.Windows.Forms.RadioButton
    Private Label2 As System.Windows.Forms.Label
    Private btnNext As System.Windows.Forms.Button
    ''' <summary>
    ''' btnCancel is the form's CancelButton, so pressing Esc clicks it. Both it and btnClose set
    ''' DialogResult to Cancel, which closes a modally shown form without any click handler.
    ''' </summary>
    Private btnCancel As System.Windows.Forms.Button
    Private dlgRLPfileopen As System.Windows.Forms.OpenFileDialog
    Private dlgRLPfilesave As System.Windows.Forms.SaveFileDialog
    Private btnLoadRLP As System.Windows.Forms.Button
    Private Label3 As System.Windows.Forms.Label
    Private chkDataCriteria As System.Windows.Forms.CheckBox
    Private txtFilter As System.Windows.Forms.TextBox
    Private Label4 As System.Windows.Forms.Label
    Private txtReportName As System.Windows.Forms.TextBox
    ''' <summary>
    ''' pgbRLP and lblMessage are added to this panel rather than to the form, so they move, hide
    ''' and lay out together with it.
    ''' </summary>
    Private pnlInfo As System.Windows.Forms.Panel
    Private pgbRLP As System.Windows.Forms.ProgressBar
    Private lblMessage As System.Windows.Forms.Label
    Private btnStartReport As System.Windows.Forms.Button
    Private btnClose As System.Windows.Forms.Button
    Private chkEvalDDFunctions As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The report objects are typed Object, so every member call on them is late-bound and checked
    ''' only at run time.
    ''' </summary>
    Private reportApplication As Object
    Private reportDocument As Object
    Private reportDatabase As Object
    Private reportTables As Object
    Private reportTable As Object
    Private reportFields As Object
    Private reportField As Object
    Private reportSections As Object
    Private reportSection As Object
    Private reportObjects As Object
    Private reportObject As Object
    ''' <summary>
    ''' reportData is created with the form, so it is never Nothing before data is loaded.
    ''' </summary>
    Private reportData As System.Data.DataSet = New System.Data.DataSet()
    ''' <summary>
    ''' Starting these strings at String.Empty lets Length checks and concatenation work without
    ''' testing for Nothing first.
    ''' </summary>
    Private tableName As String = String.Empty
    Private filterText As String = String.Empty
    Private reportName As String = String.Empty
    Private layoutFile As String = String.Empty
    Private outputFile As String = String.Empty
    Private selectCommand As String = String.Empty
    Private whereClause As String = String.Empty
    Private orderClause As String = String.Empty
    Private fieldList As String = String.Empty
    Private keyColumn As String = String.Empty
    Private keyValue As String = String.Empty
    Private groupColumn As String = String.Empty
    Private sortColumn As String = String.Empty
    Private dictionaryTable As String = String.Empty
    Private captionText As String = String.Empty
    Private statusText As String = String.Empty
    Private templateFile As String = String.Empty
    ''' <summary>
    ''' Unlike the strings above, lastError has no initializer and stays Nothing until assigned.
    ''' </summary>
    Private lastError As String
    ''' <summary>
    ''' Both arrays start with one slot holding Nothing, not empty, so Length is 1 before anything
    ''' is stored.
    ''' </summary>
    Private selectedTables As String() = New String(0) {}
    Private selectedColumns As String() = New String(0) {}
    ''' <summary>
    ''' Bounds (1, 0) give two rows by one column.
    ''' </summary>
    Private columnMap As String(,) = New String(1, 0) {}
    Private isRunning As Boolean = False

    ''' <summary>
    ''' Field initializers run before this body, so every field above already holds its starting
    ''' value when InitializeComponent builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optDBTable = New System.Windows.Forms.RadioButton()
        Me.optDbDatadict = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dlgRLPfileopen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgRLPfilesave = New System.Windows.Forms.SaveFileDialog()
        Me.btnLoadRLP = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkDataCriteria = New System.Windows.Forms.CheckBox()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtReportName = New System.Windows.Forms.TextBox()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.pgbRLP = New System.Windows.Forms.ProgressBar()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnStartReport = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkEvalDDFunctions = New System.Windows.Forms.CheckBox()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'optDBTable
        '
        resources.ApplyResources(Me.optDBTable, "optDBTable")
        Me.optDBTable.Name = "optDBTable"
        '
        'optDbDatadict
        '
        resources.ApplyResources(Me.optDbDatadict, "optDbDatadict")
        Me.optDbDatadict.Name = "optDbDatadict"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnNext
        '
        resources.ApplyResources(Me.btnNext, "btnNext")
        Me.btnNext.Name = "btnNext"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        '
        'btnLoadRLP
        '
        resources.ApplyResources(Me.btnLoadRLP, "btnLoadRLP")
        Me.btnLoadRLP.Name = "btnLoadRLP"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'chkDataCriteria
        '
        resources.ApplyResources(Me.chkDataCriteria, "chkDataCriteria")
        Me.chkDataCriteria.Name = "chkDataCriteria"
        '
        'txtFilter
        '
        resources.ApplyResources(Me.txtFilter, "txtFilter")
        Me.txtFilter.Name = "txtFilter"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'txtReportName
        '
        resources.ApplyResources(Me.txtReportName, "txtReportName")
        Me.txtReportName.Name = "txtReportName"
        '
        'pnlInfo
        '
        resources.ApplyResources(Me.pnlInfo, "pnlInfo")
        Me.pnlInfo.Controls.Add(Me.pgbRLP)
        Me.pnlInfo.Controls.Add(Me.lblMessage)
        Me.pnlInfo.Name = "pnlInfo"
        '
        'pgbRLP
        '
        resources.ApplyResources(Me.pgbRLP, "pgbRLP")
        Me.pgbRLP.Name = "pgbRLP"
        '
        'lblMessage
        '
        resources.ApplyResources(Me.lblMessage, "lblMessage")
        Me.lblMessage.Name = "lblMessage"
        '
        'btnStartReport
        '
        resources.ApplyResources(Me.btnStartReport, "btnStartReport")
        Me.btnStartReport.Name = "btnStartReport"
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Name = "btnClose"
        '
        'chkEvalDDFunctions
        '
        resources.ApplyResources(Me.chkEvalDDFunctions, "chkEvalDDFunctions")
        Me.chkEvalDDFunctions.Name = "chkEvalDDFunctions"
        '
        'ExportForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.optDBTable)
        Me.Controls.Add(Me.optDbDatadict)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnNext)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnLoadRLP)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.chkDataCriteria)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.btnStartReport)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.chkEvalDDFunctions)
        Me.Name = "ExportForm"
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
