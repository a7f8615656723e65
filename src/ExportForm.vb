<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes the base Dispose run even when disposing the component list throws.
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

    Private Label1 As System.Windows.Forms.Label
    Private optDBTable As System.Windows.Forms.RadioButton
    Private optDbDatadict As System.Windows.Forms.RadioButton
    Private Label2 As System.Windows.Forms.Label
    Private btnNext As System.Windows.Forms.Button
    Private btnCancel As System.Windows.Forms.Button
    Private dlgRLPfileopen As System.Windows.Forms.OpenFileDialog
    Private dlgRLPfilesave As System.Windows.Forms.SaveFileDialog
    Private btnLoadRLP As System.Windows.Forms.Button
    Private Label3 As System.Windows.Forms.Label
    Private chkDataCriteria As System.Windows.Forms.CheckBox
    Private txtFilter As System.Windows.Forms.TextBox
    Private Label4 As System.Windows.Forms.Label
    Private txtReportName As System.Windows.Forms.TextBox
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
    Private reportData As System.Data.DataSet = New System.Data.DataSet()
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

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
