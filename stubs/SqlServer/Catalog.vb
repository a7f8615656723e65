' SqlServerStandIn: a stand-in for SQL Server that speaks TDS on 127.0.0.1, so that the
' "import from SQL Server" screen (SqlScriptExportForm) can be used and tested without a real
' server. This file reads one SQLite database (<folder>/<name>.db) and describes it the way
' SQL Server's catalog would: columns with SQL Server type names, indexes, foreign keys, rows.
'
' Type names: INTEGER/INT -> int, BIGINT -> bigint, SMALLINT/TINYINT kept, BOOLEAN/BIT -> bit,
' REAL/FLOAT/DOUBLE -> float, NUMERIC/DECIMAL(p,s) -> decimal(p,s) (18,0 without a size),
' MONEY kept, DATETIME/TIMESTAMP -> datetime, DATE/TIME/DATETIME2/SMALLDATETIME kept,
' TEXT/CLOB/NTEXT/no type -> nvarchar(max), [N]CHAR/[N]VARCHAR(n) kept (VARCHAR without size is
' max), BLOB/IMAGE -> varbinary(max), [VAR]BINARY(n) kept, other names by SQLite's affinity rules.
' A single INTEGER PRIMARY KEY (the rowid) is reported as an IDENTITY(1,1) column with a
' clustered primary key named PK_<table>; SQLite's automatic indexes for PRIMARY KEY and UNIQUE
' constraints are named PK_<table> and UQ_<table>_<columns>; a foreign key keeps its
' CONSTRAINT name, or is named FK_<table>_<referenced table>.

Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Friend Class ColumnInfo
    Public Ordinal As Integer       ' 1-based
    Public Name As String
    Public Decl As String
    Public NotNull As Boolean
    Public DefaultSql As String     ' Nothing when the column has no default
    Public Pk As Integer            ' position in the primary key, 0 when not in it
    Public SqlType As String
    Public Length As Object          ' character or byte length, -1 for (max); DBNull for other types
    Public Precision As Object
    Public Scale As Object
    Public Identity As Boolean
End Class

Friend Class IndexInfo
    Public Name As String
    Public Table As String
    Public IsPrimary As Boolean
    Public IsUnique As Boolean
    Public IsUniqueConstraint As Boolean
    Public Columns As New List(Of String)
    Public Descending As New List(Of Boolean)
End Class

Friend Class FkInfo
    Public Name As String
    Public Table As String
    Public RefTable As String
    Public FromCols As New List(Of String)
    Public ToCols As New List(Of String)
    Public OnUpdate As String       ' NO_ACTION, CASCADE, SET_NULL, SET_DEFAULT
    Public OnDelete As String
End Class

