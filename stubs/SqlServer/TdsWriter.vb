' SqlServerStandIn: a stand-in for SQL Server that speaks TDS on 127.0.0.1, so that the
' "import from SQL Server" screen (SqlScriptExportForm) can be used and tested without a real
' server. This file builds the server's answers: TDS tokens ([MS-TDS] 2.2.7) and result sets.
' Only TDS 7.2 and later (8-byte DONE row counts, 4-byte user types) is written.

''' <summary>The wire types the stand-in sends; each is one that SqlClient decodes.</summary>
Friend Enum Kind
    TinyInt
    SmallInt
    Int
    BigInt
    Bit
    Float
    DateTime
    NVarChar
    VarBinary
End Enum

Friend Class Col
    Public Name As String
    Public Kind As Kind
    ''' <summary>nvarchar(max) or varbinary(max), sent as PLP; decided by ResultSet.Seal.</summary>
    Public IsMax As Boolean
    Public Sub New(name As String, kind As Kind)
        Me.Name = name
        Me.Kind = kind
    End Sub
End Class

''' <summary>One result set: columns with their wire types, and rows of .NET values.</summary>
Friend Class ResultSet
    Public ReadOnly Cols As New List(Of Col)
    Public ReadOnly Rows As New List(Of Object())

    Public Function Add(name As String, kind As Kind) As ResultSet
        Cols.Add(New Col(name, kind))
        Return Me
    End Function

    Public Sub Row(ParamArray values() As Object)
        Rows.Add(values)
    End Sub

    ''' <summary>Long strings and binaries go as (max) types.</summary>
    Public Sub Seal()
        For i = 0 To Cols.Count - 1
            Dim c = Cols(i)
            For Each r In Rows
                Dim v = r(i)
                If c.Kind = Kind.NVarChar AndAlso v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso TdsWriter.AsText(v).Length > 4000 Then c.IsMax = True
                If c.Kind = Kind.VarBinary AndAlso TypeOf v Is Byte() AndAlso DirectCast(v, Byte()).Length > 8000 Then c.IsMax = True
            Next
        Next
    End Sub
End Class

