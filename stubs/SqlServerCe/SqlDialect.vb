' Stand-in for SQL Server Compact over SQLite: turns the SQL CE / T-SQL text the program sends into SQLite SQL.
' Public API (stable; the SQL Server stand-in uses it too):
'   Translate(sql) As String         one statement -> SQLite text (an ALTER TABLE ADD of n columns gives n statements joined by ";"):
'      CREATE TABLE / ALTER TABLE ADD column types (IDENTITY -> INTEGER PRIMARY KEY AUTOINCREMENT, text types COLLATE SQLCE,
'      DATETIME DEFAULT 0 -> 1900-01-01), index names made table_index, DELETE T WHERE -> DELETE FROM T, CONVERT, GETDATE(),
'      ISNULL/LEN/SUBSTRING, @@IDENTITY, TOP n -> LIMIT n, WITH (NOLOCK) and (NOLOCK) dropped, [x] and dbo., a..b,
'      INFORMATION_SCHEMA.TABLES / COLUMNS as subqueries over sqlite_master and pragma_table_info
'   Tokenize(sql) / JoinTokens(toks) the tokenizer ([x] -> "x", N'..' -> '..') and its inverse
'   ParseDate(text) As Date          a date text as CONVERT(DATETIME, '..', 102) reads it ('2024-3-5 7:4:9', '2024-3-5', '20240305')
'   DateLiteral(text) As String      the same as a quoted SQLite literal 'yyyy-MM-dd HH:mm:ss'
'   DateText(d) As String            the stored form of a date: yyyy-MM-dd HH:mm:ss[.fff]
'   ToDbValue(v) As Object           a parameter value for SQLite (Date -> DateText, Boolean -> 1/0, Decimal -> Double, Nothing -> DBNull)
'   FromDbValue(v, declType) As Object  a value read from SQLite typed as SQL CE gives it (Int32, Date for date texts of expressions)
'   ParamNames(sql) As List(Of String)  the @names a statement uses (outside string literals)
'   LikeMatch(value, pattern) As Boolean  T-SQL LIKE, case-insensitive
'   RegisterFunctions()              registers collation SQLCE (case- and trailing-blank-insensitive) and LIKE; call before opening
'   Collation = "SQLCE"
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Module SqlDialect

        Public Const Collation As String = "SQLCE"
        Private ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
        Private ReadOnly TextTypes As String() = {"CHAR", "NCHAR", "VARCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME"}
        Private ReadOnly Cache As New Dictionary(Of String, String)
        Private bRegistered As Boolean

        Public Sub RegisterFunctions()
            SyncLock Cache
                If bRegistered Then Return
                SqliteFunction.RegisterFunction(GetType(SqlCeCollation))
                SqliteFunction.RegisterFunction(GetType(SqlCeLike))
                bRegistered = True
            End SyncLock
        End Sub

        Public Function Translate(ByVal sql As String) As String
            Dim s As String = Nothing
            SyncLock Cache
                If Cache.TryGetValue(sql, s) Then Return s
            End SyncLock
            Dim t = Tokenize(sql)
            Dim w0 = U(t, 0), w1 = U(t, 1)
            If w0 = "CREATE" AndAlso w1 = "TABLE" Then
                Dim p = t.IndexOf("("), q = CloseOf(t, p)
                Dim cols = SplitTop(t.GetRange(p + 1, q - p - 1)).ConvertAll(AddressOf ColDef)
                s = "CREATE TABLE " & JoinTokens(Xl(t.GetRange(2, p - 2))) & " (" & String.Join(", ", cols) & ")"
            ElseIf w0 = "ALTER" AndAlso w1 = "TABLE" AndAlso U(t, 3) = "ADD" Then
                Dim k = If(U(t, 4) = "COLUMN", 5, 4), head = "ALTER TABLE " & JoinTokens(Xl(t.GetRange(2, 1))) & " ADD COLUMN "
                s = String.Join("; ", SplitTop(t.GetRange(k, t.Count - k)).ConvertAll(Function(c) head & ColDef(c)))
            ElseIf w0 = "CREATE" AndAlso t.Count > 4 AndAlso (w1 = "INDEX" OrElse U(t, 2) = "INDEX" OrElse U(t, 3) = "INDEX") Then
                ' index names are per database in SQLite, per table in SQL CE: prefix the table name
                Dim i = t.FindIndex(Function(x) x.ToUpperInvariant = "INDEX") + 1, o = t.FindIndex(Function(x) x.ToUpperInvariant = "ON")
                t(i) = """" & Unq(t(o + 1)) & "_" & Unq(t(i)) & """"
                t.RemoveAll(Function(x) x.ToUpperInvariant = "CLUSTERED" OrElse x.ToUpperInvariant = "NONCLUSTERED")
                s = JoinTokens(Xl(t))
            ElseIf w0 = "DROP" AndAlso w1 = "INDEX" AndAlso t.Count = 5 AndAlso t(3) = "." Then
                s = "DROP INDEX """ & Unq(t(2)) & "_" & Unq(t(4)) & """"
            Else
                If w0 = "DELETE" AndAlso w1 <> "FROM" Then t.Insert(1, "FROM")
                If w0 = "SELECT" Then t = OrderByOutputColumn(t)
                s = JoinTokens(Xl(t))
            End If
            SyncLock Cache
                If Cache.Count > 5000 Then Cache.Clear()
                Cache(sql) = s
            End SyncLock
            Return s
        End Function

        ' One column definition of CREATE TABLE / ALTER TABLE ADD: type, IDENTITY, collation, DEFAULT.
        Private Function ColDef(ByVal t As List(Of String)) As String
            If t.Count < 2 OrElse Array.IndexOf({"CONSTRAINT", "PRIMARY", "UNIQUE", "FOREIGN", "CHECK"}, U(t, 0)) >= 0 Then Return JoinTokens(Xl(t))
            Dim sType = Unq(t(1)).ToUpperInvariant, i = 2, o As New List(Of String), bIdent As Boolean
            Dim sDecl = Unq(t(1))
            If i < t.Count AndAlso t(i) = "(" Then
                Dim j = CloseOf(t, i)
                sDecl &= String.Join("", t.GetRange(i, j - i + 1)) : i = j + 1
            End If
            Do While i < t.Count
                Dim w = U(t, i)
                If w = "IDENTITY" Then
                    bIdent = True : i = If(U(t, i + 1) = "(", CloseOf(t, i + 1) + 1, i + 1)
                ElseIf w = "NOT" AndAlso U(t, i + 1) = "FOR" Then
                    i += 3
                ElseIf w = "COLLATE" Then
                    i += 2
                ElseIf w = "PRIMARY" AndAlso bIdent Then
                    i += 2
                ElseIf w = "DEFAULT" Then
                    Dim j = i + 1
                    If t(j) = "-" OrElse t(j) = "+" Then j += 1
                    If U(t, j + 1) = "(" Then j += 1
                    If t(j) = "(" Then j = CloseOf(t, j)
                    Dim d = JoinTokens(Xl(t.GetRange(i + 1, j - i)))
                    If sType.StartsWith("DATE") AndAlso d = "0" Then d = "'1900-01-01 00:00:00'"
                    o.Add("DEFAULT " & If(Regex.IsMatch(d, "^([-+] ?[\d.]+|'.*'|NULL|[\d.]+)$", RegexOptions.Singleline Or RegexOptions.IgnoreCase), d, "(" & d & ")"))
                    i = j + 1
                Else
                    o.Add(t(i)) : i += 1
                End If
            Loop
            If bIdent Then
                sDecl = "INTEGER PRIMARY KEY AUTOINCREMENT"
            ElseIf Array.IndexOf(TextTypes, sType) >= 0 Then
                sDecl &= " COLLATE " & Collation
            End If
            Return JoinTokens(Xl(t.GetRange(0, 1))) & " " & sDecl & If(o.Count > 0, " " & JoinTokens(Xl(o)), "")
        End Function

        ' ORDER BY x where the select list has t.x without an alias: SQL Server sorts by that output column, SQLite finds
        ' x ambiguous when both tables have it, so it becomes t.x.
        Private Function OrderByOutputColumn(ByVal t As List(Of String)) As List(Of String)
            Dim d = 0, iFrom = -1, iBy = -1
            For i = 0 To t.Count - 1
                If t(i) = "(" Then d += 1
                If t(i) = ")" Then d -= 1
                If d = 0 AndAlso iFrom < 0 AndAlso U(t, i) = "FROM" Then iFrom = i
                If d = 0 AndAlso U(t, i) = "ORDER" AndAlso U(t, i + 1) = "BY" Then iBy = i + 2
            Next
            If iFrom < 0 OrElse iBy < iFrom Then Return t
            Dim o As New List(Of String)(t.GetRange(0, iBy))
            For i = iBy To t.Count - 1
                If (i = iBy OrElse t(i - 1) = ",") AndAlso Array.IndexOf({"", ",", "ASC", "DESC"}, U(t, i + 1)) >= 0 Then
                    For k = 2 To iFrom - 1
                        If t(k - 1) = "." AndAlso U(t, k) = U(t, i) AndAlso (k + 1 = iFrom OrElse t(k + 1) = ",") Then o.AddRange({t(k - 2), "."}) : Exit For
                    Next
                End If
                o.Add(t(i))
            Next
            Return o
        End Function

        ' Expression-level rewrites, recursing into parentheses.
        Private Function Xl(ByVal t As List(Of String)) As List(Of String)
            Dim o As New List(Of String), i As Integer = 0, sLimit As String = Nothing
            If U(t, 0) = "SELECT" Then
                Dim k = If(U(t, 1) = "DISTINCT", 2, 1)
                If U(t, k) = "TOP" AndAlso t.Count > k + 1 Then sLimit = t(k + 1) : t = New List(Of String)(t) : t.RemoveRange(k, 2)
            End If
            Do While i < t.Count
                Dim w = U(t, i), nx = U(t, i + 1)
                If w = "(" Then
                    Dim j = CloseOf(t, i), inner = Xl(t.GetRange(i + 1, j - i - 1))
                    If U(inner, 0) = "NOLOCK" Then   ' table hint, with or without WITH
                        If U(o, o.Count - 1) = "WITH" Then o.RemoveAt(o.Count - 1)
                    Else
                        o.Add("(") : o.AddRange(inner) : o.Add(")")
                    End If
                    i = j + 1
                ElseIf w = "GETDATE" AndAlso nx = "(" Then
                    ' GETDATE() becomes SQLite's datetime('now','localtime'), which has
                    ' whole-second precision. SQL Server's GETDATE() carries milliseconds, so two
                    ' calls within one second compare equal in this stub.
                    o.Add("datetime('now','localtime')") : i = CloseOf(t, i + 1) + 1
                ElseIf w = "CONVERT" AndAlso nx = "(" Then
                    Dim j = CloseOf(t, i + 1), a = SplitTop(t.GetRange(i + 2, j - i - 2))
                    Dim sTo = Unq(a(0)(0)).ToUpperInvariant, e = Xl(a(1)), sE = JoinTokens(e)
                    If sTo.StartsWith("DATE") OrElse sTo = "SMALLDATETIME" Then
                        o.Add(If(e.Count = 1 AndAlso sE.StartsWith("'"), DateLiteral(sE), "(" & sE & ")"))
                    ElseIf Array.IndexOf(TextTypes, sTo) >= 0 Then
                        ' style 102 gives 'yyyy.mm.dd', which the program only compares with datetimes: SQL Server reads it back
                        ' as that day at 0:00, so it becomes the stored date form of that moment
                        o.Add(If(a.Count > 2 AndAlso JoinTokens(a(2)) = "102", "strftime('%Y-%m-%d 00:00:00', " & sE & ")", "CAST(" & sE & " AS TEXT)"))
                    ElseIf sTo.EndsWith("INT") OrElse sTo = "BIT" Then
                        o.Add("CAST(" & sE & " AS INTEGER)")
                    Else
                        ' Any other target, such as DECIMAL, NUMERIC, MONEY or FLOAT, becomes a
                        ' binary REAL here. SQL Server keeps DECIMAL and MONEY exact, so sums like
                        ' 0.1 + 0.2 may differ in the last digits in this stub.
                        o.Add("CAST(" & sE & " AS REAL)")
                    End If
                    i = j + 1
                ElseIf nx = "(" AndAlso (w = "ISNULL" OrElse w = "LEN" OrElse w = "SUBSTRING") Then
                    ' LEN maps to SQLite LENGTH, which counts trailing blanks. T-SQL LEN ignores
                    ' them, so LEN('ab ') gives 3 in this stub instead of 2.
                    o.Add(If(w = "ISNULL", "IFNULL", If(w = "LEN", "LENGTH", "SUBSTR"))) : i += 1
                ElseIf w = "@@IDENTITY" Then
                    ' last_insert_rowid() gives the rowid of the connection's last insert into any
                    ' table, whether or not that table has an IDENTITY column. SQL Server's
                    ' @@IDENTITY is NULL when the statement touched no table with an identity
                    ' column.
                    o.Add("last_insert_rowid()") : i += 1
                ElseIf (w = "DBO" OrElse w = """DBO""") AndAlso nx = "." Then
                    i += 2
                ElseIf w = "." AndAlso nx = "." Then
                    o.Add(".") : i += 2
                ElseIf w = "INFORMATION_SCHEMA" AndAlso nx = "." Then
                    If U(t, i + 2) = "TABLES" Then
                        o.Add("(SELECT name COLLATE SQLCE AS TABLE_NAME, 'TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table' AND name NOT GLOB 'sqlite_*')")
                    Else
                        ' DATA_TYPE here is the type exactly as declared, lengths included (for
                        ' example nvarchar(50), or INTEGER for an IDENTITY column). This view also
                        ' has only these five columns, so it lacks CHARACTER_MAXIMUM_LENGTH and
                        ' other columns that SQL Server's INFORMATION_SCHEMA.COLUMNS provides.
                        o.Add("(SELECT m.name COLLATE SQLCE AS TABLE_NAME, c.name COLLATE SQLCE AS COLUMN_NAME, c.cid + 1 AS ORDINAL_POSITION, c.type AS DATA_TYPE, c.dflt_value AS COLUMN_DEFAULT FROM sqlite_master m JOIN pragma_table_info(m.name) c WHERE m.type = 'table')")
                    End If
                    i += 3
                Else
                    o.Add(t(i)) : i += 1
                End If
            Loop
            If sLimit IsNot Nothing Then o.Add("LIMIT") : o.Add(sLimit)
            Return o
        End Function

        Public Function Tokenize(ByVal sql As String) As List(Of String)
            Dim t As New List(Of String), i As Integer = 0, n = sql.Length
            Do While i < n
                Dim c = sql(i), j = i + 1
                If Char.IsWhiteSpace(c) Then i += 1 : Continue Do
                If (c = "N"c OrElse c = "n"c) AndAlso j < n AndAlso sql(j) = "'"c Then i += 1 : c = "'"c : j += 1
                If c = "'"c OrElse c = """"c Then
                    Do While j < n
                        If sql(j) = c Then
                            If j + 1 < n AndAlso sql(j + 1) = c Then j += 1 Else Exit Do
                        End If
                        j += 1
                    Loop
                    j = Math.Min(j + 1, n)
                    t.Add(sql.Substring(i, j - i))
                ElseIf c = "["c Then
                    j = sql.IndexOf("]"c, i) : If j < 0 Then j = n
                    t.Add("""" & sql.Substring(i + 1, j - i - 1).Replace("""", """""") & """") : j += 1
                ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso j < n AndAlso Char.IsDigit(sql(j))) Then
                    Do While j < n AndAlso (Char.IsDigit(sql(j)) OrElse sql(j) = "."c)
                        j += 1
                    Loop
                    If j + 1 < n AndAlso (sql(j) = "E"c OrElse sql(j) = "e"c) AndAlso (Char.IsDigit(sql(j + 1)) OrElse "+-".IndexOf(sql(j + 1)) >= 0) Then
                        j += 2
                        Do While j < n AndAlso Char.IsDigit(sql(j))
                            j += 1
                        Loop
                    End If
                    t.Add(sql.Substring(i, j - i))
                ElseIf Char.IsLetterOrDigit(c) OrElse "_@#$".IndexOf(c) >= 0 Then
                    Do While j < n AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse "_@#$".IndexOf(sql(j)) >= 0)
                        j += 1
                    Loop
                    t.Add(sql.Substring(i, j - i))
                Else
                    If j < n AndAlso Array.IndexOf({"<>", "<=", ">=", "!=", "!<", "!>", "||"}, sql.Substring(i, 2)) >= 0 Then j += 1
                    t.Add(sql.Substring(i, j - i))
                End If
                i = j
            Loop
            Return t
        End Function

        Public Function JoinTokens(ByVal t As List(Of String)) As String
            Dim sb As New Text.StringBuilder
            For i = 0 To t.Count - 1
                If i > 0 AndAlso Array.IndexOf({".", "(", ")", ","}, t(i)) < 0 AndAlso t(i - 1) <> "." AndAlso t(i - 1) <> "(" Then sb.Append(" "c)
                sb.Append(t(i))
            Next
            Return sb.ToString
        End Function

        Public Function ParamNames(ByVal sql As String) As List(Of String)
            Dim l As New List(Of String)
            For Each s In Tokenize(sql)
                If s.StartsWith("@") AndAlso Not s.StartsWith("@@") AndAlso Not l.Contains(s) Then l.Add(s)
            Next
            Return l
        End Function

        Public Function ParseDate(ByVal text As String) As Date
            Dim s = text.Trim
            If Regex.IsMatch(s, "^\d{8}$") Then s = s.Substring(0, 4) & "-" & s.Substring(4, 2) & "-" & s.Substring(6)
            Dim m = Regex.Match(s, "^(\d{1,4})[-./](\d{1,2})[-./](\d{1,2})(?:[ T]+(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:\.(\d{1,7}))?)?)?$")
            If Not m.Success Then Throw New FormatException("Conversion failed when converting datetime from character string: " & text)
            Dim g = Function(k As Integer) If(m.Groups(k).Success, CInt(m.Groups(k).Value), 0)
            Dim y = g(1)
            If m.Groups(1).Value.Length < 3 Then y += If(y < 50, 2000, 1900)
            Dim ms = If(m.Groups(7).Success, CInt(Double.Parse("0." & m.Groups(7).Value, Inv) * 1000), 0)
            Return New Date(y, g(2), g(3), g(4), g(5), g(6)).AddMilliseconds(ms)
        End Function

        Public Function DateLiteral(ByVal text As String) As String
            Return "'" & DateText(ParseDate(Unq(text))) & "'"
        End Function

        Public Function DateText(ByVal d As Date) As String
            Return d.ToString("yyyy-MM-dd HH:mm:ss", Inv) & If(d.Millisecond > 0, d.ToString(".fff", Inv), "")
        End Function

        Public Function ToDbValue(ByVal v As Object) As Object
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            If TypeOf v Is Date Then Return DateText(CDate(v))
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            ' Decimal parameters are stored as Double, keeping only about 15 to 17 significant
            ' digits. SQL CE's numeric and money columns hold Decimal values exactly.
            If TypeOf v Is Decimal Then Return Convert.ToDouble(v)
            If TypeOf v Is Char Then Return CStr(v)
            Return v
        End Function

        Public Function FromDbValue(ByVal v As Object, ByVal declType As String) As Object
            Dim sDecl = If(declType, "").ToUpperInvariant
            If TypeOf v Is Long AndAlso Not sDecl.StartsWith("BIGINT") AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
            If TypeOf v Is String AndAlso (sDecl = "" OrElse sDecl.StartsWith("DATE")) AndAlso Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d(\.\d+)?$") Then Return ParseDate(CStr(v))
            Return v
        End Function

        Public Function LikeMatch(ByVal value As String, ByVal pattern As String) As Boolean
            Dim r As Regex = Nothing
            SyncLock LikeCache
                If Not LikeCache.TryGetValue(pattern, r) Then
                    Dim sb As New Text.StringBuilder("^")
                    Dim i = 0
                    Do While i < pattern.Length
                        Dim c = pattern(i)
                        If c = "%"c Then
                            sb.Append(".*")
                        ElseIf c = "_"c Then
                            sb.Append(".")
                        ElseIf c = "["c AndAlso pattern.IndexOf("]"c, i) > i Then
                            Dim j = pattern.IndexOf("]"c, i)
                            Dim sSet = pattern.Substring(i + 1, j - i - 1)
                            sb.Append("[" & If(sSet.StartsWith("^"), "^" & Regex.Escape(sSet.Substring(1)), Regex.Escape(sSet)).Replace("\-", "-") & "]")
                            i = j
                        Else
                            sb.Append(Regex.Escape(c))
                        End If
                        i += 1
                    Loop
                    r = New Regex(sb.Append("$").ToString, RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant Or RegexOptions.Singleline)
                    If LikeCache.Count > 1000 Then LikeCache.Clear()
                    LikeCache(pattern) = r
                End If
            End SyncLock
            Return r.IsMatch(value)
        End Function
        Private ReadOnly LikeCache As New Dictionary(Of String, Regex)

        ' helpers: upper-cased token or "", matching ")", split on top-level commas, strip quotes
        Private Function U(ByVal t As List(Of String), ByVal i As Integer) As String
            Return If(i >= 0 AndAlso i < t.Count, t(i).ToUpperInvariant, "")
        End Function

        Private Function CloseOf(ByVal t As List(Of String), ByVal i As Integer) As Integer
            Dim d = 0
            For j = i To t.Count - 1
                If t(j) = "(" Then d += 1
                If t(j) = ")" Then d -= 1 : If d = 0 Then Return j
            Next
            Throw New ArgumentException("Parantez kapanmamış: " & JoinTokens(t))
        End Function

        Private Function SplitTop(ByVal t As List(Of String)) As List(Of List(Of String))
            Dim l As New List(Of List(Of String)) From {New List(Of String)}, d = 0
            For Each s In t
                If s = "(" Then d += 1
                If s = ")" Then d -= 1
                If s = "," AndAlso d = 0 Then l.Add(New List(Of String)) Else l(l.Count - 1).Add(s)
            Next
            Return l
        End Function

        Private Function Unq(ByVal s As String) As String
            If s.Length > 1 AndAlso (s(0) = """"c OrElse s(0) = "'"c) Then Return s.Substring(1, s.Length - 2).Replace(s(0) & s(0), s(0))
            Return s
        End Function

    End Module

    ' Text comparison as SQL CE does it: case-insensitive, trailing blanks ignored.
    <SqliteFunction(Name:="SQLCE", FuncType:=FunctionType.Collation)>
    Public Class SqlCeCollation
        Inherits SqliteFunction
        Public Overrides Function Compare(ByVal a As String, ByVal b As String) As Integer
            Return String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), StringComparison.InvariantCultureIgnoreCase)
        End Function
    End Class

    ' LIKE without regard to case for all letters (SQLite's own only folds ASCII). SQLite calls like(pattern, value).
    <SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class SqlCeLike
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) OrElse args(1) Is Nothing OrElse IsDBNull(args(1)) Then Return DBNull.Value
            Return If(LikeMatch(Convert.ToString(args(1), CultureInfo.InvariantCulture), Convert.ToString(args(0), CultureInfo.InvariantCulture)), 1, 0)
        End Function
    End Class

End Namespace
