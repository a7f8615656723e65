' SqlServerStandIn: a stand-in for SQL Server that speaks TDS on 127.0.0.1, so that the
' "import from SQL Server" screen (SqlScriptExportForm) can be used and tested without a real
' server. It answers the statements that screen sends from SQLite files.
'
' Start:    mono SqlServerStandIn.exe <port> <folder> [user] [password]
'           user defaults to "sa", password to "StandIn1!". Connect with server "127.0.0.1,<port>",
'           SQL Server authentication (Windows authentication is refused with error 18452).
' Databases: every file <folder>/<name>.db is the database <name> (listed by sys.databases, picked
'           by Initial Catalog or USE). "master" is an empty database that always exists.
' Protocol: PRELOGIN (encryption not supported), LOGIN7 (SQL login; a wrong user or password gets
'           error 18456), SQL batches, RPC (sp_executesql and named procedures), attention.
'           TDS 7.2 to 7.4. Each request is logged on standard output.
' What it answers is in Answers.vb; anything else gets an ERROR token (error 50000).

Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Public Folder As String
    Public User As String = "sa"
    Public Password As String = "StandIn1!"
    Public ReadOnly ServerVersion As New Version(15, 0, 2000, 5)
    Public Const ServerName As String = "SQLSTANDIN"

    Function Main(args As String()) As Integer
        Dim port As Integer
        If args.Length < 2 OrElse Not Integer.TryParse(args(0), port) OrElse Not Directory.Exists(args(1)) Then
            Console.Error.WriteLine("usage: mono SqlServerStandIn.exe <port> <folder with name.db files> [user (sa)] [password (StandIn1!)]")
            Return 2
        End If
        Folder = Path.GetFullPath(args(1))
        If args.Length > 2 Then User = args(2)
        If args.Length > 3 Then Password = args(3)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("SqlServerStandIn listening on 127.0.0.1:{0}, databases in {1}", port, Folder)
        Dim spid = 50
        Do
            Dim client = listener.AcceptTcpClient()
            spid += 1
            Dim session As New Session(client, spid)
            Dim t As New Thread(AddressOf session.Run) With {.IsBackground = True}
            t.Start()
        Loop
    End Function

    Sub Log(format As String, ParamArray args As Object())
        SyncLock Console.Out
            Console.WriteLine(Date.Now.ToString("HH:mm:ss.fff ") & String.Format(format, args))
        End SyncLock
    End Sub
End Module

