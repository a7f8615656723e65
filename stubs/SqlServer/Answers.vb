' SqlServerStandIn: a stand-in for SQL Server that speaks TDS on 127.0.0.1, so that the
' "import from SQL Server" screen (SqlScriptExportForm) can be used and tested without a real
' server. This file recognises the statements that screen sends and computes their answers from
' the SQLite database (Catalog.vb). Whitespace and letter case of a statement do not matter.
'
'   USE <db>
'   SELECT CAST(SERVERPROPERTY('ProductVersion') AS nvarchar(128))        -> 15.0.2000.5
'   SELECT name AS <alias> FROM sys.databases WHERE database_id > <n> ORDER BY name
'   SELECT name AS <alias> FROM master.dbo.sysdatabases WHERE dbid > <n> ORDER BY name
'       (master, tempdb, model, msdb are ids 1 to 4; the .db files follow in name order)
'   the queries of SqlConnection.GetSchema("Tables" / "Indexes" / "IndexColumns" / "ForeignKeys"),
'       with their restrictions (Mono's SqlClient sends INFORMATION_SCHEMA.TABLES,
'       sys.sp_indexes_managed, sys.sp_indexcolumns_managed and INFORMATION_SCHEMA.TABLE_CONSTRAINTS).
'       Beyond SQL Server's columns, Indexes and IndexColumns rows carry PRIMARY_KEY ("YES"/"NO"),
'       and IndexColumns rows INDEX_TYPE (the key column's system type id, as KeyType; 241 would be
'       xml): the screen reads these two names, which a real server does not return
'   [EXEC] dbo.sj_FieldList1 '<table>'   one row per column: COLUMN_NAME, DATA_TYPE, IS_NULLABLE,
'       COLUMN_DEFAULT, CHARACTER_MAXIMUM_LENGTH (-1 for max), NUMERIC_PRECISION, NUMERIC_SCALE,
'       ORDINAL_POSITION, IS_IDENTITY (0/1), IDENTITY_SEED, IDENTITY_INCREMENT
'   [EXEC] dbo.sj_IndexList '<table>'    the same rows (the screen takes the INSERT column list
'       from COLUMN_NAME and ORDINAL_POSITION, in SELECT * order)
'   EXEC sp_helpindex '<table>'           index_name, index_description, index_keys
'   the two foreign key queries of the screen, on sys.foreign_keys or on sysforeignkeys
'   SELECT COUNT(*) FROM <table>, SELECT * FROM <table>, SELECT MAX(<column>) FROM <table>
'       (<table> as T, dbo.T, [dbo].[T] or db.dbo.T)

Imports System.Text.RegularExpressions

