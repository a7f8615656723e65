' Builds a SQL script file from the tables the user checks in a list. Load fills the list from
' Tables with every entry checked, restores the last script path from RegEd, and picks a start
' folder. Browse saves the chosen filename back through RegEd. OK then writes, for each checked
' table, a CREATE TABLE statement and, when their boxes are ticked, its data, primary key and
' indexes; foreign keys are written once at the end. The file is emptied first and then appended
' to after each table, so the builder only ever holds one table's text.
Imports System.IO

Public Class Script

    Dim ScriptDir As String


    Private Sub ButBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButBrowse.Click

        SaveFD.InitialDirectory = ScriptDir
        SaveFD.DefaultExt = ".sql"
        SaveFD.Filter = RS.GetString("FilterScript")
        SaveFD.OverwritePrompt = True

        ' Only a confirmed choice is stored; setting the text box also fires TextChanged, but OK
        ' is then enabled directly anyway.
        If SaveFD.ShowDialog <> DialogResult.Cancel Then
            RegEd.ScriptFilename = SaveFD.FileName
            RegEd.Save()
            TxtScriptFile.Text = SaveFD.FileName
            ButOK.Enabled = True
        End If

    End Sub

    Private Sub ButOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButOK.Click
        ' Separator put after each statement: the first box, a line break, then the second box
        ' plus a line break only if it isn't blank. For example, ";" and "GO" give ";" newline
        ' "GO" newline, while ";" and "" give ";" newline.
        Dim Sep As String = TxtSep1.Text.Trim & Environment.NewLine & TxtSep2.Text.Trim

        If TxtSep2.Text.Trim.Length > 0 Then
            Sep &= Environment.NewLine
        End If

        Dim MySB As New Text.StringBuilder
        Dim i, j As Integer
        Dim CreateDetails() As String
        Dim KeyDetails() As String
        Dim Data() As String
        Dim IndexDetails() As String
        Dim FKDetails() As String

        PBar.Visible = True
        Me.Cursor = Cursors.WaitCursor

        PBar.Maximum = CListTables.CheckedIndices.Count
        ' Empties the file, since every later write appends.
        My.Computer.FileSystem.WriteAllText(TxtScriptFile.Text, String.Empty, False)


        ' Checked list positions match indexes into Tables because Load added the items in the
        ' same order.
        For Each i In CListTables.CheckedIndices
            PBar.Value += 1

            MySB.Append("CREATE TABLE [" & FixIdentifier(CListTables.Items.Item(i).ToString) & "] (")
            CreateDetails = SDFTools.GetScriptDetails(Tables(i))
            For j = 0 To CreateDetails.GetUpperBound(0)
                MySB.Append(CreateDetails(j) & ", ")
            Next
            ' Drops the ", " that the loop left after the last column.
            MySB.Remove(MySB.Length - 2, 2)
            MySB.Append(")")
            MySB.Append(Sep)

            If ChkData.Checked = True Then
                Data = SDFTools.GetData(Tables(i), Sep, String.Empty, String.Empty, String.Empty)
                If Data.Length > 0 Then
                    For j = 0 To Data.GetUpperBound(0)
                        MySB.Append(Data(j))
                    Next
                End If
            End If

            If ChkPK.Checked Then
                KeyDetails = SDFTools.GetkeyDetails(Tables(i))
                If KeyDetails.Length > 0 Then
                    ' The constraint name is PK_ plus the table name, so table Orders gives
                    ' [PK_Orders].
                    MySB.Append("ALTER TABLE [" & FixIdentifier(Tables(i)) & "] ADD CONSTRAINT [PK_" & FixIdentifier(Tables(i)) & "] PRIMARY KEY (")
                    For j = 0 To KeyDetails.GetUpperBound(0)
                        MySB.Append(KeyDetails(j) & ", ")
                    Next
                    MySB.Remove(MySB.Length - 2, 2)
                    MySB.Append(")")
                    MySB.Append(Sep)
                End If
            End If


            If ChkInd.Checked Then
                IndexDetails = SDFTools.GetIndexDetails(Tables(i), Sep)
                If IndexDetails.Length > 0 Then
                    For j = 0 To IndexDetails.GetUpperBound(0)
                        MySB.Append(IndexDetails(j))
                    Next
                End If
            End If

            ' Appends this table's text and clears the builder so the next table starts empty.
            My.Computer.FileSystem.WriteAllText(TxtScriptFile.Text, MySB.ToString, True)

            MySB.Length = 0
        Next


        ' Foreign keys come after every table has been created, so each referenced table already
        ' exists when the script runs.
        If ChkCon.Checked Then
            FKDetails = SDFTools.GetFKDetails(Sep)
            If Not FKDetails Is Nothing AndAlso FKDetails.Length > 0 Then
                For j = 0 To FKDetails.GetUpperBound(0)
                    MySB.Append(FKDetails(j))
                Next
            End If
        End If


        ' Runs even when foreign keys are skipped; appending the empty builder leaves the file
        ' unchanged.
        My.Computer.FileSystem.WriteAllText(TxtScriptFile.Text, MySB.ToString, True)

        PBar.Visible = False
        Me.Cursor = Cursors.Default
        MsgBox(RS.GetString("ScriptingOK"), MsgBoxStyle.OkOnly, String.Empty)

        Me.Close()

    End Sub

    Private Sub Script_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer

        CListTables.Items.Clear()

        For i = 0 To Tables.GetUpperBound(0)
            CListTables.Items.Add(Tables(i), True)
        Next i

        ' Starts the dialog in the folder of the last script, falling back to My Documents when
        ' there is none.
        If RegEd.ScriptFilename <> String.Empty Then ScriptDir = Path.GetDirectoryName(RegEd.ScriptFilename)
        If ScriptDir = String.Empty Then ScriptDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        'defaults..
        TxtScriptFile.Text = RegEd.ScriptFilename
    End Sub

    Private Sub ButSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButSelect.Click
        Dim i As Integer


        For i = 0 To CListTables.Items.Count - 1
            CListTables.SetItemCheckState(i, CheckState.Checked)
        Next

    End Sub

    Private Sub ButClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButClear.Click
        Dim i As Integer

        For i = 0 To CListTables.Items.Count - 1
            CListTables.SetItemCheckState(i, CheckState.Unchecked)
        Next
    End Sub

    Private Sub TxtScriptFile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtScriptFile.TextChanged

        Try
            ' OK stays enabled only while the target folder exists; a path with invalid characters
            ' raises ArgumentException and disables it.
            ButOK.Enabled = Directory.Exists(Path.GetDirectoryName(TxtScriptFile.Text))
        Catch ex As ArgumentException
            ButOK.Enabled = False
        End Try

    End Sub
End Class