''' <summary>A statement the stand-in refuses; it becomes an ERROR token.</summary>
Friend Class SqlFault
    Inherits Exception
    Public ReadOnly Number As Integer
    Public Sub New(number As Integer, message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

''' <summary>One client connection: reads TDS messages and answers them.</summary>
Friend Class Session
    Private ReadOnly client As TcpClient
    Private ReadOnly stream As NetworkStream
    Private ReadOnly spid As Integer
    Private packetSize As Integer = 4096
    Private tdsVersion As UInteger = &H74000004UI
    Private loginDatabase As String = "master"
    Public Database As String = "master"

    Public Sub New(client As TcpClient, spid As Integer)
        Me.client = client
        Me.stream = client.GetStream()
        Me.spid = spid
    End Sub

    Public Sub Run()
        Try
            Do
                Dim type, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit Do
                Select Case type
                    Case &H12 : PreLogin(msg)
                    Case &H10
                        If Not Login(msg) Then Exit Do
                    Case &H1, &H3
                        Dim w As New TdsWriter()
                        If (status And &H18) <> 0 Then
                            ' connection reset requested by the pool: back to the login database
                            Database = loginDatabase
                            w.EnvChangeBytes(18, New Byte() {}, New Byte() {})
                            Program.Log("[{0}] connection reset", spid)
                        End If
                        If type = &H1 Then Batch(msg, w) Else Rpc(msg, w)
                        Send(w.ToArray())
                    Case &H6
                        Dim w As New TdsWriter()
                        w.Done(&HFD, TdsWriter.DONE_ATTN, 0, 0)
                        Send(w.ToArray())
                    Case Else
                        Program.Log("[{0}] unsupported message type {1}", spid, type)
                        Dim w As New TdsWriter()
                        w.Message(50000, 1, 16, "SqlServerStandIn: message type " & type & " is not supported.", Program.ServerName)
                        w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
                        Send(w.ToArray())
                End Select
            Loop
        Catch ex As IOException
        Catch ex As SocketException
        Catch ex As Exception
            Program.Log("[{0}] session ended by {1}", spid, ex)
        Finally
            client.Close()
        End Try
    End Sub

    ' ---- packets ----

    Private Function ReadExact(count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim got = 0
        While got < count
            Dim n = stream.Read(buf, got, count - got)
            If n <= 0 Then Return Nothing
            got += n
        End While
        Return buf
    End Function

    ''' <summary>Reads packets up to end-of-message; Nothing when the client has gone.</summary>
    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim body As New MemoryStream()
        Dim first = True
        Do
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            Dim len = (CInt(h(2)) << 8) Or h(3)
            If len < 8 Then Throw New IOException("bad packet length")
            Dim data = ReadExact(len - 8)
            If data Is Nothing Then Return Nothing
            body.Write(data, 0, data.Length)
            If first Then type = h(0) : status = h(1) : first = False
            If (h(1) And 1) <> 0 Then Exit Do
        Loop
        Return body.ToArray()
    End Function

    ''' <summary>Sends a tabular-result message split into packets of the agreed size.</summary>
    Private Sub Send(data As Byte())
        Dim max = packetSize - 8
        Dim pos = 0
        Dim id = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim p(n + 7) As Byte
            p(0) = &H4 : p(1) = CByte(If(last, 1, 0))
            p(2) = CByte((n + 8) >> 8) : p(3) = CByte((n + 8) And &HFF)
            p(4) = CByte(spid >> 8) : p(5) = CByte(spid And &HFF)
            p(6) = CByte(id And &HFF) : p(7) = 0
            Array.Copy(data, pos, p, 8, n)
            stream.Write(p, 0, p.Length)
            pos += n : id += 1
            If last Then Exit Do
        Loop
        stream.Flush()
    End Sub

    ' ---- PRELOGIN and LOGIN7 ----

    Private Sub PreLogin(msg As Byte())
        Dim encryption = -1
        Dim i = 0
        While i < msg.Length AndAlso msg(i) <> &HFF
            Dim token = msg(i)
            Dim off = (CInt(msg(i + 1)) << 8) Or msg(i + 2)
            Dim len = (CInt(msg(i + 3)) << 8) Or msg(i + 4)
            If token = 1 AndAlso len >= 1 Then encryption = msg(off)
            i += 5
        End While
        Program.Log("[{0}] PRELOGIN (client encryption option {1})", spid, encryption)
        ' options: VERSION, ENCRYPTION = 2 (not supported), INSTOPT, THREADID (empty), MARS = 0
        Dim opts As New List(Of Byte())
        Dim v = Program.ServerVersion
        opts.Add(New Byte() {CByte(v.Major), CByte(v.Minor), CByte(v.Build >> 8), CByte(v.Build And &HFF), 0, 0})
        opts.Add(New Byte() {2})
        opts.Add(New Byte() {0})
        opts.Add(New Byte() {})
        opts.Add(New Byte() {0})
        Dim w As New TdsWriter()
        Dim offset = opts.Count * 5 + 1
        For t = 0 To opts.Count - 1
            w.B(t) : w.B(offset >> 8) : w.B(offset) : w.B(opts(t).Length >> 8) : w.B(opts(t).Length)
            offset += opts(t).Length
        Next
        w.B(&HFF)
        For Each o In opts
            w.Bytes(o)
        Next
        Send(w.ToArray())
    End Sub

    Private Shared Function LoginString(msg As Byte(), at As Integer, Optional password As Boolean = False) As String
        Dim off = BitConverter.ToUInt16(msg, at)
        Dim len = BitConverter.ToUInt16(msg, at + 2)
        If len = 0 Then Return ""
        Dim raw(len * 2 - 1) As Byte
        Array.Copy(msg, off, raw, 0, raw.Length)
        If password Then
            ' the client swapped the nibbles of each byte and then XORed it with &HA5
            For k = 0 To raw.Length - 1
                Dim b = raw(k) Xor &HA5
                raw(k) = CByte(((b << 4) And &HF0) Or (b >> 4))
            Next
        End If
        Return Encoding.Unicode.GetString(raw)
    End Function

    ''' <summary>Checks the login; False when it was refused and the connection should end.</summary>
    Private Function Login(msg As Byte()) As Boolean
        Dim version = BitConverter.ToUInt32(msg, 4)
        Dim requestedSize = BitConverter.ToInt32(msg, 8)
        Dim integrated = (msg(25) And &H80) <> 0
        Dim userName = LoginString(msg, 40)
        Dim pwd = LoginString(msg, 44, True)
        Dim db = LoginString(msg, 68)
        Program.Log("[{0}] LOGIN7 tds 0x{1:X8} user '{2}' database '{3}' packet {4}", spid, version, userName, db, requestedSize)
        If version >= &H72000000UI Then tdsVersion = version
        Dim w As New TdsWriter()
        If integrated Then
            w.Message(18452, 1, 14, "Login failed. The login is from an untrusted domain and cannot be used with Integrated authentication.", Program.ServerName)
            w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
            Send(w.ToArray())
            Return False
        End If
        If Not (userName.Equals(Program.User, StringComparison.OrdinalIgnoreCase) AndAlso pwd = Program.Password) Then
            w.Message(18456, 1, 14, String.Format("Login failed for user '{0}'.", userName), Program.ServerName)
            w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
            Send(w.ToArray())
            Return False
        End If
        If db = "" Then db = "master"
        Dim found = Catalog.Find(db)
        If found Is Nothing Then
            w.Message(4060, 1, 11, String.Format("Cannot open database ""{0}"" requested by the login. The login failed.", db), Program.ServerName)
            w.Message(18456, 1, 14, String.Format("Login failed for user '{0}'.", userName), Program.ServerName)
            w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
            Send(w.ToArray())
            Return False
        End If
        loginDatabase = found : Database = found
        If requestedSize >= 512 AndAlso requestedSize <= 32767 Then packetSize = requestedSize
        w.EnvChange(1, Database, "master")
        w.EnvChangeBytes(7, TdsWriter.Collation, New Byte() {})
        w.EnvChange(2, "us_english", "")
        w.LoginAck(tdsVersion, "Microsoft SQL Server", Program.ServerVersion)
        w.EnvChange(4, packetSize.ToString(CultureInfo.InvariantCulture), "4096")
        w.Done(&HFD, TdsWriter.DONE_FINAL, 0, 0)
        Send(w.ToArray())
        Return True
    End Function

    ' ---- SQL batch and RPC ----

    Private Shared Function SkipAllHeaders(msg As Byte()) As Integer
        If msg.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(msg, 0)
        ' ALL_HEADERS is there from TDS 7.2 on; its first field is its own total length
        If total >= 4 AndAlso total <= msg.Length AndAlso total < 1024 Then Return total
        Return 0
    End Function

    Private Sub Batch(msg As Byte(), w As TdsWriter)
        Dim start = SkipAllHeaders(msg)
        Dim sql = Encoding.Unicode.GetString(msg, start, msg.Length - start)
        Program.Log("[{0}] {1} BATCH {2}", spid, Database, sql)
        Try
            Dim before = Database
            Dim results = Answers.Execute(Me, sql, New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase))
            If Database <> before Then w.EnvChange(1, Database, before)
            For i = 0 To results.Count - 1
                w.Result(results(i))
                w.Done(&HFD, TdsWriter.DONE_COUNT Or If(i < results.Count - 1, TdsWriter.DONE_MORE, 0), TdsWriter.CMD_SELECT, results(i).Rows.Count)
            Next
            If results.Count = 0 Then w.Done(&HFD, TdsWriter.DONE_FINAL, 0, 0)
        Catch ex As Exception
            Fault(ex, w)
            w.Done(&HFD, TdsWriter.DONE_ERROR, 0, 0)
        End Try
    End Sub

    Private Sub Fault(ex As Exception, w As TdsWriter)
        Dim f = TryCast(ex, SqlFault)
        If f Is Nothing Then
            Program.Log("[{0}] failed: {1}", spid, ex)
            w.Message(50000, 1, 16, "SqlServerStandIn: " & ex.Message, Program.ServerName)
        Else
            Program.Log("[{0}] error {1}: {2}", spid, f.Number, f.Message)
            w.Message(f.Number, 1, 16, f.Message, Program.ServerName)
        End If
    End Sub

    Private Sub Rpc(msg As Byte(), w As TdsWriter)
        Try
            Dim r As New RpcReader(msg, SkipAllHeaders(msg))
            Dim name = r.ProcName()
            Dim prms As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            Dim positional As New List(Of Object)
            While r.HasParam()
                Dim pn As String = Nothing
                Dim pv = r.Param(pn)
                If pn <> "" Then prms(pn) = pv
                positional.Add(pv)
            End While
            Dim sql As String
            If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
                ' @stmt, @params, then the values of the declared parameters
                sql = If(prms.ContainsKey("@stmt"), CStr(prms("@stmt")), If(positional.Count > 0, Convert.ToString(positional(0)), ""))
            Else
                ' a named procedure runs as EXEC name 'arg', ... (strings only)
                sql = "EXEC " & name & " " & String.Join(", ", positional.Select(Function(p) "N'" & Convert.ToString(p).Replace("'", "''") & "'"))
            End If
            Program.Log("[{0}] {1} RPC {2}: {3} | {4}", spid, Database, name, sql,
                        String.Join(", ", prms.Where(Function(p) p.Key <> "@stmt" AndAlso p.Key <> "@params").Select(Function(p) p.Key & "=" & If(TypeOf p.Value Is DBNull, "NULL", "'" & Convert.ToString(p.Value) & "'"))))
            Dim before = Database
            Dim results = Answers.Execute(Me, sql, prms)
            If Database <> before Then w.EnvChange(1, Database, before)
            For Each rs In results
                w.Result(rs)
                w.Done(&HFF, TdsWriter.DONE_COUNT Or TdsWriter.DONE_MORE, TdsWriter.CMD_SELECT, rs.Rows.Count)
            Next
            w.ReturnStatus(0)
            w.Done(&HFE, TdsWriter.DONE_FINAL, TdsWriter.CMD_EXEC, 0)
        Catch ex As Exception
            Fault(ex, w)
            w.Done(&HFE, TdsWriter.DONE_ERROR, TdsWriter.CMD_EXEC, 0)
        End Try
    End Sub
End Class

''' <summary>Reads an RPC request: procedure name or id, then parameters with their values.</summary>
Friend Class RpcReader
    Private ReadOnly m As Byte()
    Private p As Integer

    Public Sub New(msg As Byte(), start As Integer)
        m = msg : p = start
    End Sub

    Private Function U8() As Integer
        p += 1 : Return m(p - 1)
    End Function
    Private Function U16() As Integer
        p += 2 : Return BitConverter.ToUInt16(m, p - 2)
    End Function
    Private Function I32() As Integer
        p += 4 : Return BitConverter.ToInt32(m, p - 4)
    End Function
    Private Function Take(n As Integer) As Byte()
        Dim b(n - 1) As Byte
        Array.Copy(m, p, b, 0, n) : p += n
        Return b
    End Function

    Public Function ProcName() As String
        Dim len = U16()
        Dim name As String
        If len = &HFFFF Then
            Dim id = U16()
            Dim known = New String() {"", "sp_cursor", "sp_cursoropen", "sp_cursorprepare", "sp_cursorexecute", "sp_cursorprepexec", "sp_cursorunprepare", "sp_cursorfetch", "sp_cursoroption", "sp_cursorclose", "sp_executesql", "sp_prepare", "sp_execute", "sp_prepexec", "sp_prepexecrpc", "sp_unprepare"}
            name = If(id < known.Length, known(id), "proc" & id)
        Else
            name = Encoding.Unicode.GetString(Take(len * 2))
        End If
        U16() ' option flags
        Return name
    End Function

    Public Function HasParam() As Boolean
        ' a batch flag (&H80, &HFF, &HFE) would start the next RPC; only the first is run
        Return p < m.Length AndAlso m(p) <> &H80 AndAlso m(p) <> &HFF AndAlso m(p) <> &HFE
    End Function

    Public Function Param(ByRef name As String) As Object
        Dim nl = U8()
        name = Encoding.Unicode.GetString(Take(nl * 2))
        U8() ' status flags
        Dim t = U8()
        Select Case t
            Case &H26, &H68, &H6D, &H6F, &H24  ' INTN, BITN, FLTN, DATETIMN, GUID
                U8()
                Dim n = U8()
                If n = 0 Then Return DBNull.Value
                Dim d = Take(n)
                Select Case t
                    Case &H26 : Return If(n = 1, CLng(d(0)), If(n = 2, CLng(BitConverter.ToInt16(d, 0)), If(n = 4, CLng(BitConverter.ToInt32(d, 0)), BitConverter.ToInt64(d, 0))))
                    Case &H68 : Return d(0) <> 0
                    Case &H6D : Return If(n = 4, CDbl(BitConverter.ToSingle(d, 0)), BitConverter.ToDouble(d, 0))
                    Case &H24 : Return New Guid(d)
                    Case Else
                        If n = 4 Then Return New Date(1900, 1, 1).AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2))
                        Return New Date(1900, 1, 1).AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(BitConverter.ToUInt32(d, 4) / 0.3)
                End Select
            Case &H30 : Return CLng(Take(1)(0))
            Case &H34 : Return CLng(BitConverter.ToInt16(Take(2), 0))
            Case &H38 : Return CLng(BitConverter.ToInt32(Take(4), 0))
            Case &H7F : Return BitConverter.ToInt64(Take(8), 0)
            Case &H32 : Return Take(1)(0) <> 0
            Case &H3E : Return BitConverter.ToDouble(Take(8), 0)
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD  ' n/var/char, var/binary
                Dim maxLen = U16()
                Dim isText = t <> &HA5 AndAlso t <> &HAD
                If isText Then Take(5) ' collation
                Dim data As Byte()
                If maxLen = &HFFFF Then
                    data = Plp()
                Else
                    Dim n = U16()
                    data = If(n = &HFFFF, Nothing, Take(n))
                End If
                If data Is Nothing Then Return DBNull.Value
                If Not isText Then Return data
                Return If(t = &HE7 OrElse t = &HEF, Encoding.Unicode.GetString(data), Encoding.Default.GetString(data))
            Case &H63, &H23, &H22  ' ntext, text, image
                I32()
                If t <> &H22 Then Take(5)
                Dim n = I32()
                If n = -1 Then Return DBNull.Value
                Dim data = Take(n)
                Return If(t = &H63, CObj(Encoding.Unicode.GetString(data)), If(t = &H23, CObj(Encoding.Default.GetString(data)), data))
            Case Else
                Throw New SqlFault(50000, String.Format("SqlServerStandIn: parameter {0} has TDS type 0x{1:X2}, which is not supported.", name, t))
        End Select
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToInt64(m, p) : p += 8
        If total = -1 Then Return Nothing
        Dim body As New MemoryStream()
        Do
            Dim n = I32()
            If n = 0 Then Exit Do
            body.Write(m, p, n) : p += n
        Loop
        Return body.ToArray()
    End Function
End Class