''' <summary>One database: a SQLite file, or an empty system database such as master.</summary>
Friend Class Catalog
    Implements IDisposable

    Public ReadOnly Name As String
    Private ReadOnly conn As SqliteConnection

    Public Shared ReadOnly SystemDatabases As String() = {"master", "tempdb", "model", "msdb"}

    Public Shared Function FileOf(name As String) As String
        Return Path.Combine(Program.Folder, name & ".db")
    End Function

    ''' <summary>User databases: the .db files of the folder, by name.</summary>
    Public Shared Function UserDatabases() As List(Of String)
        Return Directory.GetFiles(Program.Folder, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).
            Where(Function(n) Not SystemDatabases.Contains(n, StringComparer.OrdinalIgnoreCase)).
            OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    ''' <summary>The database's own spelling, or Nothing when there is no such database.</summary>
    Public Shared Function Find(name As String) As String
        Dim sys = SystemDatabases.FirstOrDefault(Function(n) n.Equals(name, StringComparison.OrdinalIgnoreCase))
        If sys IsNot Nothing Then Return sys
        Return UserDatabases().FirstOrDefault(Function(n) n.Equals(name, StringComparison.OrdinalIgnoreCase))
    End Function

    Public Sub New(name As String)
        Me.Name = name
        If SystemDatabases.Contains(name) Then Return
        conn = New SqliteConnection("Data Source=" & FileOf(name) & ";Version=3;Read Only=True;FailIfMissing=True")
        conn.Open()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If conn IsNot Nothing Then conn.Dispose()
    End Sub

    Public Shared Function Quote(identifier As String) As String
        Return """" & identifier.Replace("""", """""") & """"
    End Function

    ''' <summary>Runs a SQLite query; values come back by their storage class
    ''' (Long, Double, String, Byte(), DBNull).</summary>
    Public Function Query(sql As String) As List(Of Object())
        Dim rows As New List(Of Object())
        If conn Is Nothing Then Return rows
        Using cmd = conn.CreateCommand()
            cmd.CommandText = sql
            Using r = cmd.ExecuteReader()
                While r.Read()
                    Dim row(r.FieldCount - 1) As Object
                    For i = 0 To r.FieldCount - 1
                        row(i) = r.GetValue(i)
                    Next
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function

    ''' <summary>Tables and views: name and "BASE TABLE" or "VIEW".</summary>
    Public Function Tables() As List(Of String())
        Return Query("SELECT name, type FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite\_%' ESCAPE '\' ORDER BY name").
            Select(Function(r) New String() {CStr(r(0)), If(CStr(r(1)) = "view", "VIEW", "BASE TABLE")}).ToList()
    End Function

    ''' <summary>The table's own spelling (names compare case-insensitively, as in SQL Server);
    ''' Nothing when it does not exist.</summary>
    Public Function FindTable(table As String) As String
        Return Tables().Select(Function(t) t(0)).FirstOrDefault(Function(t) t.Equals(table, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function CreateSql(table As String) As String
        Dim r = Query("SELECT sql FROM sqlite_master WHERE name = '" & table.Replace("'", "''") & "'")
        Return If(r.Count = 0 OrElse TypeOf r(0)(0) Is DBNull, "", CStr(r(0)(0)))
    End Function

    Public Function Columns(table As String) As List(Of ColumnInfo)
        Dim list As New List(Of ColumnInfo)
        For Each r In Query("PRAGMA table_info(" & Quote(table) & ")")
            Dim c As New ColumnInfo With {
                .Ordinal = CInt(r(0)) + 1, .Name = CStr(r(1)), .Decl = If(TypeOf r(2) Is DBNull, "", CStr(r(2))),
                .NotNull = CLng(r(3)) <> 0, .DefaultSql = If(TypeOf r(4) Is DBNull, Nothing, CStr(r(4))), .Pk = CInt(r(5))}
            MapType(c)
            list.Add(c)
        Next
        ' the rowid alias: the only primary key column, declared exactly INTEGER, in a rowid table
        Dim pks = list.Where(Function(c) c.Pk > 0).ToList()
        If pks.Count = 1 AndAlso pks(0).Decl.Trim().Equals("INTEGER", StringComparison.OrdinalIgnoreCase) AndAlso
           Not Regex.IsMatch(CreateSql(table), "\)\s*WITHOUT\s+ROWID\s*;?\s*$", RegexOptions.IgnoreCase) Then
            pks(0).Identity = True
        End If
        Return list
    End Function

    Private Shared ReadOnly TypeArgs As New Regex("^\s*([^(]*?)\s*(?:\(\s*(\w+)\s*(?:,\s*(\w+)\s*)?\))?\s*$")

    ''' <summary>Gives a column its SQL Server type name, length, precision and scale.</summary>
    Private Shared Sub MapType(c As ColumnInfo)
        Dim m = TypeArgs.Match(c.Decl)
        Dim baseName = If(m.Success, Regex.Replace(m.Groups(1).Value.ToLowerInvariant(), "\s+", " "), c.Decl.ToLowerInvariant())
        Dim a1 = If(m.Success, m.Groups(2).Value, "")
        Dim a2 = If(m.Success, m.Groups(3).Value, "")
        Dim n1, n2 As Integer
        Dim hasN1 = Integer.TryParse(a1, n1)
        Dim hasN2 = Integer.TryParse(a2, n2)
        Dim size As Integer = If(hasN1, n1, -1)   ' MAX or no size: -1
        Dim t As String
        Select Case baseName
            Case "int", "integer", "mediumint", "int4", "unsigned int" : t = "int"
            Case "bigint", "int8", "unsigned big int", "long" : t = "bigint"
            Case "smallint", "int2" : t = "smallint"
            Case "tinyint" : t = "tinyint"
            Case "bit", "bool", "boolean" : t = "bit"
            Case "float", "double", "double precision", "real" : t = "float"
            Case "decimal", "numeric", "number" : t = "decimal"
            Case "money", "smallmoney" : t = baseName
            Case "datetime", "timestamp" : t = "datetime"
            Case "date", "time", "datetime2", "smalldatetime", "datetimeoffset" : t = baseName
            Case "char", "nchar", "character", "native character"
                t = If(baseName = "nchar" OrElse baseName = "native character", "nchar", "char") : If Not hasN1 Then size = 1
            Case "varchar", "nvarchar", "varying character", "nvarying character", "character varying"
                t = If(baseName.StartsWith("n"), "nvarchar", "varchar")
            Case "binary" : t = "binary" : If Not hasN1 Then size = 1
            Case "varbinary" : t = "varbinary"
            Case "blob", "image" : t = "varbinary" : size = -1
            Case "uniqueidentifier", "guid" : t = "uniqueidentifier"
            Case "", "text", "ntext", "clob", "string", "xml" : t = "nvarchar" : size = -1
            Case Else
                ' SQLite's affinity rules
                If baseName.Contains("int") Then
                    t = "int"
                ElseIf baseName.Contains("char") OrElse baseName.Contains("clob") OrElse baseName.Contains("text") Then
                    t = "nvarchar"
                ElseIf baseName.Contains("blob") Then
                    t = "varbinary" : size = -1
                ElseIf baseName.Contains("real") OrElse baseName.Contains("floa") OrElse baseName.Contains("doub") Then
                    t = "float"
                ElseIf baseName.Contains("date") OrElse baseName.Contains("time") Then
                    t = "datetime"
                Else
                    t = "decimal"
                End If
        End Select
        c.SqlType = t
        c.Length = DBNull.Value : c.Precision = DBNull.Value : c.Scale = DBNull.Value
        Select Case t
            Case "char", "nchar", "varchar", "nvarchar", "binary", "varbinary" : c.Length = size
            Case "int" : c.Precision = 10 : c.Scale = 0
            Case "bigint" : c.Precision = 19 : c.Scale = 0
            Case "smallint" : c.Precision = 5 : c.Scale = 0
            Case "tinyint" : c.Precision = 3 : c.Scale = 0
            Case "float" : c.Precision = 53
            Case "money" : c.Precision = 19 : c.Scale = 4
            Case "smallmoney" : c.Precision = 10 : c.Scale = 4
            Case "decimal"
                c.Precision = If(hasN1 AndAlso n1 >= 1 AndAlso n1 <= 38, n1, 18)
                c.Scale = If(hasN2 AndAlso n2 >= 0 AndAlso n2 <= CInt(c.Precision), n2, 0)
        End Select
    End Sub

    Public Function Indexes(table As String) As List(Of IndexInfo)
        Dim list As New List(Of IndexInfo)
        Dim cols = Columns(table)
        Dim rowid = cols.FirstOrDefault(Function(c) c.Identity)
        If rowid IsNot Nothing Then
            Dim pk As New IndexInfo With {.Name = "PK_" & table, .Table = table, .IsPrimary = True, .IsUnique = True}
            pk.Columns.Add(rowid.Name) : pk.Descending.Add(False)
            list.Add(pk)
        End If
        For Each r In Query("PRAGMA index_list(" & Quote(table) & ")")
            Dim ix As New IndexInfo With {.Name = CStr(r(1)), .Table = table, .IsUnique = CLng(r(2)) <> 0}
            Dim origin = If(r.Length > 3, CStr(r(3)), "c")
            For Each k In Query("PRAGMA index_xinfo(" & Quote(ix.Name) & ")")
                If CLng(k(5)) = 0 Then Continue For            ' not a key column
                ix.Columns.Add(If(TypeOf k(2) Is DBNull, "<expression>", CStr(k(2))))
                ix.Descending.Add(CLng(k(3)) <> 0)
            Next
            Select Case origin
                Case "pk" : ix.IsPrimary = True : ix.Name = "PK_" & table
                Case "u"
                    ix.IsUniqueConstraint = True
                    If ix.Name.StartsWith("sqlite_autoindex_", StringComparison.OrdinalIgnoreCase) Then ix.Name = "UQ_" & table & "_" & String.Join("_", ix.Columns)
            End Select
            list.Add(ix)
        Next
        Return list.OrderBy(Function(i) If(i.IsPrimary, 0, 1)).ThenBy(Function(i) i.Name, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    Private Shared ReadOnly Ident As String = "(?:\[(?:[^\]]|\]\])+\]|""(?:[^""]|"""")+""|`[^`]+`|'(?:[^']|'')+'|[\w$]+)"

    Public Function ForeignKeys(table As String) As List(Of FkInfo)
        Dim byId As New SortedDictionary(Of Long, FkInfo)
        For Each r In Query("PRAGMA foreign_key_list(" & Quote(table) & ")")
            Dim id = CLng(r(0))
            Dim fk As FkInfo = Nothing
            If Not byId.TryGetValue(id, fk) Then
                fk = New FkInfo With {.Table = table, .RefTable = CStr(r(2)), .OnUpdate = Action(CStr(r(5))), .OnDelete = Action(CStr(r(6)))}
                byId(id) = fk
            End If
            fk.FromCols.Add(CStr(r(3)))
            fk.ToCols.Add(If(TypeOf r(4) Is DBNull, Nothing, CStr(r(4))))
        Next
        ' names given with CONSTRAINT name FOREIGN KEY (columns)
        Dim named As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each m As Match In Regex.Matches(CreateSql(table), "CONSTRAINT\s+(" & Ident & ")\s+FOREIGN\s+KEY\s*\(([^)]*)\)", RegexOptions.IgnoreCase)
            Dim key = String.Join(",", m.Groups(2).Value.Split(","c).Select(Function(s) Unquote(s.Trim())))
            named(key) = Unquote(m.Groups(1).Value)
        Next
        Dim list = byId.Values.Reverse().ToList()   ' SQLite numbers them last declared first
        For Each fk In list
            Dim refTable = If(FindTable(fk.RefTable), fk.RefTable)
            fk.RefTable = refTable
            If fk.ToCols.Any(Function(c) c Is Nothing) Then
                ' REFERENCES t without columns: the primary key of t
                Dim pk = Columns(refTable).Where(Function(c) c.Pk > 0).OrderBy(Function(c) c.Pk).Select(Function(c) c.Name).ToList()
                For i = 0 To fk.ToCols.Count - 1
                    If fk.ToCols(i) Is Nothing Then fk.ToCols(i) = If(i < pk.Count, pk(i), "")
                Next
            End If
            Dim given As String = Nothing
            If named.TryGetValue(String.Join(",", fk.FromCols), given) Then
                fk.Name = given
            Else
                fk.Name = "FK_" & table & "_" & refTable
                If list.Where(Function(o) o.RefTable.Equals(fk.RefTable, StringComparison.OrdinalIgnoreCase)).Count() > 1 Then fk.Name &= "_" & String.Join("_", fk.FromCols)
            End If
        Next
        Return list
    End Function

    Private Shared Function Action(sqlite As String) As String
        Select Case sqlite.ToUpperInvariant()
            Case "CASCADE" : Return "CASCADE"
            Case "SET NULL" : Return "SET_NULL"
            Case "SET DEFAULT" : Return "SET_DEFAULT"
            Case Else : Return "NO_ACTION"   ' NO ACTION, RESTRICT
        End Select
    End Function

    ''' <summary>Removes [], "", `` or '' quoting from one name part.</summary>
    Public Shared Function Unquote(part As String) As String
        If part.Length >= 2 Then
            Dim f = part(0), l = part(part.Length - 1)
            If f = "["c AndAlso l = "]"c Then Return part.Substring(1, part.Length - 2).Replace("]]", "]")
            If (f = """"c OrElse f = "`"c OrElse f = "'"c) AndAlso l = f Then Return part.Substring(1, part.Length - 2).Replace(f & f, f)
        End If
        Return part
    End Function

    ''' <summary>Splits a one- to three-part name ([dbo].[T], dbo.T, "T"...) into its unquoted parts;
    ''' Nothing when the text is not such a name.</summary>
    Public Shared Function SplitName(text As String) As List(Of String)
        Dim m = Regex.Match(text.Trim(), "^(" & Ident & ")(?:\s*\.\s*(" & Ident & "))?(?:\s*\.\s*(" & Ident & "))?$")
        If Not m.Success Then Return Nothing
        Return Enumerable.Range(1, 3).Where(Function(g) m.Groups(g).Success).Select(Function(g) Unquote(m.Groups(g).Value)).ToList()
    End Function
End Class
