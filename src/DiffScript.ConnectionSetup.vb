' Sets up, when the diff form loads, the command and adapter objects used to compare the active
' database with the file named in txtDB2, and decides which side is the schema and which is the
' target. Each object is made by the factory of the engine that owns the connection it will get:
' the Schema set and the Target set are split between the active engine and the file's detected
' engine, depending on chkCompSchemaOnly. The file connection is then test-opened, first with no
' password, then with stored passwords, then with one the user types. Only after that are the
' commands set to text, bound to their adapters and attached to objConnSDF or
' SharedUtils.objConnActive.
Imports System.Text
Imports System.Data.Sql
Imports Microsoft.SqlServer
Imports Microsoft.SqlServer.Management
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

Partial Public Class DiffScript
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connection to the file in txtDB2, created by the factory matching that file's engine
    ''' version; it serves as the target side or the schema side depending on chkCompSchemaOnly.
    ''' </summary>
    Private objConnSDF As Object
    ''' <summary>
    ''' Schema set: two commands and their two adapters, which always share one connection, chosen
    ''' at the end of DiffScript_Load.
    ''' </summary>
    Private objDBXCommandSchema As Object
    Private objDBXCommandSchemaData As Object
    Private objDBXAdapterSchema As Object
    Private objDBXAdapterSchemaData As Object
    ''' <summary>
    ''' Target set, together with the TargetDiff pair below; all three commands share one
    ''' connection, the opposite of the Schema set's.
    ''' </summary>
    Private objDBXCommandTarget As Object
    Private objDBXCommandTargetData As Object
    Private objDBXAdapterTarget As Object
    Private objDBXAdapterTargetData As Object
    Private objDBXCommandTargetDiff As Object
    Private objDBXAdapterTargetDiff As Object

    ''' <summary>
    ''' Fills the fields above and wires them together. It exits without wiring anything when the
    ''' file is reported as constEngineSQLCE40, as missing or as an unrecognised version. It also
    ''' exits when a typed password hands control to btnConnectSelect.
    ''' </summary>
    Private Sub DiffScript_Load() Handles MyBase.Load
        Dim Version2 As String
        Dim PW2 As String
        ' Builds, from the active engine's factory, only the set that will sit on
        ' SharedUtils.objConnActive. That is the Schema set when chkCompSchemaOnly is checked,
        ' otherwise the three Target pairs. An active engine not matched by these three cases
        ' creates nothing here.
        Select Case SharedUtils.activeDBEngine
            Case constEngine2000
                If chkCompSchemaOnly.Checked Then
                    objDBXCommandSchema = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXCommandSchemaData = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXAdapterSchema = constDBEngine2000.CreateInstance("DBXDataAdapter")
                    objDBXAdapterSchemaData = constDBEngine2000.CreateInstance("DBXDataAdapter")
                Else
                    objDBXCommandTarget = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXCommandTargetData = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXAdapterTarget = constDBEngine2000.CreateInstance("DBXDataAdapter")
                    objDBXAdapterTargetData = constDBEngine2000.CreateInstance("DBXDataAdapter")
                    objDBXCommandTargetDiff = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXAdapterTargetDiff = constDBEngine2000.CreateInstance("DBXDataAdapter")
                End If
            Case constEngineSQLCE30
                If chkCompSchemaOnly.Checked Then
                    objDBXCommandSchema = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXCommandSchemaData = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXAdapterSchema = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                    objDBXAdapterSchemaData = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                Else
                    objDBXCommandTarget = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXCommandTargetData = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXAdapterTarget = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                    objDBXAdapterTargetData = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                    objDBXCommandTargetDiff = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXAdapterTargetDiff = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                End If
            Case constEngineSQLCE35
                If chkCompSchemaOnly.Checked Then
                    objDBXCommandSchema = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXCommandSchemaData = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXAdapterSchema = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                    objDBXAdapterSchemaData = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                Else
                    objDBXCommandTarget = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXCommandTargetData = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXAdapterTarget = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                    objDBXAdapterTargetData = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                    objDBXCommandTargetDiff = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXAdapterTargetDiff = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                End If
        End Select

        ' The file's version is compared with the same engine constants plus constFileNotFound.
        ' The file side receives the other set, so each command is built by the engine whose
        ' connection it later receives.
        Version2 = SharedUtils.ParseSQLCEVersion(txtDB2.Text)
        ' The first open attempt uses no password; PW2 only changes if that attempt fails with a
        ' recognised message.
        PW2 = String.Empty
        Select Case Version2
            Case constEngine2000
                ' objConnSDF is created only in these three cases, and only these cases continue
                ' past this Select.
                objConnSDF = constDBEngine2000.CreateInstance("DBXConnectionSDF")
                If chkCompSchemaOnly.Checked Then
                    objDBXCommandTarget = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXCommandTargetData = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXAdapterTarget = constDBEngine2000.CreateInstance("DBXDataAdapter")
                    objDBXAdapterTargetData = constDBEngine2000.CreateInstance("DBXDataAdapter")
                    objDBXCommandTargetDiff = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXAdapterTargetDiff = constDBEngine2000.CreateInstance("DBXDataAdapter")
                Else
                    objDBXCommandSchema = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXCommandSchemaData = constDBEngine2000.CreateInstance("DBXCommand")
                    objDBXAdapterSchema = constDBEngine2000.CreateInstance("DBXDataAdapter")
                    objDBXAdapterSchemaData = constDBEngine2000.CreateInstance("DBXDataAdapter")
                End If
            Case constEngineSQLCE30
                objConnSDF = constDBEngineSQLCE30.CreateInstance("DBXConnectionSDF")
                If chkCompSchemaOnly.Checked Then
                    objDBXCommandTarget = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXCommandTargetData = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXAdapterTarget = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                    objDBXAdapterTargetData = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                    objDBXCommandTargetDiff = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXAdapterTargetDiff = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                Else
                    objDBXCommandSchema = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXCommandSchemaData = constDBEngineSQLCE30.CreateInstance("DBXCommand")
                    objDBXAdapterSchema = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                    objDBXAdapterSchemaData = constDBEngineSQLCE30.CreateInstance("DBXDataAdapter")
                End If
            Case constEngineSQLCE35
                objConnSDF = constDBEngineSQLCE35.CreateInstance("DBXConnectionSDF")
                If chkCompSchemaOnly.Checked Then
                    objDBXCommandTarget = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXCommandTargetData = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXAdapterTarget = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                    objDBXAdapterTargetData = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                    objDBXCommandTargetDiff = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXAdapterTargetDiff = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                Else
                    objDBXCommandSchema = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXCommandSchemaData = constDBEngineSQLCE35.CreateInstance("DBXCommand")
                    objDBXAdapterSchema = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                    objDBXAdapterSchemaData = constDBEngineSQLCE35.CreateInstance("DBXDataAdapter")
                End If
            ' Each remaining case shows a localised message naming the file and leaves the handler
            ' before any connection or command is wired.
            Case constEngineSQLCE40
                MsgBox(txtDB2.Text + String.Format(SharedUtils.LocRM.GetString("str08002"), SharedUtils.KEY08004), MsgBoxStyle.OkOnly, SharedUtils.LocRM.GetString("str16L0052"))
                Exit Sub
            Case constFileNotFound
                MsgBox(String.Format(SharedUtils.LocRM.GetString("str08003"), SharedUtils.KEY08004 + txtDB2.Text + SharedUtils.KEY08004), MsgBoxStyle.OkOnly, SharedUtils.LocRM.GetString("str16L0053"))
                Exit Sub
            Case Else
                MsgBox(String.Format(SharedUtils.LocRM.GetString("str08000"), txtDB2.Text), MsgBoxStyle.OkOnly, SharedUtils.LocRM.GetString("str16L0051"))
                Exit Sub
        End Select

        ' Password probing is skipped when the active engine is SQL Server or CE 4.0.
        If SharedUtils.activeDBEngine <> constEngineSQLServer AndAlso SharedUtils.activeDBEngine <> constEngineSQLCE40 Then
            ' SharedUtils.pwds is refreshed from SQLConnect only when a password string exists;
            ' otherwise it keeps whatever it held before.
            If SQLConnect.PasswordString IsNot Nothing Then
                SharedUtils.pwds = Split(SQLConnect.PasswordString, SharedUtils.strCHR59)
            End If
            Try
                ' Opening and closing only proves the file accepts PW2. What the commands inherit
                ' later is the connection string left on objConnSDF.
                objConnSDF.ConnectionString = SharedUtils.str16L0238_1 & SharedUtils.dblcode(txtDB2.Text, SharedUtils.dblcodeOptions.ConnectionString) & SharedUtils.str16L0238_2 & PW2 & SharedUtils.str16L0238_3
                objConnSDF.Open()
                objConnSDF.Close()
            Catch ex As Exception
                ' A failure counts as a password problem only if its message matches one of these
                ' SharedUtils markers. Any other exception is swallowed, and the handler goes on
                ' to wire the commands.
                If ex.Message.StartsWith(SharedUtils.str16L00860) OrElse ex.Message.StartsWith(SharedUtils.str16L0174) _
                        OrElse ex.Message.Contains(SharedUtils.str16L0175) OrElse ex.Message.Contains(SharedUtils.str16L0176) OrElse ex.Message.Contains(SharedUtils.str16L0177) OrElse ex.Message.Contains(SharedUtils.str16L0502) OrElse ex.Message.Contains(SharedUtils.str16L0503) OrElse ex.Message.Contains(SharedUtils.constEngine35_2005) OrElse ex.Message.Contains(SharedUtils.constEngine35_Encrypt) OrElse ex.Message.Contains(SharedUtils.str16L0329) Then
                    Dim Found As Boolean = False
                    ' Stored passwords are tried only when the split gave at least two elements.
                    ' The loop stops one short of the upper bound: for three elements, indexes 0
                    ' and 1 are tried.
                    If SharedUtils.pwds.GetUpperBound(0) > 0 Then
                        For Iterations As Integer = 0 To SharedUtils.pwds.GetUpperBound(0) - 1
                            ' Each stored entry goes through SharedUtils.password before use. A
                            ' failing one is silently skipped, and the first that opens leaves its
                            ' connection string on objConnSDF.
                            PW2 = SharedUtils.password(SharedUtils.pwds(Iterations))
                            Try
                                objConnSDF.ConnectionString = SharedUtils.str16L0238_1 & SharedUtils.dblcode(txtDB2.Text, SharedUtils.dblcodeOptions.ConnectionString) & SharedUtils.str16L0238_2 & PW2 & SharedUtils.str16L0238_3
                                objConnSDF.Open()
                                objConnSDF.Close()
                                Found = True
                                Exit For
                            Catch
                            End Try
                        Next
                    End If
                    ' With no working password, PW2 is cleared and the user is prompted with the
                    ' file name shown in the dialog caption.
                    If Found = False Then
                        PW2 = String.Empty

                        Dim InputPasswordForm As New FrmPassword
                        Dim returnOutputs As String = String.Empty
                        Dim ShowDialogRES As DialogResult = InputPasswordForm.ShowDialog(SharedUtils.LocRM.GetString("str08191") & System.IO.Path.GetFileName(txtDB2.Text), PasswordComponent, returnOutputs)
                        If ShowDialogRES <> DialogResult.Cancel Then
                            PW2 = returnOutputs
                            ' A non-empty entry restarts the connection through btnConnectSelect
                            ' and ends this handler. Cancel or an empty entry falls through, and
                            ' objConnSDF still holds the last connection string that failed to
                            ' open.
                            If PW2.Length > 0 Then
                                Me.btnConnectSelect.PerformClick()
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End Try
        End If

        ' All ten objects are configured whichever mode is active, so both sets must have been
        ' created above. Each adapter's SelectCommand is its matching command, so filling an
        ' adapter runs that command's text.
        objDBXCommandSchema.CommandType = Data.CommandType.Text
        objDBXCommandSchemaData.CommandType = Data.CommandType.Text
        objDBXAdapterSchema.SelectCommand = objDBXCommandSchema
        objDBXAdapterSchemaData.SelectCommand = objDBXCommandSchemaData
        objDBXCommandTarget.CommandType = Data.CommandType.Text
        objDBXCommandTargetData.CommandType = Data.CommandType.Text
        objDBXAdapterTarget.SelectCommand = objDBXCommandTarget
        objDBXAdapterTargetData.SelectCommand = objDBXCommandTargetData
        objDBXCommandTargetDiff.CommandType = Data.CommandType.Text
        objDBXAdapterTargetDiff.SelectCommand = objDBXCommandTargetDiff

        ' When checked, the file is the target and the active database supplies the schema; when
        ' unchecked, the roles swap. This matches which factory built each set, so every command
        ' receives a connection from the engine that created it.
        If chkCompSchemaOnly.Checked Then
            objDBXCommandTarget.Connection = objConnSDF
            objDBXCommandTargetData.Connection = objConnSDF
            objDBXCommandTargetDiff.Connection = objConnSDF
            objDBXCommandSchema.Connection = SharedUtils.objConnActive
            objDBXCommandSchemaData.Connection = SharedUtils.objConnActive
        Else
            objDBXCommandTarget.Connection = SharedUtils.objConnActive
            objDBXCommandTargetData.Connection = SharedUtils.objConnActive
            objDBXCommandTargetDiff.Connection = SharedUtils.objConnActive
            objDBXCommandSchema.Connection = objConnSDF
            objDBXCommandSchemaData.Connection = objConnSDF
        End If

    End Sub

End Class