Friend Module Answers
    Private Const Ident As String = "(?:\[(?:[^\]]|\]\])+\]|""(?:[^""]|"""")+""|[\w@#$]+)"
    Private Const TableName As String = Ident & "(?:\s*\.\s*" & Ident & "){0,2}"
    Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    Private Function One(rs As ResultSet) As List(Of ResultSet)
        Return New List(Of ResultSet) From {rs}
    End Function

    Public Function Execute(s As Session, sql As String, prms As Dictionary(Of String, Object)) As List(Of ResultSet)
        Dim text = sql.Trim().TrimEnd(";"c).Trim()
        Dim flat = Regex.Replace(text, "\s+", " ").ToLowerInvariant()
        Dim m As Match

        m = Regex.Match(text, "^USE\s+(" & Ident & ")$", Opt)
        If m.Success Then
            Dim found = Catalog.Find(Catalog.Unquote(m.Groups(1).Value))
            If found Is Nothing Then Throw New SqlFault(911, String.Format("Database '{0}' does not exist. Make sure that the name is entered correctly.", Catalog.Unquote(m.Groups(1).Value)))
            s.Database = found
            Return New List(Of ResultSet)
        End If

        If Regex.IsMatch(flat, "^select (cast\()?serverproperty\('productversion'\)( as n?varchar\(\d+\)\))?$") Then
            Dim rs = New ResultSet().Add("", Kind.NVarChar)
            rs.Row(Program.ServerVersion.ToString())
            Return One(rs)
        End If

        m = Regex.Match(flat, "^select name as (\w+) from (?:sys\.databases where database_id|master\.dbo\.sysdatabases where dbid) > (\d+) order by name$")
        If m.Success Then Return One(DatabaseList(m.Groups(1).Value, Integer.Parse(m.Groups(2).Value)))

        Dim schema = SchemaQuery(s, flat, prms)
        If schema IsNot Nothing Then Return One(schema)

        m = Regex.Match(text, "^(?:EXEC(?:UTE)?\s+)?(?:\[?dbo\]?\s*\.\s*)?\[?(sj_FieldList1|sj_IndexList)\]?\s+N?'((?:[^']|'')*)'$", Opt)
        If m.Success Then Return One(FieldList(s, m.Groups(2).Value.Replace("''", "'")))

        m = Regex.Match(text, "^EXEC(?:UTE)?\s+(?:\[?dbo\]?\s*\.\s*)?\[?sp_helpindex\]?\s+(?:@objname\s*=\s*)?N?'((?:[^']|'')*)'$", Opt)
        If m.Success Then Return One(HelpIndex(s, m.Groups(1).Value.Replace("''", "'")))

        If Not flat.Contains(" where ") AndAlso (flat.Contains(" from sys.foreign_keys fk ") OrElse flat.Contains(" from sysforeignkeys fk ")) Then
            Dim oldStyle = flat.Contains(" from sysforeignkeys fk ")
            If flat.Contains(" as fk_new_type") Then Return One(ForeignKeyTypes(s))
            If flat.Contains("update_referential_action_desc") OrElse flat.Contains("cnstisupdatecascade") Then Return One(ForeignKeyColumns(s, oldStyle))
        End If

        m = Regex.Match(text, "^SELECT\s+COUNT\s*\(\s*\*\s*\)\s+FROM\s+(" & TableName & ")$", Opt)
        If m.Success Then Return One(SelectFrom(s, m.Groups(1).Value, "COUNT(*)", Nothing))
        m = Regex.Match(text, "^SELECT\s+\*\s+FROM\s+(" & TableName & ")$", Opt)
        If m.Success Then Return One(SelectFrom(s, m.Groups(1).Value, "*", Nothing))
        m = Regex.Match(text, "^SELECT\s+MAX\s*\(\s*(" & Ident & ")\s*\)\s+FROM\s+(" & TableName & ")$", Opt)
        If m.Success Then Return One(SelectFrom(s, m.Groups(2).Value, "MAX", Catalog.Unquote(m.Groups(1).Value)))

        Throw New SqlFault(50000, "SqlServerStandIn does not answer this statement: " & If(text.Length > 300, text.Substring(0, 300) & "...", text))
    End Function

    ' ---- databases ----

    Private Function DatabaseList(aliasName As String, minId As Integer) As ResultSet
        Dim rs = New ResultSet().Add(aliasName, Kind.NVarChar)
        Dim all = Catalog.SystemDatabases.Concat(Catalog.UserDatabases()).ToList()
        Dim picked As New List(Of String)
        For i = 0 To all.Count - 1
            If i + 1 > minId Then picked.Add(all(i))
        Next
        For Each n In picked.OrderBy(Function(x) x, StringComparer.OrdinalIgnoreCase)
            rs.Row(n)
        Next
        Return rs
    End Function

    ' ---- GetSchema ----

    ''' <summary>The queries SqlConnection.GetSchema sends (through sp_executesql, one parameter
    ''' per restriction); Nothing when the statement is not one of them.</summary>
    Private Function SchemaQuery(s As Session, flat As String, prms As Dictionary(Of String, Object)) As ResultSet
        Dim m As Match
        If flat.StartsWith("select table_catalog, table_schema, table_name, table_type from information_schema.tables where") Then
            ' GetSchema("Tables"), restrictions @Catalog, @Owner, @Name, @TableType
            Dim rs = New ResultSet().Add("TABLE_CATALOG", Kind.NVarChar).Add("TABLE_SCHEMA", Kind.NVarChar).Add("TABLE_NAME", Kind.NVarChar).Add("TABLE_TYPE", Kind.NVarChar)
            If Not (Matches(s.Database, Restriction(prms, "@Catalog")) AndAlso Matches("dbo", Restriction(prms, "@Owner"))) Then Return rs
            Using cat As New Catalog(s.Database)
                For Each t In cat.Tables()
                    If Matches(t(0), Restriction(prms, "@Name")) AndAlso Matches(t(1), Restriction(prms, "@TableType")) Then rs.Row(s.Database, "dbo", t(0), t(1))
                Next
            End Using
            Return rs
        End If
        If flat.StartsWith("select constraint_catalog, constraint_schema, constraint_name, table_catalog, table_schema, table_name, constraint_type, is_deferrable, initially_deferred from information_schema.table_constraints where") AndAlso
           flat.Contains("constraint_type = 'foreign key'") Then
            ' GetSchema("ForeignKeys"), restrictions @Catalog, @Owner, @Table, @Name
            Dim rs As New ResultSet()
            For Each n In {"CONSTRAINT_CATALOG", "CONSTRAINT_SCHEMA", "CONSTRAINT_NAME", "TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "CONSTRAINT_TYPE", "IS_DEFERRABLE", "INITIALLY_DEFERRED"}
                rs.Add(n, Kind.NVarChar)
            Next
            If Not (Matches(s.Database, Restriction(prms, "@Catalog")) AndAlso Matches("dbo", Restriction(prms, "@Owner"))) Then Return rs
            Using cat As New Catalog(s.Database)
                For Each fk In AllForeignKeys(cat).OrderBy(Function(f) f.Name, StringComparer.OrdinalIgnoreCase)
                    If Matches(fk.Table, Restriction(prms, "@Table")) AndAlso Matches(fk.Name, Restriction(prms, "@Name")) Then
                        rs.Row(s.Database, "dbo", fk.Name, s.Database, "dbo", fk.Table, "FOREIGN KEY", "NO", "NO")
                    End If
                Next
            End Using
            Return rs
        End If
        m = Regex.Match(flat, "^exec(?:ute)? sys\.(sp_indexes_managed|sp_indexcolumns_managed) ?(.*)$")
        If m.Success Then
            ' GetSchema("Indexes"): catalog, owner, table, index name
            ' GetSchema("IndexColumns"): catalog, owner, table, index name, column name
            Dim columns = m.Groups(1).Value = "sp_indexcolumns_managed"
            Dim args = Arguments(m.Groups(2).Value, prms)
            Dim arg = Function(i As Integer) If(i < args.Count, args(i), Nothing)
            Dim rs As New ResultSet()
            For Each n In {"constraint_catalog", "constraint_schema", "constraint_name", "table_catalog", "table_schema", "table_name"}
                rs.Add(n, Kind.NVarChar)
            Next
            If columns Then
                rs.Add("column_name", Kind.NVarChar).Add("ordinal_position", Kind.Int).Add("KeyType", Kind.TinyInt).Add("index_name", Kind.NVarChar).
                    Add("PRIMARY_KEY", Kind.NVarChar).Add("INDEX_TYPE", Kind.TinyInt)
            Else
                rs.Add("index_name", Kind.NVarChar).Add("type_desc", Kind.NVarChar).Add("PRIMARY_KEY", Kind.NVarChar)
            End If
            If Not (Matches(s.Database, arg(0)) AndAlso Matches("dbo", arg(1))) Then Return rs
            Using cat As New Catalog(s.Database)
                For Each t In cat.Tables().Where(Function(x) x(1) = "BASE TABLE" AndAlso Matches(x(0), arg(2)))
                    Dim cols = cat.Columns(t(0))
                    For Each ix In cat.Indexes(t(0)).Where(Function(x) Matches(x.Name, arg(3)))
                        Dim pk = If(ix.IsPrimary, "YES", "NO")
                        If Not columns Then
                            rs.Row(s.Database, "dbo", ix.Name, s.Database, "dbo", t(0), ix.Name, If(ix.IsPrimary, "CLUSTERED", "NONCLUSTERED"), pk)
                            Continue For
                        End If
                        For i = 0 To ix.Columns.Count - 1
                            If Not Matches(ix.Columns(i), arg(4)) Then Continue For
                            Dim name = ix.Columns(i)
                            Dim c = cols.FirstOrDefault(Function(x) x.Name.Equals(name, StringComparison.OrdinalIgnoreCase))
                            Dim typeId = If(c Is Nothing, CObj(DBNull.Value), SystemTypeId(c.SqlType))
                            rs.Row(s.Database, "dbo", ix.Name, s.Database, "dbo", t(0), ix.Columns(i), i + 1, typeId, ix.Name, pk, typeId)
                        Next
                    Next
                Next
            End Using
            Return rs
        End If
        Return Nothing
    End Function

    ''' <summary>A restriction value: Nothing when the parameter is absent or NULL.</summary>
    Private Function Restriction(prms As Dictionary(Of String, Object), name As String) As String
        Dim v As Object = Nothing
        If Not prms.TryGetValue(name, v) OrElse v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>A NULL restriction matches everything, otherwise names compare without case.</summary>
    Private Function Matches(value As String, restriction As String) As Boolean
        Return restriction Is Nothing OrElse String.Equals(value, restriction, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>The arguments of an EXEC: @variables (from the RPC parameters), N'text' or NULL.</summary>
    Private Function Arguments(text As String, prms As Dictionary(Of String, Object)) As List(Of String)
        Dim list As New List(Of String)
        For Each m As Match In Regex.Matches(text, "(@\w+|n?'(?:[^']|'')*'|null)\s*(?:,|$)", RegexOptions.IgnoreCase)
            Dim a = m.Groups(1).Value
            If a.StartsWith("@") Then
                list.Add(Restriction(prms, a))
            ElseIf a.Equals("null", StringComparison.OrdinalIgnoreCase) Then
                list.Add(Nothing)
            Else
                list.Add(a.Substring(a.IndexOf("'"c) + 1, a.Length - a.IndexOf("'"c) - 2).Replace("''", "'"))
            End If
        Next
        Return list
    End Function

    ''' <summary>sys.types system_type_id of a type name (241 would be xml).</summary>
    Private Function SystemTypeId(sqlType As String) As Object
        Dim ids As New Dictionary(Of String, Integer) From {
            {"int", 56}, {"bigint", 127}, {"smallint", 52}, {"tinyint", 48}, {"bit", 104}, {"float", 62}, {"decimal", 106},
            {"money", 60}, {"smallmoney", 122}, {"datetime", 61}, {"date", 40}, {"time", 41}, {"datetime2", 42},
            {"smalldatetime", 58}, {"datetimeoffset", 43}, {"char", 175}, {"nchar", 239}, {"varchar", 167}, {"nvarchar", 231},
            {"binary", 173}, {"varbinary", 165}, {"uniqueidentifier", 36}}
        Dim id As Integer
        Return If(ids.TryGetValue(sqlType, id), CObj(id), DBNull.Value)
    End Function

    ' ---- the screen's procedures ----

    Private Function FieldList(s As Session, arg As String) As ResultSet
        Dim rs = New ResultSet().Add("COLUMN_NAME", Kind.NVarChar).Add("DATA_TYPE", Kind.NVarChar).Add("IS_NULLABLE", Kind.NVarChar).
            Add("COLUMN_DEFAULT", Kind.NVarChar).Add("CHARACTER_MAXIMUM_LENGTH", Kind.Int).Add("NUMERIC_PRECISION", Kind.Int).
            Add("NUMERIC_SCALE", Kind.Int).Add("ORDINAL_POSITION", Kind.Int).Add("IS_IDENTITY", Kind.Int).
            Add("IDENTITY_SEED", Kind.Int).Add("IDENTITY_INCREMENT", Kind.Int)
        Dim parts = Catalog.SplitName(arg)
        Dim name = If(parts Is Nothing, arg, parts.Last())
        Using cat As New Catalog(s.Database)
            Dim table = cat.FindTable(name)
            If table Is Nothing Then Return rs
            For Each c In cat.Columns(table)
                rs.Row(c.Name, c.SqlType, If(c.NotNull OrElse c.Pk > 0, "NO", "YES"), DefaultText(c.DefaultSql), c.Length, c.Precision, c.Scale,
                       c.Ordinal, If(c.Identity, 1, 0), If(c.Identity, CObj(1), DBNull.Value), If(c.Identity, CObj(1), DBNull.Value))
            Next
        End Using
        Return rs
    End Function

    ''' <summary>A SQLite default in SQL Server's form: ((0)), ('text'), (getdate()).</summary>
    Private Function DefaultText(sqlite As String) As Object
        If sqlite Is Nothing Then Return DBNull.Value
        Dim v = sqlite.Trim()
        Select Case v.ToUpperInvariant()
            Case "CURRENT_TIMESTAMP" : Return "(getdate())"
            Case "TRUE" : Return "((1))"
            Case "FALSE" : Return "((0))"
            Case "NULL" : Return "(NULL)"
        End Select
        If Regex.IsMatch(v, "^[-+]?\d+(\.\d+)?([eE][-+]?\d+)?$") Then Return "((" & v & "))"
        Return "(" & v & ")"
    End Function

    Private Function IndexDescription(ix As IndexInfo) As String
        If ix.IsPrimary Then Return "clustered, unique, primary key located on PRIMARY"
        If ix.IsUniqueConstraint Then Return "nonclustered, unique, unique key located on PRIMARY"
        If ix.IsUnique Then Return "nonclustered, unique located on PRIMARY"
        Return "nonclustered located on PRIMARY"
    End Function

    Private Function HelpIndex(s As Session, arg As String) As ResultSet
        Dim rs = New ResultSet().Add("index_name", Kind.NVarChar).Add("index_description", Kind.NVarChar).Add("index_keys", Kind.NVarChar)
        Dim cat As Catalog = Nothing
        Dim table = ResolveTable(s, arg, cat, 15009)
        Using cat
            For Each ix In cat.Indexes(table)
                rs.Row(ix.Name, IndexDescription(ix), String.Join(", ", ix.Columns.Select(Function(c, i) c & If(ix.Descending(i), "(-)", ""))))
            Next
        End Using
        Return rs
    End Function

    Private Function AllForeignKeys(cat As Catalog) As List(Of FkInfo)
        Return cat.Tables().Where(Function(t) t(1) = "BASE TABLE").SelectMany(Function(t) cat.ForeignKeys(t(0))).ToList()
    End Function

    Private Function ColumnOf(cat As Catalog, table As String, column As String) As ColumnInfo
        Return cat.Columns(table).FirstOrDefault(Function(c) c.Name.Equals(column, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Function Nullable(c As ColumnInfo) As String
        Return If(c Is Nothing OrElse c.NotNull OrElse c.Pk > 0, "NO", "YES")
    End Function

    ''' <summary>The screen's query that compares the types of the two sides of each key column.</summary>
    Private Function ForeignKeyTypes(s As Session) As ResultSet
        Dim rs As New ResultSet()
        For Each n In {"constraint_name", "fk_table", "fk_column", "pk_table", "pk_column", "fk_nullable", "pk_nullable", "fk_new_type", "pk_new_type", "fk_type", "pk_type", "pk_type_name"}
            rs.Add(n, Kind.NVarChar)
        Next
        Using cat As New Catalog(s.Database)
            For Each fk In AllForeignKeys(cat)
                For i = 0 To fk.FromCols.Count - 1
                    Dim fc = ColumnOf(cat, fk.Table, fk.FromCols(i))
                    Dim pc = ColumnOf(cat, fk.RefTable, fk.ToCols(i))
                    Dim ft = If(fc Is Nothing, CObj(DBNull.Value), fc.SqlType)
                    Dim pt = If(pc Is Nothing, CObj(DBNull.Value), pc.SqlType)
                    rs.Row(fk.Name, fk.Table, fk.FromCols(i), fk.RefTable, fk.ToCols(i), Nullable(fc), Nullable(pc), "int", "int", ft, pt, pt)
                Next
            Next
        End Using
        Return rs
    End Function

    ''' <summary>The screen's query of key columns, by constraint name and then last column first.</summary>
    Private Function ForeignKeyColumns(s As Session, oldStyle As Boolean) As ResultSet
        Dim rs = New ResultSet().Add("name", Kind.NVarChar).Add("", Kind.NVarChar).Add("name", Kind.NVarChar).Add("", Kind.NVarChar).Add("name", Kind.NVarChar)
        If oldStyle Then
            rs.Add("", Kind.NVarChar).Add("", Kind.NVarChar).Add("keyno", Kind.SmallInt)
        Else
            rs.Add("update_referential_action_desc", Kind.NVarChar).Add("delete_referential_action_desc", Kind.NVarChar).Add("constraint_column_id", Kind.Int)
        End If
        ' sysforeignkeys knows cascade or not; SET NULL and SET DEFAULT read as NO_ACTION there
        Dim act = Function(a As String) If(oldStyle AndAlso a <> "CASCADE", "NO_ACTION", a)
        Using cat As New Catalog(s.Database)
            For Each fk In AllForeignKeys(cat).OrderBy(Function(f) f.Name, StringComparer.OrdinalIgnoreCase)
                For i = fk.FromCols.Count - 1 To 0 Step -1
                    rs.Row(fk.Name, fk.Table, fk.FromCols(i), fk.RefTable, fk.ToCols(i), act(fk.OnUpdate), act(fk.OnDelete), i + 1)
                Next
            Next
        End Using
        Return rs
    End Function

    ' ---- SELECT over a table ----

    ''' <summary>Opens the database a (one- to three-part) table name points at and finds the
    ''' table; SqlFault with the given error number when there is no such table.</summary>
    Private Function ResolveTable(s As Session, nameText As String, ByRef cat As Catalog, Optional missingError As Integer = 208) As String
        Dim parts = Catalog.SplitName(nameText)
        Dim missing = If(missingError = 208, New SqlFault(208, String.Format("Invalid object name '{0}'.", nameText)),
                         New SqlFault(missingError, String.Format("The object '{0}' does not exist in database '{1}' or is invalid for this operation.", nameText, s.Database)))
        If parts Is Nothing Then Throw missing
        If parts.Count >= 2 AndAlso Not parts(parts.Count - 2).Equals("dbo", StringComparison.OrdinalIgnoreCase) Then Throw missing
        Dim db = s.Database
        If parts.Count = 3 Then
            db = Catalog.Find(parts(0))
            If db Is Nothing Then Throw New SqlFault(911, String.Format("Database '{0}' does not exist. Make sure that the name is entered correctly.", parts(0)))
        End If
        cat = New Catalog(db)
        Dim table = cat.FindTable(parts.Last())
        If table Is Nothing Then cat.Dispose() : Throw missing
        Return table
    End Function

    Private Function SelectFrom(s As Session, nameText As String, what As String, column As String) As ResultSet
        Dim cat As Catalog = Nothing
        Dim table = ResolveTable(s, nameText, cat)
        Using cat
            Dim cols = cat.Columns(table)
            Dim from = " FROM " & Catalog.Quote(table)
            Dim rs As New ResultSet()
            Select Case what
                Case "COUNT(*)"
                    rs.Add("", Kind.Int)
                    rs.Rows.AddRange(cat.Query("SELECT COUNT(*)" & from))
                Case "MAX"
                    Dim c = cols.FirstOrDefault(Function(x) x.Name.Equals(column, StringComparison.OrdinalIgnoreCase))
                    If c Is Nothing Then Throw New SqlFault(207, String.Format("Invalid column name '{0}'.", column))
                    rs.Rows.AddRange(cat.Query("SELECT MAX(" & Catalog.Quote(c.Name) & ")" & from))
                    rs.Add("", Fit(rs.Rows, 0, c.SqlType))
                Case Else
                    ' unary + drops the declared type, so each value comes back as stored
                    rs.Rows.AddRange(cat.Query("SELECT " & String.Join(", ", cols.Select(Function(c) "+" & Catalog.Quote(c.Name))) & from))
                    For i = 0 To cols.Count - 1
                        rs.Add(cols(i).Name, Fit(rs.Rows, i, cols(i).SqlType))
                    Next
            End Select
            Return rs
        End Using
    End Function

    ''' <summary>Picks the wire type for column i from its SQL Server type and the values stored
    ''' in it (SQLite lets any column hold any value), and converts dates.</summary>
    Private Function Fit(rows As List(Of Object()), i As Integer, sqlType As String) As Kind
        Dim vals = rows.Select(Function(r) r(i)).Where(Function(v) Not TypeOf v Is DBNull).ToList()
        Dim allLong = vals.All(Function(v) TypeOf v Is Long)
        Dim allNum = vals.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double)
        Dim allBlob = vals.All(Function(v) TypeOf v Is Byte())
        Select Case sqlType
            Case "int", "bigint", "smallint", "tinyint"
                If allLong Then
                    Dim lo = If(vals.Count = 0, 0L, vals.Min(Function(v) CLng(v)))
                    Dim hi = If(vals.Count = 0, 0L, vals.Max(Function(v) CLng(v)))
                    If sqlType = "tinyint" AndAlso lo >= 0 AndAlso hi <= 255 Then Return Kind.TinyInt
                    If sqlType = "smallint" AndAlso lo >= Short.MinValue AndAlso hi <= Short.MaxValue Then Return Kind.SmallInt
                    If sqlType <> "bigint" AndAlso lo >= Integer.MinValue AndAlso hi <= Integer.MaxValue Then Return Kind.Int
                    Return Kind.BigInt
                End If
            Case "bit"
                If allLong AndAlso vals.All(Function(v) CLng(v) = 0 OrElse CLng(v) = 1) Then Return Kind.Bit
            Case "float", "decimal", "money", "smallmoney"
                If allNum Then Return Kind.Float
            Case "datetime", "date", "datetime2", "smalldatetime"
                Dim parsed As New List(Of Date)
                For Each v In vals
                    Dim d As Date
                    If TypeOf v Is String AndAlso Date.TryParse(CStr(v), CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces Or DateTimeStyles.RoundtripKind, d) AndAlso
                       d.Year >= 1753 Then parsed.Add(d) Else Exit For
                Next
                If parsed.Count = vals.Count Then
                    For Each r In rows
                        If TypeOf r(i) Is String Then r(i) = Date.Parse(CStr(r(i)), CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces Or DateTimeStyles.RoundtripKind)
                    Next
                    Return Kind.DateTime
                End If
            Case "varbinary", "binary"
                If allBlob Then Return Kind.VarBinary
            Case Else
                Return Kind.NVarChar
        End Select
        ' values that do not fit the declared type go by what they are
        If vals.Count > 0 AndAlso allLong Then Return Kind.BigInt
        If vals.Count > 0 AndAlso allNum Then Return Kind.Float
        If vals.Count > 0 AndAlso allBlob Then Return Kind.VarBinary
        Return Kind.NVarChar
    End Function
End Module