''' <summary>Builds the body of one TDS message of token data.</summary>
Friend Class TdsWriter
    Private ReadOnly ms As New MemoryStream()
    ' SQL_Latin1_General_CP1_CI_AS
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Public Const DONE_FINAL As Integer = &H0
    Public Const DONE_MORE As Integer = &H1
    Public Const DONE_ERROR As Integer = &H2
    Public Const DONE_COUNT As Integer = &H10
    Public Const DONE_ATTN As Integer = &H20
    Public Const CMD_SELECT As Integer = &HC1
    Public Const CMD_EXEC As Integer = &HE0

    Public ReadOnly Property Length As Long
        Get
            Return ms.Length
        End Get
    End Property

    Public Function ToArray() As Byte()
        Return ms.ToArray()
    End Function

    Public Sub B(v As Integer)
        ms.WriteByte(CByte(v And &HFF))
    End Sub

    Public Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub

    Public Sub I32(v As Integer)
        ms.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub

    Public Sub I64(v As Long)
        ms.Write(BitConverter.GetBytes(v), 0, 8)
    End Sub

    Public Sub Bytes(data As Byte())
        ms.Write(data, 0, data.Length)
    End Sub

    Public Sub BVarChar(s As String)
        s = If(s, "")
        If s.Length > 255 Then s = s.Substring(0, 255)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub UsVarChar(s As String)
        s = If(s, "")
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ' ---- tokens ----

    ''' <summary>ENVCHANGE with B_VARCHAR values (database, language, packet size...).</summary>
    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        B(&HE3) : U16(1 + 1 + 2 * newValue.Length + 1 + 2 * oldValue.Length)
        B(type) : BVarChar(newValue) : BVarChar(oldValue)
    End Sub

    ''' <summary>ENVCHANGE with B_VARBYTE values (collation, reset acknowledgement).</summary>
    Public Sub EnvChangeBytes(type As Integer, newValue As Byte(), oldValue As Byte())
        B(&HE3) : U16(1 + 1 + newValue.Length + 1 + oldValue.Length)
        B(type) : B(newValue.Length) : Bytes(newValue) : B(oldValue.Length) : Bytes(oldValue)
    End Sub

    ''' <summary>ERROR (class above 10) or INFO token.</summary>
    Public Sub Message(number As Integer, state As Integer, severity As Integer, text As String, server As String)
        If text.Length > 4000 Then text = text.Substring(0, 4000)
        B(If(severity > 10, &HAA, &HAB))
        U16(4 + 1 + 1 + 2 + 2 * text.Length + 1 + 2 * server.Length + 1 + 4)
        I32(number) : B(state) : B(severity) : UsVarChar(text) : BVarChar(server) : BVarChar("") : I32(1)
    End Sub

    ''' <summary>LOGINACK; tdsVersion is written high byte first, as the spec orders it.</summary>
    Public Sub LoginAck(tdsVersion As UInteger, progName As String, version As Version)
        B(&HAD) : U16(1 + 4 + 1 + 2 * progName.Length + 4)
        B(1)
        B(CInt(tdsVersion >> 24)) : B(CInt(tdsVersion >> 16)) : B(CInt(tdsVersion >> 8)) : B(CInt(tdsVersion))
        BVarChar(progName)
        B(version.Major) : B(version.Minor) : B(version.Build >> 8) : B(version.Build)
    End Sub

    ''' <summary>DONE (&HFD), DONEPROC (&HFE) or DONEINPROC (&HFF).</summary>
    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, rowCount As Long)
        B(token) : U16(status) : U16(curCmd) : I64(rowCount)
    End Sub

    Public Sub ReturnStatus(value As Integer)
        B(&H79) : I32(value)
    End Sub

    ''' <summary>COLMETADATA followed by one ROW token per row.</summary>
    Public Sub Result(rs As ResultSet)
        rs.Seal()
        B(&H81) : U16(rs.Cols.Count)
        For Each c In rs.Cols
            I32(0)          ' user type
            U16(&H1)        ' flags: nullable
            Select Case c.Kind
                Case Kind.TinyInt : B(&H26) : B(1)
                Case Kind.SmallInt : B(&H26) : B(2)
                Case Kind.Int : B(&H26) : B(4)
                Case Kind.BigInt : B(&H26) : B(8)
                Case Kind.Bit : B(&H68) : B(1)
                Case Kind.Float : B(&H6D) : B(8)
                Case Kind.DateTime : B(&H6F) : B(8)
                Case Kind.NVarChar : B(&HE7) : U16(If(c.IsMax, &HFFFF, 8000)) : Bytes(Collation)
                Case Kind.VarBinary : B(&HA5) : U16(If(c.IsMax, &HFFFF, 8000))
            End Select
            BVarChar(c.Name)
        Next
        For Each r In rs.Rows
            B(&HD1)
            For i = 0 To rs.Cols.Count - 1
                Value(rs.Cols(i), r(i))
            Next
        Next
    End Sub

    Private Sub Value(c As Col, v As Object)
        Dim isNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case c.Kind
            Case Kind.TinyInt, Kind.SmallInt, Kind.Int, Kind.BigInt
                Dim size = If(c.Kind = Kind.TinyInt, 1, If(c.Kind = Kind.SmallInt, 2, If(c.Kind = Kind.Int, 4, 8)))
                If isNull Then B(0) : Return
                Dim n = Convert.ToInt64(v, CultureInfo.InvariantCulture)
                B(size)
                For k = 0 To size - 1
                    B(CInt((n >> (8 * k)) And &HFF))
                Next
            Case Kind.Bit
                If isNull Then B(0) : Return
                B(1) : B(If(Convert.ToBoolean(v, CultureInfo.InvariantCulture), 1, 0))
            Case Kind.Float
                If isNull Then B(0) : Return
                B(8) : ms.Write(BitConverter.GetBytes(Convert.ToDouble(v, CultureInfo.InvariantCulture)), 0, 8)
            Case Kind.DateTime
                If isNull Then B(0) : Return
                ' days since 1900-01-01 and three-hundredths of a second since midnight
                Dim d = DirectCast(v, Date)
                Dim ticks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                Dim days = CInt((d.Date - New Date(1900, 1, 1)).TotalDays)
                If ticks >= 25920000L Then ticks -= 25920000L : days += 1
                B(8) : I32(days) : I32(CInt(ticks))
            Case Kind.NVarChar, Kind.VarBinary
                Dim data As Byte() = Nothing
                If Not isNull Then
                    data = If(c.Kind = Kind.VarBinary AndAlso TypeOf v Is Byte(), DirectCast(v, Byte()), Encoding.Unicode.GetBytes(AsText(v)))
                End If
                If c.IsMax Then
                    ' PLP: total length, chunks with their lengths, a zero-length terminator
                    If data Is Nothing Then I64(-1) : Return
                    I64(data.Length)
                    If data.Length > 0 Then I32(data.Length) : Bytes(data)
                    I32(0)
                Else
                    If data Is Nothing Then U16(&HFFFF) : Return
                    U16(data.Length) : Bytes(data)
                End If
        End Select
    End Sub

    ''' <summary>Text of a value sent as nvarchar: numbers in invariant form, binaries as 0x hex.</summary>
    Public Shared Function AsText(v As Object) As String
        If TypeOf v Is Byte() Then Return "0x" & BitConverter.ToString(DirectCast(v, Byte())).Replace("-", "")
        If TypeOf v Is Double Then Return DirectCast(v, Double).ToString("R", CultureInfo.InvariantCulture)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function
End Class
