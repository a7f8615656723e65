' Copies or exports a database file to a chosen destination path, with a chosen region locale and
' options, by driving engine objects that are late-bound through CallByName. Load fills the paths,
' password boxes and a de-duplicated locale list from AppHelpers. The browse buttons change the
' source and destination paths. EditConnectionForm_Resize then syncs the controls to the current
' state. The dataTypeName field is set from the source file's version in Load and BrowseButton;
' the save handler, EditConnectionForm_Resize and IndexTemp read it. Saving opens a second engine
' instance to test the connection before the export runs.
Imports System.Globalization
Imports System.IO
Imports System.Text

Public NotInheritable Class ExportForm2

	''' <summary>
	''' Engine instance used only to open and check the source connection in the save handler; it is
	''' replaced on each save.
	''' </summary>
	Private sdeEngine As Object

	''' <summary>
	''' LCID chosen on this form, kept as text; it reaches AppHelpers.LocaleIdentifier only when the
	''' destination equals the source.
	''' </summary>
	Private cultureId As String

	''' <summary>
	''' Version string of the source file from AppHelpers.GetDatabaseVersion; it picks the engine
	''' assembly and the format choices.
	''' </summary>
	Private dataTypeName As String


#Region "Constructor - Destructor"

	Public Sub New()

		' Taken before Load runs, so a locale that Load later writes to AppHelpers is not copied
		' here unless the user picks from LocaleBox.
		Me.cultureId = AppHelpers.LocaleIdentifier

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub

#End Region

#Region "Form Events"

