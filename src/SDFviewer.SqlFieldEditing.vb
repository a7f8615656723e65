Option Explicit On

Imports System.IO

Partial Public Class SDFviewer
    Inherits System.Windows.Forms.Form

    Private Sub LoadSettings()
        If sysConf.eh.Updated = True Then Exit Sub

        sysConf.eh.Name = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.settings, sysConf.Settings.Creator, String.Empty)
        sysConf.eh.KeyString = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.settings, sysConf.Settings.Key, String.Empty)

        sysConf.eh.filename = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.Database, String.Empty)
        sysConf.eh.asm31Loc = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.asm31Loc, String.Empty)
        sysConf.eh.asm35Loc = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.asm35Loc, String.Empty)
        sysConf.eh.asm40Loc = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.asm40Loc, String.Empty)
        sysConf.eh.Autosize = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.AutoSize, sysConf.vbFalse)
        sysConf.eh.AutoBackUp = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.AutoBack, "False")
        sysConf.eh.Highlight = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.Highlight, sysConf.vbFalse)
        sysConf.eh.LCID = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.LCID, sysConf.Lang.en_GB)
        sysConf.eh.SQLServer = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.AppSettings, sysConf.Settings.server, String.Empty)

        ' Get recent files
        sysConf.eh.Recent1 = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.Recent, sysConf.Settings.File1, String.Empty)
        sysConf.eh.Recent2 = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.Recent, sysConf.Settings.File2, String.Empty)
        sysConf.eh.Recent3 = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.Recent, sysConf.Settings.File3, String.Empty)
        sysConf.eh.Recent4 = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.Recent, sysConf.Settings.File4, String.Empty)
        sysConf.eh.Recent5 = GetSetting(sysConf.Settings.Organisation, sysConf.Settings.Recent, sysConf.Settings.File5, String.Empty)

        sysConf.eh.Updated = True
        sysConf.eh.Save()

    End Sub

