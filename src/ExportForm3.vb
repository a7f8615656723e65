' Exports the checked tables to a text file the user picks, building each table's script blocks
' from MainForm methods. Load fills the checked list from AppHelpers.TableNames, restores the last
' path from settings and widens the form to fit it. Save truncates the file, then appends one
' table's blocks at a time. Grouped extra lines are held back and written at the end, after the
' optional summary.
Imports System.IO

Public Class ExportForm3
    ''' <summary>
    ''' Last script path from settings, or My Documents when none was stored; it seeds both the path
    ''' box and the browse dialog's folder.
    ''' </summary>
    Private msPath As String

    Private Sub btnExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BrowseButton.Click
        With SaveDialog
            ' msPath is normally a file path, so its parent folder is used unless the path itself
            ' is an existing directory.
            .InitialDirectory = If(Directory.Exists(msPath), msPath, Path.GetDirectoryName(msPath))
            .DefaultExt = "txt"
            .Filter = AppHelpers.Resources.GetString("TXTFILTER")
            .OverwritePrompt = True

            ' Any result other than Cancel counts as accepted.
            If .ShowDialog() <> DialogResult.Cancel Then
                My.Settings.ScriptFilename = .FileName
                My.Settings.Save()
                PathTextBox.Text = .FileName
                btnSave.Enabled = True
                updateform()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Only ever grows the form, never shrinks it; e.g. text 500 wide, box 300, form 400 gives 520
    ''' &gt; 300, so w = 400 + 200 + 20 = 620.
    ''' </summary>
    Private Sub updateform()
        Dim w As Integer
        Dim tSize As Size = TextRenderer.MeasureText(PathTextBox.Text, PathTextBox.Font)
        Dim lPadding As Integer = 20
        Dim iwidth As Integer = Me.Width
        Dim pwidth As Integer = PathTextBox.Size.Width

        If tSize.Width + lPadding > pwidth Then
            w = iwidth + (tSize.Width - pwidth) + lPadding
            ' The maximum is raised before Width is set so an older, smaller maximum cannot clamp
            ' the new width; equal minimum and maximum then lock the form at that size.
            Me.MaximumSize = New Size(w, Me.Height)
            Me.Width = w
            Me.MinimumSize = New Size(w, Me.Height)
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        ' Header line plus footer, with a newline only when the footer is non-empty; it ends every
        ' block and is passed to the MainForm builders.
        Dim MyString As New Text.StringBuilder
        MyString.AppendLine(HeaderTextBox.Text.Trim)
        MyString.Append(FooterTextBox.Text.Trim)
        If FooterTextBox.Text.Trim.Length > 0 Then
            MyString.AppendLine()
        End If

        Dim p As New Text.StringBuilder
        Dim sFilename As String
        Dim s() As String
        Dim IndexValue As Integer
        Dim sb As New Text.StringBuilder
        ExportProgress.Visible = True
        Cursor = Cursors.WaitCursor
        ExportProgress.Maximum = PageList.CheckedIndices.Count
        ' Empties the file first, since every later write appends.
        My.Computer.FileSystem.WriteAllText(PathTextBox.Text, String.Empty, False)
        ' Checked indices are also used as indexes into TableNames, so PageList must keep the
        ' order that the load handler adds items in.
        For Each IndexValue In PageList.CheckedIndices
            ' Maximum equals the checked count, so the bar reaches its end on the last table.
            ExportProgress.Value += 1
            p.Append("<dbdef name = " & AppHelpers.QuoteIdentifier(PageList.Items(IndexValue).ToString) & ">")
            s = AppHelpers.BuildRowStrings(AppHelpers.TableNames(IndexValue), String.Empty, String.Empty)
            ' Nothing after BuildRowStrings' own message (no open database): what was built is written.
            If s Is Nothing Then Exit For
            p.Append(String.Join(", ", s))
            p.Append(")").Append(MyString.ToString)
            If DetailCheck.Checked Then
                Dim sc() As String
                ' Chooses insert scripts or delimited rows; load sets this default from
                ' DatabaseType.
                If DetailOptionCheck.Checked Then
                    sc = My.Forms.MainForm.GenerateInsertScripts(AppHelpers.TableNames(IndexValue), MyString.ToString, String.Empty, String.Empty, String.Empty)
                Else
                    sc = My.Forms.MainForm.BuildDelimitedRows(AppHelpers.TableNames(IndexValue), MyString.ToString, String.Empty, String.Empty, String.Empty)
                End If

                If sc.Length > 0 Then
                    p.Append(String.Join(String.Empty, sc))
                End If
            End If
            If cbGeometries.Checked Then
                s = My.Forms.MainForm.FormatRows(AppHelpers.TableNames(IndexValue))
                If s.Length > 0 Then
                    ' The first field of the first row becomes the tablename attribute, then each
                    ' row drops everything up to its first comma; "roads, 12 34" gives "roads" and
                    ' "12 34". A row without a comma is kept whole, as IndexOf returns -1.
                    sFilename = s(0).Split(","c)(0).Trim
                    For cnt As Integer = 0 To s.Length - 1
                        s(cnt) = s(cnt).Substring(s(cnt).IndexOf(","c) + 1).Trim
                    Next
                    p.AppendFormat("<geomdef name ={0} tablename ={1}>", AppHelpers.QuoteIdentifier(AppHelpers.TableNames(IndexValue)), AppHelpers.QuoteIdentifier(sFilename))
                    p.Append(String.Join(", ", s))
                    p.Append(")").Append(MyString)
                End If
            End If
            If SignatureCheck.Checked Then
                s = My.Forms.MainForm.GroupRowsByKey(AppHelpers.TableNames(IndexValue), MyString.ToString)
                If s.Length > 0 Then
                    p.Append(String.Join(String.Empty, s))
                End If
            End If
            ' Writing and clearing p per table keeps only one table's text in memory.
            My.Computer.FileSystem.WriteAllText(PathTextBox.Text, p.ToString, True)
            p.Length = 0
            If ExtraCheck.Checked Then
                ' These lines collect in sb across all tables and reach the file only after the
                ' summary.
                s = My.Forms.MainForm.BuildGroupedLines(AppHelpers.TableNames(IndexValue), MyString.ToString)
                If s.Length > 0 Then
                    sb.Append(String.Join(String.Empty, s))
                End If
            End If
        Next

        If SummaryCheck.Checked Then
            s = My.Forms.MainForm.BuildObjectScripts(MyString.ToString)
            If Not s Is Nothing AndAlso s.Length > 0 Then
                p.Append(String.Join(String.Empty, s))
            End If
        End If
        p.Append(sb.ToString)
        ' This final append holds the summary and then the collected extra lines.
        My.Computer.FileSystem.WriteAllText(PathTextBox.Text, p.ToString, True)
        ExportProgress.Visible = False
        Cursor = Cursors.Default
        MessageBox.Show(AppHelpers.Resources.GetString("EXPORT_DONE"), String.Empty, MessageBoxButtons.OK)
        Close()
    End Sub

    Private Sub frmExport_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        For cnt As Integer = 0 To AppHelpers.TableNames.GetUpperBound(0)
            ' Every table starts checked.
            PageList.Items.Add(AppHelpers.TableNames(cnt), True)
        Next
        msPath = My.Settings.ScriptFilename
        If msPath = String.Empty Then
            msPath = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        End If
        PathTextBox.Text = msPath
        updateform()
        ' Insert scripts are off by default only when DatabaseType equals "3".
        DetailOptionCheck.Checked = Not (AppHelpers.DatabaseType.Equals("3"))
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SelectAllButton.Click
        For i As Integer = 0 To PageList.Items.Count - 1
            PageList.SetItemCheckState(i, CheckState.Checked)
        Next
    End Sub

    Private Sub btnClearAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeselectAllButton.Click
        For i As Integer = 0 To PageList.Items.Count - 1
            PageList.SetItemCheckState(i, CheckState.Unchecked)
        Next
    End Sub

    Private Sub txtFilename_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PathTextBox.TextChanged
        Try
            ' Save is allowed only when the parent folder exists and the path is not itself a
            ' folder. Invalid path characters make GetDirectoryName throw ArgumentException, which
            ' disables it.
            btnSave.Enabled = Directory.Exists(Path.GetDirectoryName(PathTextBox.Text)) AndAlso Not Directory.Exists(PathTextBox.Text)
        Catch ex As ArgumentException
            btnSave.Enabled = False
        End Try
    End Sub

    Private Sub DetailCheck_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DetailCheck.CheckedChanged
        ' The detail option matters only when details are exported.
        DetailOptionCheck.Visible = DetailCheck.Checked
    End Sub
End Class