#Region "Save"

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        ' Separate from sdeEngine: both come from the same assembly, but only this one performs
        ' the export.
        Dim engine As Object

        ' Only the versions that match a case get engines; every other version shows a message and
        ' aborts the save.
        Select Case Me.dataTypeName

            Case ""
                engine = AppHelpers.PrimaryAssembly.CreateInstance("")
                Me.sdeEngine = AppHelpers.PrimaryAssembly.CreateInstance("")

            Case ""
                engine = AppHelpers.SecondaryAssembly.CreateInstance("")
                Me.sdeEngine = AppHelpers.SecondaryAssembly.CreateInstance("")

            Case ""
                engine = AppHelpers.TertiaryAssembly.CreateInstance("")
                Me.sdeEngine = AppHelpers.TertiaryAssembly.CreateInstance("")

            Case ""
                MessageBox.Show(String.Format(AppHelpers.Resources.GetString(""), Environment.NewLine & Me.FilePathLabel.Text & Environment.NewLine), AppHelpers.Resources.GetString(""), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return

            Case Else
                MessageBox.Show(AppHelpers.Resources.GetString("") & AppHelpers.GetDatabaseVersion(Me.FilePathLabel.Text), String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return

        End Select

        ' Opens the source with sdeEngine first, so a bad password shows up before the export
        ' starts.
        Try
            CallByName(Me.sdeEngine, "", CallType.Let, "" & Me.FilePathLabel.Text & "" & Me.FilePathBox.Text & "" & AppHelpers.LocaleIdentifier & "")
            ' Opens only when the reported state is Closed, so an already open connection is not
            ' opened twice.
            If CallByName(Me.sdeEngine, "", CallType.Get) = ConnectionState.Closed Then
                CallByName(Me.sdeEngine, "", CallType.Method)
            End If
            CallByName(Me.sdeEngine, "", CallType.Method)
        Catch ex As Exception
            ' Matching message fragments are treated as password failures: the user is asked for a
            ' password and the save continues, so the new FilePathBox text goes into the
            ' connection string below. Any other error ends the save.
            If ex.Message.StartsWith("") OrElse ex.Message.StartsWith("") OrElse ex.Message.Contains("") OrElse ex.Message.Contains("") OrElse ex.Message.Contains("") OrElse ex.Message.Contains("") OrElse ex.Message.Contains("") OrElse ex.Message.Contains("") OrElse ex.Message.Contains("") OrElse ex.Message.Contains("") Then
                Me.FilePathBox.Text = InputBox(AppHelpers.Resources.GetString(""), Path.GetFileName(Me.FilePathLabel.Text), String.Empty, -1, -1)
            Else
                MessageBox.Show(ex.Message, AppHelpers.Resources.GetString(""), MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return
            End If
        End Try

        ' Rebuilt after the try block so that it picks up a password entered in the prompt.
        Dim connectionString As String = "" & Me.FilePathLabel.Text & "" & Me.FilePathBox.Text & "" & AppHelpers.LocaleIdentifier & ""
        CallByName(engine, "", CallType.Let, connectionString)

        Dim options As New StringBuilder()
        If Me.CompressCheck.Checked Then
            options.Append("")
        Else
            options.Append("")
        End If

        ' Format text is added to the options only for the versions this check allows.
        If Me.FormatBox.Text <> "" Then
            options.Append("")
            If Me.dataTypeName <> "" Then
                If Me.FormatBox.Text = "" Then
                    options.Append("")
                Else
                    options.Append("" & Me.FormatBox.Text.ToLower() & "")
                End If
            End If
        End If

        Try
            If Me.TargetBox.Text.Trim().Length = 0 Then
                ' With a blank TargetBox the command leaves out that box's text.
                CallByName(engine, "EditConnectionForm", CallType.Method, "" & Me.PathLabel.Text & "" & Me.cultureId & "" & options.ToString())
            Else
                CallByName(engine, "EditConnectionForm", CallType.Method, "" & Me.PathLabel.Text & "" & Me.TargetBox.Text & "" & Me.cultureId & "" & options.ToString())
            End If
        Finally
            ' Runs even when the export throws; the exception still propagates, so the steps below
            ' are skipped.
            CallByName(engine, "", CallType.Method)
        End Try

        ' Compared after trimming, so exporting over the source file also makes the chosen locale
        ' the shared one.
        If Me.FilePathLabel.Text.Trim() = Me.PathLabel.Text.Trim() Then
            AppHelpers.LocaleIdentifier = Me.cultureId
        End If

        My.Forms.MainForm.RebuildTree()
        Me.Close()

    End Sub

#End Region

#Region "Form Load"  '0

	Private Sub EditConnectionForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Source and destination both start at the current database path, so Save is enabled as
        ' soon as a database is open.
        Me.FilePathLabel.Text = If(AppHelpers.DatabasePath, String.Empty)
        Me.PathLabel.Text = If(AppHelpers.DatabasePath, String.Empty)

        Me.FilePathBox.Text = If(AppHelpers.DatabasePassword, String.Empty)
        Me.TargetBox.Text = If(AppHelpers.DatabasePassword, String.Empty)

        Dim cultureList As New List(Of String)()
        Dim cultures As CultureInfo() = CultureInfo.GetCultures(CultureTypes.AllCultures)
        ' Neutral cultures and the invariant culture are skipped, since RegionInfo needs a
        ' specific culture.
        For Each culture As CultureInfo In (cultures.Where(Function(x) Not x.IsNeutralCulture AndAlso (Not (x.LCID = CultureInfo.InvariantCulture.LCID))).ToArray())
            Try

                Dim nativeName As String = New RegionInfo(culture.LCID).NativeName
                ' The first culture with a given region native name wins, so regions shared by
                ' several cultures appear once.
                If Not cultureList.Contains(nativeName) Then
                    cultureList.Add(nativeName)
                    Me.LocaleBox.Items.Add(New CultureItem(culture.LCID, nativeName))
                End If
            Catch exception As CultureNotFoundException
            End Try
        Next


        ' A value of -1 means no stored value; any other value replaces the shared locale.
        Dim cultureIded As Integer = AppHelpers.ReadIntProperty()
        If cultureIded <> -1 Then
            AppHelpers.LocaleIdentifier = CStr(cultureIded)
        End If

        Me.RegionLabel.Text = "LCID=" & AppHelpers.LocaleIdentifier
        ' LocaleIdentifier must hold a numeric LCID that RegionInfo accepts at this point.
        Dim rif As New RegionInfo(CInt(AppHelpers.LocaleIdentifier))
        Me.LocaleBox.Text = rif.NativeName


        Me.dataTypeName = AppHelpers.GetDatabaseVersion(Me.FilePathLabel.Text)
        Me.CompressCheck.Checked = AppHelpers.HasEnabledProperty()

        ' A plain method call, not a Resize event handler; it syncs the controls to the loaded
        ' version.
        Me.EditConnectionForm_Resize()

    End Sub

#End Region

#Region "Browse"  '1

    Private Sub BtnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrowseButton.Click

        With Me.FileDialog
            .Title = AppHelpers.Resources.GetString("")
            .Filter = AppHelpers.Resources.GetString("")
            .InitialDirectory = AppHelpers.DatabasePath
            .DefaultExt = ""
            .AddExtension = True
            .FileName = AppHelpers.DatabasePath
        End With

        ' Any result other than Cancel is accepted as a choice; the version is re-read because the
        ' engine choice depends on it.
        If Me.FileDialog.ShowDialog() <> DialogResult.Cancel Then

            Me.FilePathLabel.Text = Me.FileDialog.FileName

            Me.dataTypeName = AppHelpers.GetDatabaseVersion(Me.FilePathLabel.Text)

        End If

        Me.EditConnectionForm_Resize()

    End Sub

#End Region

#Region "Browse Save As"  '2

    Private Sub BtnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestButton.Click

        With My.Forms.MainForm.ExportDialog
            .Reset()
            .AddExtension = True
            .DefaultExt = ""
            .Filter = AppHelpers.Resources.GetString("")
            ' A null or empty path is passed through as it stands; otherwise the dialog opens in
            ' the database's folder.
            .InitialDirectory = If(String.IsNullOrEmpty(AppHelpers.DatabasePath), AppHelpers.DatabasePath, Path.GetDirectoryName(AppHelpers.DatabasePath))
            .Title = AppHelpers.Resources.GetString("")
            .OverwritePrompt = True
        End With

        If My.Forms.MainForm.ExportDialog.ShowDialog() <> DialogResult.Cancel Then

            Me.PathLabel.Text = My.Forms.MainForm.ExportDialog.FileName

        End If

        Me.EditConnectionForm_Resize()
    End Sub

#End Region

#Region "CancelClick"  '3

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles CancelButton.Click

        Me.Close()

    End Sub

#End Region

#Region "Locale SelectedIndexChanged"

    Private Sub LocaleBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LocaleBox.SelectedIndexChanged

        ' Every LocaleBox item is a CultureItem added in Load, so the cast holds.
        Dim item As CultureItem = CType(Me.LocaleBox.SelectedItem, CultureItem)
        Me.cultureId = CStr(item.Lcid)
        Me.RegionLabel.Text = "LCID=" & Me.cultureId

    End Sub

#End Region

#End Region

#Region "Method"

#Region "EditConnectionForm_Resize"  '4

	''' <summary>
	''' Re-run after Load and after each browse so that the checkbox, the format box and Save match
	''' the current paths and version.
	''' </summary>
	Private Sub EditConnectionForm_Resize()

		If Me.dataTypeName = "" Then

			' Cleared as well as hidden, so a hidden checkbox never adds the compress option on
			' save.
			Me.CompressCheck.Checked = False

            Me.CompressCheck.Visible = False

		Else

            Me.CompressCheck.Visible = True

		End If

		Me.IndexTemp()

        ' Save needs both a source and a destination that are non-blank after trimming.
        Me.SaveButton.Enabled = (Me.PathLabel.Text.Trim().Length > 0) AndAlso (Me.FilePathLabel.Text.Trim().Length > 0)

	End Sub

#End Region


#Region "IndexTemp"  '6

    ''' <summary>
    ''' Rebuilds the FormatBox items and enabled state from TargetBox and dataTypeName; it also runs
    ''' on every TargetBox edit.
    ''' </summary>
    Private Sub IndexTemp()

        ' A blank TargetBox forces a fixed first item and locks the box, so no format is chosen in
        ' that case.
        If Me.TargetBox.Text.Trim().Length = 0 Then

            If Me.FormatBox.Items.Contains("") Then
            Else
                Me.FormatBox.Items.Insert(0, "")
            End If

            Me.FormatBox.Text = ""
            Me.FormatBox.Enabled = False

        Else

            If Me.FormatBox.Text = "" Then
                Me.FormatBox.Text = ""
            End If

            ' Each version adds or removes its own items; the box is re-enabled only while
            ' TargetBox has text.
            Select Case Me.dataTypeName

                Case ""
                    Me.FormatBox.Enabled = False
                    If Me.FormatBox.Text = "" OrElse Me.FormatBox.Text = "" Then
                        Me.FormatBox.Text = ""
                    End If

                Case ""

                    If Not Me.FormatBox.Items.Contains("") Then
                        Me.FormatBox.Items.Add("")
                    End If

                    Me.FormatBox.Items.Remove("")

                    If Me.TargetBox.Text.Trim().Length > 0 Then
                        Me.FormatBox.Enabled = True
                    End If

                Case ""

                    If Me.FormatBox.Text = "" Then
                        Me.FormatBox.Text = ""
                    End If

                    If Me.FormatBox.Items.Contains("") Then
                        Me.FormatBox.Items.Remove("")
                    End If

                    Me.FormatBox.Items.Remove("")

                    If Me.TargetBox.Text.Trim().Length > 0 Then
                        Me.FormatBox.Enabled = True
                    End If

            End Select

        End If

    End Sub

#End Region

#Region "ComboItem"  '5

    ''' <summary>
    ''' List item for LocaleBox that pairs an LCID with the region name shown to the user.
    ''' </summary>
    Public NotInheritable Class CultureItem

        Public Lcid As Integer
        Public NativeName As String

        Public Sub New(ByVal value As Integer, ByVal name As String)

            Me.Lcid = value
            Me.NativeName = name

        End Sub

        ''' <summary>
        ''' The combo box displays ToString, so the user sees the native name.
        ''' </summary>
        Public Overrides Function ToString() As String

            Return Me.NativeName

        End Function

    End Class

#End Region

#End Region

#Region "Target TextChanged"

    ''' <summary>
    ''' Keeps the format choices in step with TargetBox as the user types.
    ''' </summary>
    Private Sub TargetBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TargetBox.TextChanged
        Me.IndexTemp()
    End Sub

#End Region

#Region "FitWidth"   '7

    ''' <summary>
    ''' Widens the form when the longer path label plus a fixed allowance does not fit the group.
    ''' For example, a 400 px label, the 185 allowance and a 500 px group give 585 &gt; 500, so a
    ''' 600 px form becomes 685, growing by the 85 px shortfall.
    ''' </summary>
    Private Sub FitWidth()
        Dim txtWidth As Integer = Math.Max(Me.FilePathLabel.PreferredSize.Width, Me.PathLabel.PreferredSize.Width)
        Dim labelWidth As Integer = 185
        Dim groupWidth As Integer = Me.FileGroup.Width
        If txtWidth + labelWidth > groupWidth Then
            Dim newWidth As Integer = txtWidth + labelWidth - groupWidth + Me.Width
            Me.Width = newWidth
        End If
    End Sub

#End Region

#Region "FilePath TextChanged"   '8

    ''' <summary>
    ''' Each path change can lengthen the label, so the width is checked again.
    ''' </summary>
    Private Sub FilePath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles FilePathLabel.TextChanged
        Me.FitWidth()
    End Sub
#End Region

#Region "Name TextChanged"   '9

    Private Sub Name_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PathLabel.TextChanged
        Me.FitWidth()
    End Sub
#End Region

#Region "Form_Shown"   '10

    ''' <summary>
    ''' Also run once the form is shown, since the labels filled in Load may already be too wide.
    ''' </summary>
    Private Sub EditConnectionForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Me.FitWidth()
    End Sub

#End Region
End Class