#Region "Object Events"


    Private Sub NewDBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DetachDB()
        Dim newfrm As New NewDatabase
        newfrm.ShowDialog()
        newfrm.Dispose()
        If g.strDB = String.Empty Then Exit Sub
        If Not File.Exists(g.strDB) Then Exit Sub
        Try
            'Create Recents
            g.strServer = String.Empty
            Me.ToolStrip1.Items("ConTool").Text = g.strDB
            RecordDatabaseInRecentTable()
            DetachDB(g.strDB)
            FillTreeView()
            RefreshDisplay()
            LoadKeyCon()
            sysConf.eh.filename = g.strDB
            sysConf.eh.Save()
            RecentFile(g.strDB)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            Dim tmp As String
            tmp = "?Version=" & Me.ProductVersion & "&CLRversion=" & CLRVersion() & " " & OSVersionName() & "&Architecture="
            If OSArchitecture() <> String.Empty Then
                tmp = tmp & String.Format("({0})", OSArchitecture)
            Else
                tmp = tmp & "not defined"
            End If
            tmp = tmp & "&Admin=" & isNTAdminRun()
            tmp = tmp & "&User=" & LoggedOnUserName.ToString
            tmp = tmp & "&Lang=(" & g.dl.GetString("langname") & ")"
            System.Diagnostics.Process.Start(msg.URL & tmp)
        Catch
            MsgBox(g.dl.GetString("mwebfail") & ".", MsgBoxStyle.OkOnly, g.dl.GetString("mwebfailttl"))
        End Try
    End Sub

    Private Sub AddSQLField(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tbl As String = FileTree.SelectedNode.Parent.Text

        Dim ver As String = FileTree.SelectedNode.Tag
        AddSQLField(tbl, ver)

    End Sub

    Private Sub AddSQLField(ByVal tbl As String, ByVal ver As String)

        Dim fields() As String = GetColNames(tbl)

        Dim data As String
        Dim dsExisting As New DataSet
        data = InputBox(String.Format(g.dl.GetString("mentnupdnn"), ver), g.dl.GetString("mensupd"), ver)
        If data <> String.Empty Then
            Dim i As Integer
            If FileTree.SelectedNode.Level = 3 Then
                i = FileTree.SelectedNode.Parent.Index
            ElseIf FileTree.SelectedNode.Level = 2 Then
                i = FileTree.SelectedNode.Index
            Else
                i = 0
            End If

            Dim checks As String = String.Empty
            Dim query As String = String.Empty
            Dim recname As String
            Dim t, c As Integer

            dsExisting.Clear()
            GetSelData("Select * from dbo.edm_bf where refid ='" & tbl & "';", dsExisting)
            Dim fld(dsExisting.Tables(0).Rows.Count - 1) As String
            For c = 0 To dsExisting.Tables(0).Rows.Count - 1
                fld(c) = dsExisting.Tables(0).Rows(c).Item("bfid")
            Next

            For t = 0 To fld.GetUpperBound(0)
                dsExisting.Clear()
                GetSelData("Select bfid, ver, refid, mandatory, lookup, notes from dbo.edm_fields where refid ='" & fld(t) & "' and tblid = '" & tbl & "';", dsExisting)

                For c = 0 To dsExisting.Tables(0).Rows.Count - 1
                    If Val(dsExisting.Tables(0).Rows(c).Item("ver")) = 1 Then
                        If checks.Length > 0 Then checks &= vbCrLf
                        Dim tmp As String
                        If dsExisting.Tables(0).Rows(c).Item("refid") = -1 Then tmp = "dbo.retGUID()" Else tmp = "'"
                        checks &= tmp & "'" & dsExisting.Tables(0).Rows(c).Item("bfid") & "','" & dsExisting.Tables(0).Rows(c).Item("lookup") & "', "
                    Else

                        ' Here we remove the last comma
                        If Len(checks) >= 2 Then checks = Mid(checks, 1, Len(checks) - 2)
                        checks &= ", "
                    End If

                    recname = dsExisting.Tables(0).Rows(c).Item("notes")

                    If recname = ver Then
                        recname = data
                    End If

                    checks = checks & "'" & recname & "',"
                    If Val(dsExisting.Tables(0).Rows(c).Item("mandatory")) = 1 Then
                        checks &= "'M');"
                    Else
                        checks &= "'O');"
                    End If
                    If query.Length > 0 Then query &= vbCrLf
                Next c
                query = query & "Delete from dbo.edm_fields where tblid = '" & g.dv(tbl) & "' and refid = '" & g.dv(fld(t)) & "';"
            Next t

            ' Setup Update table
            Dim bfid As String = String.Empty
            Dim keyname As String = String.Empty
            dsExisting.Clear()
            GetSelData("select top 1 * from dbo.edm_bf where refid ='" & tbl & "' order by keyname desc", dsExisting)
            If dsExisting.Tables(0).Rows.Count > 0 Then
                bfid = dsExisting.Tables(0).Rows(0).Item("bfid")
                dsExisting.Clear()
                GetSelData("Select * from dbo.edm_bf where bfparent ='" & bfid & "' and editor = 0", dsExisting)
                Dim bfchildren(dsExisting.Tables(0).Rows.Count - 1) As String

                Dim x As Integer
                For x = 0 To dsExisting.Tables(0).Rows.Count - 1
                    recname = dsExisting.Tables(0).Rows(x).Item("notes")
                    If recname = ver Then
                        recname = data
                    End If
                    bfchildren(x) = "'" & recname & "'"
                Next
                If bfchildren.GetUpperBound(0) >= 0 Then
                    keyname = "Insert into dbo.edm_bf (refid, bfparent, keyname, notes, event, mandatory) values('" & tbl & "','" & dsExisting.Tables(0).Rows(0).Item("bfid") & "',"
                    For x = 0 To bfchildren.GetUpperBound(0)
                        keyname = keyname & bfchildren(x) & ", "
                    Next
                    ' Here we remove the last comma
                    keyname = Mid(keyname, 1, Len(keyname) - 2)
                    keyname &= ");"
                End If
            End If

            ' Get Data 1
            Dim getdatafld As String = String.Empty
            Dim getdata As String = String.Empty
            dsExisting.Clear()
            GetSelData("Select * from dbo.edm_fields where tblid = '" & _
            tbl & "' and lookup <> '" & tbl & "' and lookupd = '-1'", dsExisting)
            Dim DataSource(dsExisting.Tables(0).Rows.Count - 1) As String
            For t = 0 To dsExisting.Tables(0).Rows.Count - 1
                DataSource(t) = dsExisting.Tables(0).Rows(t).Item("linkvalue")
            Next
            For t = 0 To DataSource.GetUpperBound(0)
                dsExisting.Clear()
                GetSelData("Select * from dbo.edm_fields where lookup ='" & DataSource(t) & "' and tblid = '" & DataSource(t) & "';", dsExisting)
                If getdatafld.Length > 0 Then getdatafld &= vbCrLf
                Dim concat As String = String.Empty
                Dim concat_key As String = String.Empty
                For c = 0 To dsExisting.Tables(0).Rows.Count - 1 Step 2
                    If dsExisting.Tables(0).Rows(c).Item("ver") > 1 Then
                        recname = dsExisting.Tables(0).Rows(c + 1).Item("datafield")
                        If dsExisting.Tables(0).Rows(c + 1).Item("linktable") = tbl AndAlso recname = ver Then
                            recname = data
                        End If
                        concat = ", " & g.dv(recname) & concat

                        recname = dsExisting.Tables(0).Rows(c).Item("keyfield")
                        If dsExisting.Tables(0).Rows(c).Item("reftable") = tbl AndAlso recname = ver Then
                            recname = data
                        End If

                        concat_key = ", " & g.dv(recname) & concat_key
                    Else
                        Dim tmp As String = g.dv(dsExisting.Tables(0).Rows(c + 1).Item("linkvalue"))
                        If tmp.StartsWith("'") AndAlso tmp.EndsWith("'") Then
                            tmp = "'" & tmp & "'"
                        End If
                        getdatafld = getdatafld & "Update dbo.edm_bf set keyname = '" & g.dv(dsExisting.Tables(0).Rows(c + 1).Item("linktable")) & "','" & tmp & "','"
                        recname = dsExisting.Tables(0).Rows(c + 1).Item("datafield")
                        If dsExisting.Tables(0).Rows(c + 1).Item("linktable") = tbl AndAlso recname = ver Then
                            recname = data
                        End If
                        getdatafld = getdatafld & g.dv(recname) & concat & ",'" & g.dv(dsExisting.Tables(0).Rows(c).Item("reftable")) & " ("
                        recname = dsExisting.Tables(0).Rows(c).Item("keyfield")
                        If dsExisting.Tables(0).Rows(c).Item("reftable") = tbl AndAlso recname = ver Then
                            recname = data
                        End If
                        getdatafld = getdatafld & g.dv(recname) & concat_key & ")"

                        If dsExisting.Tables(0).Rows(c).Item("codeid") <> String.Empty Then
                            getdatafld &= ",'" & dsExisting.Tables(0).Rows(c).Item("codeid")
                        Else
                            getdatafld &= "',NULL"
                        End If

                        If dsExisting.Tables(0).Rows(c).Item("keylink") <> String.Empty Then
                            getdatafld &= ",'" & dsExisting.Tables(0).Rows(c).Item("keylink")
                        Else
                            getdatafld &= "',NULL"
                        End If
                        getdatafld &= ");"
                        concat = String.Empty
                        concat_key = String.Empty

                        If getdata.Length > 0 Then getdata &= vbCrLf
                        getdata = getdata & "Update dbo.edm_bf set keyname = '" & g.dv(dsExisting.Tables(0).Rows(c + 1).Item("linktable")) & "' where bfid ='" & tmp & "';"
                    End If
                Next c
            Next t

            Dim datas() As String = Me.GetData(tbl, ");" & Environment.NewLine, String.Empty, ver, data)

            Dim data2() As String
            Dim q As String
            data2 = Split(getdata, vbCrLf & vbCrLf, -1, CompareMethod.Binary)
            For Each q In data2
                q = q.Trim
                If q.Length > 0 Then ExcNQ(q)
            Next

            data2 = Split(query, vbCrLf & vbCrLf, -1, CompareMethod.Binary)
            For Each q In data2
                q = q.Trim
                If q.Length > 0 Then ExcNQ(q)
            Next

            If bfid.Length > 0 Then
                q = "Update dbo.edm_bf set keyname = '" & g.dv(tbl) & "' where bfid ='" & g.dv(bfid) & "'"
                ExcNQ(q)
            End If

            Dim conf As String
            Dim nulltype As String
            Dim str As String = String.Empty
            Dim stype As String = String.Empty
            GetSelData("Select * from dbo.edm_fields where refid = '" & _
            tbl & "' and tblid ='" & ver & "'", dsExisting)
            stype = dsExisting.Tables(0).Rows(0).Item("type")

            If stype = "STDATE" OrElse stype = "OUTDATE" OrElse stype = "DATETIME" OrElse stype = "STRING" Then
                stype &= " (" & dsExisting.Tables(0).Rows(0).Item("length") & ")"
            End If

            If stype = "DECIMAL" Then
                stype &= " (" & dsExisting.Tables(0).Rows(0).Item("precision") & ", " & dsExisting.Tables(0).Rows(0).Item("scale") & ")"
            End If

            If dsExisting.Tables(0).Rows(0).Item("nullable") = "True" Then
                nulltype = " NULL"
            Else
                nulltype = " NOT NULL"
            End If

            If dsExisting.Tables(0).Rows(0).Item("identity") = True Then
                conf = ", " & dsExisting.Tables(0).Rows(0).Item("seed")
            Else
                conf = String.Empty
            End If

            If dsExisting.Tables(0).Rows(0).Item("defaultvalue").ToString = String.Empty Then
                str = String.Empty
            Else
                str = ", " & dsExisting.Tables(0).Rows(0).Item("defaultvalue").ToString
            End If

            ' Remove Lookup
            DeleteField(g.dv(tbl), g.dv(ver))

            'Add Fields to TBL
            q = "Select codeid, linktable, linkvalue, datafield, keyfield, keylink from dbo.edm_datafields where reftable = '" & g.dv(tbl)
            ExcNQ(q)

            'Add Fields to Data
            q = msg.ifa & g.dv(tbl) & msg.using & g.dv(data) & " " & stype & str & conf

            ExcNQ(q)

            For Each d As String In datas
                d = d.Trim
                If d.Length > 0 Then
                    data2 = Split(d, vbCrLf & vbCrLf, -1, CompareMethod.Binary)
                    For t = 0 To data2.GetUpperBound(0)
                        q = data2(t).Trim
                        If q.Length > 0 Then ExcNQ(q)
                    Next
                End If
            Next

            If nulltype = " NOT NULL" Then
                q = msg.ifa & g.dv(tbl) & " ALTER COLUMN " & g.dv(data) & " " & stype & str & nulltype & conf
                ExcNQ(q)
            End If

            If keyname.Length > 0 Then ExcNQ(keyname)

            data2 = Split(checks, vbCrLf & vbCrLf, -1, CompareMethod.Binary)
            For Each q In data2
                q = q.Trim
                If q.Length > 0 Then ExcNQ(q)
            Next

            data2 = Split(getdatafld, vbCrLf & vbCrLf, -1, CompareMethod.Binary)
            For Each q In data2
                q = q.Trim
                If q.Length > 0 Then ExcNQ(q)
            Next

            fields(Array.IndexOf(fields, ver)) = data
            g.AddKeys(fields, tbl)
            If g.cn.State = ConnectionState.Open Then
                g.cn.Close()
            End If

            FillTreeView()
            FileTree.Nodes(0).Nodes(0).Nodes(i).Expand()
            RefreshDisplay()
            LoadTableData()
            'Load bf if needed
            LoadKeyCon()
        End If

    End Sub
    Private Sub dtSQLEditField(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tbl As String = FileTree.SelectedNode.Text
        Dim ver As String = FileTree.SelectedNode.Tag
        EditSQLField(ver, tbl)
    End Sub

#End Region

End Class
