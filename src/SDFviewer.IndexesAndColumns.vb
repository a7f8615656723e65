' Handles the table designer's grid actions and the form's startup. Deleting, adding an index and
' adding a column each run DDL through ExcNQ, close adocn if it is still open, and rebuild the
' tree and key views. The designer dialogs pass their DDL back through the shared strings
' strIndexDDL, strDDL and strColDDL, which are cleared after use. isTable names the table these
' actions work on. When the form is shown, it reopens the last database file, settles the license
' status, and fills the SQL editor's autocomplete menu from OOtherWordList.
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports OpenNETCF.Desktop.Communication
Imports ADODB
Imports ADOX
Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.IO
Imports System.Data
Imports System.Data.Odbc
Imports SQLTextBoxNS
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Microsoft.SqlServer.Management.Sdk.Sfc

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Table that the grid's index and column actions apply to; it is passed to DeleteIndex and to
    ''' both designer dialogs.
    ''' </summary>
    Friend isTable As String

#Region "Form Events"

    Dim RDMenu As SQLTextBoxNS.AutocompleteMenu
    ''' <summary>
    ''' Read by the Shown handler to build the autocomplete list, so it must be assigned before the
    ''' form is shown, because For Each over Nothing throws.
    ''' </summary>
    Dim OOtherWordList As String()

    Private Sub dt_Deleteindex_Click(sender As Object, e As EventArgs)

        ViewMode_Normal()

        ' There must be a current row, or CurrentRow is Nothing and this throws; cell 0 holds the
        ' index name and cell 3 holds the key flag.
        Dim CurrentRowIndex As Integer = dt_DataGrid.CurrentRow.Index
        Dim indexname As String = dt_DataGrid.Rows(CurrentRowIndex).Cells(0).Value
        Dim iskey As Boolean = dt_DataGrid.Rows(CurrentRowIndex).Cells(3).Value
        ' The tree and key lists are refreshed only when the user confirms, so they show the
        ' dropped object as gone.
        If MsgBox(strLanguage.GetString("Cor_Del") & indexname, MsgBoxStyle.YesNo, strLanguage.GetString("Cor_Caption")) = MsgBoxResult.Yes Then
            DeleteIndex(isTable, indexname, iskey)
            FillTreeView()
            LoadKeyCon()
        End If
    End Sub

    ''' <summary>
    ''' Chooses the drop syntax: a key, or a name that IsUniqueConstraint accepts, is removed as a
    ''' constraint with ALTER TABLE ... DROP CONSTRAINT. Any other name uses DROP INDEX table.index.
    ''' For example, table Orders, index IX_Date and PK False (not a unique constraint) gives "DROP
    ''' INDEX " &amp; sqlTableName("Orders") &amp; "." &amp; sqlTableName("IX_Date").
    ''' </summary>
    Sub DeleteIndex(TableName As String, IndexName As String, PK As Boolean)

        Dim exe As String
        Dim result As Integer

        If PK = True OrElse IsUniqueConstraint(IndexName) = True Then

            exe = "ALTER TABLE " & sqlTableName(TableName) & " DROP CONSTRAINT " & sqlTableName(IndexName)
        Else
            exe = "DROP INDEX " & sqlTableName(TableName) & "." & sqlTableName(IndexName)
        End If
        result = ExcNQ(exe)

        ' Same cleanup as after every ExcNQ call in this file: the ADODB connection is closed if
        ' it is still open.
        If adocn.State = ConnectionState.Open Then
            adocn.Close()
        End If

    End Sub

    Private Sub Menu_AddIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        dt_Add_Index()
    End Sub

    Private Sub dt_DataGrid_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Try

                ' A click outside any cell gives a row index of -1, so the Rows lookup throws; the
                ' empty Catch then swallows it and no menu appears.
                Dim ht As DataGridView.HitTestInfo = sender.HitTest(e.X, e.Y)
                dt_DataGrid.CurrentCell = dt_DataGrid.Rows(ht.RowIndex).Cells(ht.ColumnIndex)

                ' The cell 3 flag is the same one the delete handler passes as PK; when it is set,
                ' the first menu item is disabled.
                Dim isIndex As Boolean = dt_DataGrid.Rows(ht.RowIndex).Cells.Item(3).Value
                If isIndex = True Then
                    dtMenu.Items(0).Enabled = False
                Else
                    dtMenu.Items(0).Enabled = True
                End If

                Dim pnt As Point = e.Location
                dtMenu.Show(CType(sender, Control), pnt)
            Catch
            End Try

        End If
    End Sub

    Private Sub dt_addcol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        dt_Add_Column()
    End Sub

    Private Sub dt_addindex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'add to treeview menu
        dt_Add_Index()
    End Sub

    ''' <summary>
    ''' The dialog is modal and returns its statement in strIndexDDL; an empty string means nothing
    ''' is executed or refreshed.
    ''' </summary>
    Private Sub dt_Add_Index()

        ViewMode_Normal()
        Dim AI As IndexDesigner = New IndexDesigner
        AI.tx_TableName.Text = isTable
        AI.ShowDialog()
        If strIndexDDL.Length > 0 Then

            ExcNQ(strIndexDDL)

            If adocn.State = ConnectionState.Open Then
                adocn.Close()
            End If

            strDDL = String.Empty
            FillTreeView()
            LoadKeyCon()

        End If

    End Sub

    Private Sub dt_Add_Column()

        ViewMode_Normal()
        Dim AI As ColumnDesigner = New ColumnDesigner
        AI.tx_TableName.Text = isTable
        ' Checking ck_Add opens the designer for a new column rather than an edit.
        AI.ck_Add.Checked = True
        AI.ShowDialog()
        If strDDL.Length > 0 Then

            ' A strDDL that contains ConstraintSymbol + ":" falls through to the Else branch and
            ' runs unchanged. With the bare marker, the marker is stripped, the statement runs,
            ' and a second ALTER COLUMN built from strColDDL runs after it.
            If strDDL.Contains(ConstraintSymbol) And Not strDDL.Contains(ConstraintSymbol + ":") Then
                'use for create constraint because sqlce3.5 limitation
                strDDL = strDDL.Replace(ConstraintSymbol, String.Empty)

                ExcNQ(strDDL)

                strDDL = "ALTER TABLE " & sqlTableName(isTable) & " ALTER COLUMN " & strColDDL
                ExcNQ(strDDL)
            Else

                ExcNQ(strDDL)

            End If

            If adocn.State = ConnectionState.Open Then
                adocn.Close()
            End If

            strDDL = String.Empty
            strColDDL = String.Empty
            Dim treeID As Integer
            ' A level-3 node sits below a table node, so its parent's index is taken. The code
            ' assumes a node is selected, and that FillTreeView rebuilds the tables in the same
            ' order, so that Nodes(0).Nodes(0).Nodes(treeID) is the same table again.
            If TreeView1.SelectedNode.Level = 3 Then
                treeID = TreeView1.SelectedNode.Parent.Index
            Else
                treeID = TreeView1.SelectedNode.Index
            End If

            FillTreeView()

            TreeView1.Nodes(0).Nodes(0).Nodes(treeID).Expand()
            RefreshDisplay()
            LoadTableData()

        End If
    End Sub

    Private Sub About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim AboutApp As New AboutBox
        AboutApp.ShowDialog()

    End Sub

    ' Reg_Click 
    Private Sub Reg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' checklicense re-reads the status after the dialog closes, so the registration menus are
        ' hidden as soon as registration succeeds.
        Dim RegApp As New Registration
        Dim result As DialogResult = RegApp.ShowDialog()

        checklicense()

        If currentStatus = LicenseStatus.STATUS_REGISTERED Then
            'hide reg menu
            Menu_Reg.Visible = False
            menu_Buy.Visible = False
            menu_buynow.Visible = False

            Me.Text = "SDF Viewer"
        End If

    End Sub

    ''' <summary>
    ''' Runs on the Shown event rather than Load, so the dialogs it opens appear over a visible main
    ''' window.
    ''' </summary>
    Private Sub SDFviewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        If AccountCheck.GetAccountName() = "ACCOUNT_NAME" And AccountCheck.GetAccountKey() <> "ACCOUNT_KEY" Then
            MsgBox(strLanguage.GetString("L_ACCOUNTERROR"), MsgBoxStyle.OkOnly, strLanguage.GetString("Cor_Caption"))
        End If

        ' MigrateLastData runs before the file is opened. Only the three supported file types keep
        ' CurrentData. Any other type, or any exception, clears it and CurrentTable, and Finally
        ' always writes the resulting value (possibly empty) into menu item 3.
        If CurrentData <> String.Empty Then

            If System.IO.File.Exists(CurrentData) Then

                'first create file at win7 for new method
                'so need change the last data to new method ADOX.DB
                MigrateLastData()
                Try
                    OpenSqlConnect(CurrentData)

                    If FileType = SDFTYPE_2000 OrElse FileType = SDFTYPE_2005 OrElse FileType = SDFTYPE_MSSQL Then
                        FillTreeView()
                        RefreshDisplay()
                        LoadKeyCon()
                    Else
                        CurrentData = String.Empty
                        CurrentTable = String.Empty
                    End If

                Catch ex As Exception
                    CurrentData = String.Empty
                    CurrentTable = String.Empty
                Finally
                    GetLastConnectionStringMenuItem.Items(3).Text = CurrentData
                End Try
            End If
        End If

        'Registration Control
        getlicense()

        checklicense()

        If currentStatus = LicenseStatus.STATUS_TRIAL Then
            Dim intDay As Integer
            ' Mid takes two characters starting at position 12 (1-based), and Val turns them into
            ' a number, giving 0 for non-numeric text. For example, "07" gives 7, so the reminder
            ' is shown.
            intDay = CInt(Val(Mid(trialTime, 12, 2)))
            If intDay < 12 Then
                Dim dr As New Remind()
                dr.lb_Remind.Text = trialTime
                dr.ShowDialog()
            End If
            Me.Text = "SDF Viewer -Trial version! Expiration date: " & trialTime & " "
        End If
        If currentStatus = LicenseStatus.STATUS_REGISTERED Then
            'hide reg menu
            Menu_Reg.Visible = False
            menu_Buy.Visible = False
        End If
        ' The registration dialog is shown, the machine key values are reloaded and the status is
        ' checked again. If it is still unregistered, a message is shown and the form is closed.
        If currentStatus = LicenseStatus.STATUS_NOTREGISTERED Then
            Dim rgForm As New Registration
            rgForm.ShowDialog()

            key_svc = LicenseManage.GetMachineKey().Name
            key_sdf = LicenseManage.GetMachineKey().KeyString
            checklicense()

            If currentStatus = LicenseStatus.STATUS_NOTREGISTERED Then
                MsgBox(String.Format(strLanguage.GetString("L_TRIAL_INI_FAIL"), "support@company.example") + vbCrLf + strLanguage.GetString("L_TRIAL_INI_CONTRACT_US") + vbCr, MsgBoxStyle.OkOnly, strLanguage.GetString("L_TRIAL_INI_FAIL_CAPTION"))
                ' close this product
                Me.Close()
            End If
            If currentStatus = LicenseStatus.STATUS_REGISTERED Then
                'hide reg menu
                Menu_Reg.Visible = False
                menu_Buy.Visible = False
                menu_buynow.Visible = False
            End If

        End If

        RDMenu = New SQLTextBoxNS.AutocompleteMenu(Rd_SqlEditor)
        ' Suggestions appear only after at least two characters are typed in Rd_SqlEditor.
        RDMenu.MinFragmentLength = 2 ' It is recommended you set the RDMenu.MinFragmentLength property to a more appropriate value for your database. For small and medium databases, set it to 2.   

        ' Create the words collection
        Dim words As New List(Of SQLTextBoxNS.AutocompleteItem)

        For Each item As String In OOtherWordList
            words.Add(New SQLTextBoxNS.AutocompleteItem(item))
        Next

        RDMenu.Items.SetAutocompleteItems(words)

    End Sub

    ''' <summary>
    ''' Opens the address with UseShellExecute so the system's default handler starts it; any
    ''' failure is shown in a message box instead of being thrown.
    ''' </summary>
    Private Sub menu_OpenWeb(sender As Object, e As System.EventArgs)
        Try
            Dim launch As System.Diagnostics.Process = New System.Diagnostics.Process
            launch.StartInfo.UseShellExecute = True
            launch.StartInfo.FileName = "http://www.company.example"

            launch.Start()
        Catch ex As Exception
            MsgBox(ex.Message.ToString)
        End Try
    End Sub
#End Region

End Class
