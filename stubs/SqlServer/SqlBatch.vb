' Stand-in for the ERP's SQL Server: runs one client's T-SQL batches on its own SQLite connection.
' ScriptDom splits a batch into statements; the T-SQL-only parts (variables, IF, transactions, @@IDENTITY,
' <db>..<table>, table-valued functions, sysobjects/syscolumns) are done here, the rest by SqlDialect.Translate.
Imports System.Data.SqlServerCe
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.SqlServer.TransactSql.ScriptDom
Imports Mono.Data.Sqlite

''' <summary>
''' Runs each client's T-SQL on its own SQLite connection. Run parses a batch with ScriptDom, and
''' Execute handles DECLARE, SET, IF, BEGIN…END and transactions itself. RunStatement rewrites every
''' other statement through Prepare and SqlDialect.Translate, then writes the rows or row counts to
''' the session's TdsWriter.
''' </summary>
Public Class SqlBatchRunner

    ' An error with SQL Server's number and severity, sent as an ERROR token.
    Private Class SqlError
        Inherits Exception
        Public ReadOnly Number As Integer, Level As Integer
        Public Sub New(ByVal nNumber As Integer, ByVal nLevel As Integer, ByVal sMsg As String)
            MyBase.New(sMsg)
            Number = nNumber : Level = nLevel
        End Sub
    End Class

    ' Collects what a statement needs changed before SqlDialect sees it.
    Private Class Finder
        Inherits TSqlFragmentVisitor
        Public ReadOnly Names As New List(Of SchemaObjectName)
        Public ReadOnly Functions As New List(Of SchemaObjectFunctionTableReference)
        Public ReadOnly Sets As New List(Of SelectSetVariable)
        Public ReadOnly Aliased As New List(Of SelectScalarExpression)
        Public Overrides Sub Visit(ByVal n As SchemaObjectName)
            Names.Add(n)
        End Sub
        Public Overrides Sub Visit(ByVal n As SchemaObjectFunctionTableReference)
            Functions.Add(n)
        End Sub
        Public Overrides Sub Visit(ByVal n As SelectSetVariable)
            Sets.Add(n)
        End Sub
        Public Overrides Sub Visit(ByVal n As SelectScalarExpression)
            If n.ColumnName IsNot Nothing AndAlso n.ColumnName.StartOffset < n.Expression.StartOffset Then Aliased.Add(n)
        End Sub
    End Class

    Private ReadOnly sFile As String
    Private ReadOnly oCn As SqliteConnection
    Private ReadOnly oParser As New TSql160Parser(True)
    Private nTranCount As Integer, bImplicit As Boolean, bNoCount As Boolean
    Private oIdentity As Object = DBNull.Value
    Private aTranId As Byte() = New Byte(7) {}
    Private nTranSeq As Long, nTemp As Integer
    Private nSchemaVersion As Long = -1
    Private oVars As Dictionary(Of String, Object)
    Private oTokens As IList(Of TSqlParserToken)
    Private ReadOnly oEdits As New Dictionary(Of Integer, String)
    Private ReadOnly oTempTables As New List(Of String)
    Private w As TdsWriter, bRpc As Boolean

    ' Opens the file; a new file gets the ERP schema (erp_schema.sql beside the exe) through SqlDialect.
    Public Shared Sub PrepareDatabase(ByVal sDbFile As String)
        SqlDialect.RegisterFunctions()
        ServerFunctions.RegisterScalarFunctions()
        Dim sSchema As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "erp_schema.sql")
        Dim bNew As Boolean = Not File.Exists(sDbFile)
        Try
            Using cn As SqliteConnection = Open(sDbFile)
                If bNew AndAlso File.Exists(sSchema) Then
                    Exec(cn, "BEGIN")
                    For Each s As String In Regex.Replace(File.ReadAllText(sSchema), "--[^\n]*", "").Split(";"c)
                        If s.Trim() <> "" Then Exec(cn, SqlDialect.Translate(s))
                    Next
                    Exec(cn, "COMMIT")
                End If
            End Using
        Catch
            If bNew Then File.Delete(sDbFile)
            Throw
        End Try
    End Sub

    Private Shared Function Open(ByVal sDbFile As String) As SqliteConnection
        Dim cn As New SqliteConnection("Data Source=" & sDbFile & ";Version=3;Journal Mode=WAL")
        cn.Open()
        ' A writer waits at most 30 seconds for the file's lock and then fails, which MapError
        ' reports as 1222; SQL Server by default waits for a lock with no time limit.
        Exec(cn, "PRAGMA busy_timeout=30000")
        Return cn
    End Function

    Private Shared Sub Exec(ByVal cn As SqliteConnection, ByVal sSql As String)
        Using cmd As New SqliteCommand(sSql, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub New(ByVal sDbFile As String)
        sFile = sDbFile
        oCn = Open(sDbFile)
    End Sub

    Public Sub Close()
        Reset()
        oCn.Close()
    End Sub

    ' RESETCONNECTION of a pooled connection: what the session set is undone.
    Public Sub Reset()
        If nTranCount > 0 Then Try : Exec(oCn, "ROLLBACK") : Catch : End Try
        nTranCount = 0 : bImplicit = False : bNoCount = False : oIdentity = DBNull.Value
    End Sub

    ' A SQL batch (bRpc False) or the statement of sp_executesql with its parameters (bRpc True).
    Public Sub Run(ByVal sSql As String, ByVal oParams As Dictionary(Of String, Object), ByVal writer As TdsWriter, ByVal rpc As Boolean)
        w = writer : bRpc = rpc : oVars = oParams
        oEdits.Clear()
        ServerFunctions.Connection = oCn
        Dim nStatus As Integer = 0
        Try
            Dim oErrors As IList(Of ParseError) = Nothing
            Dim oScript As TSqlScript = CType(oParser.Parse(New StringReader(sSql), oErrors), TSqlScript)
            If oErrors.Count > 0 Then Throw New SqlError(102, 15, oErrors(0).Message)
            oTokens = oScript.ScriptTokenStream
            For Each b As TSqlBatch In oScript.Batches
                For Each st As TSqlStatement In b.Statements
                    Execute(st)
                Next
            Next
        Catch ex As Exception
            ' The first error ends the whole batch, so no later statement runs. SQL Server goes on
            ' with the next statement after statement-level errors such as a duplicate key or a
            ' NULL in a NOT NULL column, unless XACT_ABORT is on.
            Dim e As SqlError = MapError(ex)
            w.ErrorToken(e.Number, e.Level, e.Message)
            nStatus = 2
        End Try
        If bRpc Then
            w.B(&H79) : w.I32(0) : w.Done(&HFE, nStatus, 0, 0)
        Else
            w.Done(&HFD, nStatus, 0, 0)
        End If
    End Sub

    ' Transaction-manager request: 5 begin, 7 commit, 8 rollback.
    Public Sub TransactionRequest(ByVal nRequest As Integer, ByVal writer As TdsWriter)
        w = writer
        Dim nStatus As Integer = 0
        Try
            Select Case nRequest
                Case 5 : BeginTran()
                Case 7 : CommitTran(True)
                Case 8 : RollbackTran()
                Case Else : Throw New SqlError(4002, 16, "Transaction manager request " & nRequest & " is not supported.")
            End Select
        Catch ex As Exception
            Dim e As SqlError = MapError(ex)
            w.ErrorToken(e.Number, e.Level, e.Message)
            nStatus = 2
        End Try
        w.Done(&HFD, nStatus, 0, 0)
    End Sub

    Private Sub BeginTran()
        If nTranCount = 0 Then
            ' BEGIN IMMEDIATE takes SQLite's write lock on the whole file at once. Any other
            ' client's transaction or write then waits until this one ends, where SQL Server locks
            ' only the rows and pages a statement touches.
            Exec(oCn, "BEGIN IMMEDIATE")
            nTranSeq += 1 : aTranId = BitConverter.GetBytes(nTranSeq)
            w.EnvChange(8, TdsWriter.EnvBinary(aTranId), New Byte() {0})
        End If
        nTranCount += 1
    End Sub

    Private Sub CommitTran(ByVal bAll As Boolean)
        If nTranCount = 0 Then Throw New SqlError(3902, 16, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        nTranCount = If(bAll, 0, nTranCount - 1)
        If nTranCount > 0 Then Return
        Exec(oCn, "COMMIT")
        w.EnvChange(9, New Byte() {0}, TdsWriter.EnvBinary(aTranId))
    End Sub

    ' Without a transaction SQL Server raises 3903; the program only rolls back in its error handlers, so it is let pass.
    Private Sub RollbackTran()
        If nTranCount = 0 Then Return
        nTranCount = 0
        Try : Exec(oCn, "ROLLBACK") : Catch : End Try
        w.EnvChange(10, New Byte() {0}, TdsWriter.EnvBinary(aTranId))
    End Sub

    Private Sub Execute(ByVal st As TSqlStatement)
        If TypeOf st Is DeclareVariableStatement Then
            For Each d As DeclareVariableElement In CType(st, DeclareVariableStatement).Declarations
                ' A second DECLARE of the same name just overwrites the value here, where SQL
                ' Server rejects the batch with error 134.
                oVars(d.VariableName.Value.ToLowerInvariant()) = If(d.Value Is Nothing, DBNull.Value, Evaluate(d.Value))
            Next
        ElseIf TypeOf st Is SetVariableStatement Then
            Dim s As SetVariableStatement = CType(st, SetVariableStatement)
            oVars(s.Variable.Name.ToLowerInvariant()) = Evaluate(s.Expression)
        ElseIf TypeOf st Is PredicateSetStatement Then
            Dim s As PredicateSetStatement = CType(st, PredicateSetStatement)
            If (s.Options And SetOptions.ImplicitTransactions) <> 0 Then bImplicit = s.IsOn
            If (s.Options And SetOptions.NoCount) <> 0 Then bNoCount = s.IsOn
        ElseIf TypeOf st Is SetTransactionIsolationLevelStatement Then
            ' nothing to do: SQLite readers never wait for writers
        ElseIf TypeOf st Is BeginTransactionStatement Then
            BeginTran()
        ElseIf TypeOf st Is CommitTransactionStatement Then
            CommitTran(False)
        ElseIf TypeOf st Is RollbackTransactionStatement Then
            RollbackTran()
        ElseIf TypeOf st Is IfStatement Then
            Dim s As IfStatement = CType(st, IfStatement)
            Dim bTrue As Boolean = CLng(Evaluate("CASE WHEN " & Prepare(s.Predicate) & " THEN 1 ELSE 0 END")) = 1
            Dim oNext As TSqlStatement = If(bTrue, s.ThenStatement, s.ElseStatement)
            If oNext IsNot Nothing Then Execute(oNext)
        ElseIf TypeOf st Is BeginEndBlockStatement Then
            For Each x As TSqlStatement In CType(st, BeginEndBlockStatement).StatementList.Statements
                Execute(x)
            Next
        Else
            RunStatement(st)
        End If
    End Sub

    ' SELECT, INSERT, UPDATE, DELETE, CREATE TABLE, ...: a query sends its rows, the others their row count.
    Private Sub RunStatement(ByVal st As TSqlStatement)
        Dim oSel As SelectStatement = TryCast(st, SelectStatement)
        Dim oSpec As QuerySpecification = If(oSel Is Nothing, Nothing, TryCast(oSel.QueryExpression, QuerySpecification))
        If bImplicit AndAlso nTranCount = 0 AndAlso (oSel Is Nothing OrElse (oSpec IsNot Nothing AndAlso oSpec.FromClause IsNot Nothing)) Then BeginTran()
        Try
            Dim sSql As String = SqlDialect.Translate(Prepare(st))
            Dim oSets As List(Of SelectSetVariable) = If(oSpec Is Nothing, New List(Of SelectSetVariable), oSpec.SelectElements.OfType(Of SelectSetVariable)().ToList())
            Using cmd As SqliteCommand = Command(sSql)
                If oSel IsNot Nothing Then
                    Dim asNames As String(), asDecl As String(), oRows As List(Of Object())
                    Using r As SqliteDataReader = cmd.ExecuteReader()
                        ReDim asNames(r.FieldCount - 1) : ReDim asDecl(r.FieldCount - 1)
                        For i As Integer = 0 To r.FieldCount - 1
                            asNames(i) = r.GetName(i) : asDecl(i) = If(r.GetDataTypeName(i), "")
                        Next
                        oRows = ReadRows(r)
                    End Using
                    If oSets.Count > 0 Then ' SELECT @v = ...: the last row sets the variables
                        If oRows.Count > 0 Then
                            For i As Integer = 0 To oSets.Count - 1
                                oVars(oSets(i).Variable.Name.ToLowerInvariant()) = oRows(oRows.Count - 1)(i)
                            Next
                        End If
                    Else
                        w.Result(asNames, asDecl, oRows)
                        Done(&HC1, oRows.Count)
                    End If
                Else
                    Dim n As Integer = cmd.ExecuteNonQuery()
                    Dim oIns As InsertStatement = TryCast(st, InsertStatement)
                    If oIns IsNot Nothing AndAlso n > 0 Then oIdentity = LastIdentity(oIns)
                    If oIns IsNot Nothing OrElse TypeOf st Is UpdateStatement OrElse TypeOf st Is DeleteStatement Then
                        Done(If(oIns IsNot Nothing, &HC3, If(TypeOf st Is DeleteStatement, &HC4, &HC5)), n)
                    End If
                End If
            End Using
        Finally
            For Each s As String In oTempTables
                Exec(oCn, "DROP TABLE IF EXISTS temp." & s)
            Next
            oTempTables.Clear()
        End Try
    End Sub

    Private Sub Done(ByVal nCmd As Integer, ByVal nCount As Long)
        w.Done(If(bRpc, &HFF, &HFD), If(bNoCount, 1, &H11), nCmd, nCount)
    End Sub

    ' @@IDENTITY: the new rowid when the table has an identity (AUTOINCREMENT) column, else NULL.
    Private Function LastIdentity(ByVal oIns As InsertStatement) As Object
        Dim oTarget As NamedTableReference = TryCast(oIns.InsertSpecification.Target, NamedTableReference)
        If oTarget Is Nothing Then Return DBNull.Value
        Using cmd As SqliteCommand = Command("SELECT CASE WHEN EXISTS (SELECT 1 FROM sqlite_master WHERE type = 'table' AND name = @t COLLATE NOCASE AND instr(upper(sql), 'AUTOINCREMENT') > 0) THEN last_insert_rowid() END",
                                            "@t", oTarget.SchemaObject.BaseIdentifier.Value)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Function Evaluate(ByVal oExpr As TSqlFragment) As Object
        Return Evaluate(Prepare(oExpr))
    End Function

    Private Function Evaluate(ByVal sExpr As String) As Object
        Using cmd As SqliteCommand = Command(SqlDialect.Translate("SELECT " & sExpr))
            Using r As SqliteDataReader = cmd.ExecuteReader()
                Return ReadRows(r)(0)(0)
            End Using
        End Using
    End Function

    ' A command with the statement's @variables and @parameters bound.
    Private Function Command(ByVal sSql As String, ByVal ParamArray aExtra As Object()) As SqliteCommand
        Dim cmd As New SqliteCommand(sSql, oCn)
        For i As Integer = 0 To aExtra.Length - 2 Step 2
            cmd.Parameters.AddWithValue(CStr(aExtra(i)), aExtra(i + 1))
        Next
        For Each sName As String In SqlDialect.ParamNames(sSql)
            If cmd.Parameters.Contains(sName) Then Continue For
            Dim v As Object = Nothing
            If Not oVars.TryGetValue(sName.ToLowerInvariant(), v) Then Throw New SqlError(137, 15, "Must declare the scalar variable """ & sName & """.")
            cmd.Parameters.AddWithValue(sName, SqlDialect.ToDbValue(v))
        Next
        Return cmd
    End Function

    Private Shared Function ReadRows(ByVal r As SqliteDataReader) As List(Of Object())
        Dim l As New List(Of Object())
        While r.Read()
            Dim a(r.FieldCount - 1) As Object
            For i As Integer = 0 To r.FieldCount - 1
                Try
                    a(i) = r.GetValue(i)
                Catch ex As FormatException ' a text in a datetime column that is no date
                    a(i) = DBNull.Value
                End Try
            Next
            l.Add(a)
        End While
        Return l
    End Function

    ' The T-SQL text of a fragment with the edits SqlDialect does not make itself.
    Private Function Prepare(ByVal oFrag As TSqlFragment) As String
        Dim f As New Finder
        oFrag.Accept(f)
        For Each n As SchemaObjectName In f.Names ' dbo.T, [dbo].[T], MikroDB_V12..T -> T
            If n.BaseIdentifier Is Nothing Then Continue For
            If Array.IndexOf({"sysobjects", "syscolumns"}, n.BaseIdentifier.Value.ToLowerInvariant()) >= 0 Then RefreshCatalog()
            For i As Integer = n.FirstTokenIndex To n.BaseIdentifier.FirstTokenIndex - 1
                oEdits(i) = ""
            Next
        Next
        For Each s As SelectSetVariable In f.Sets ' SELECT @v = expr -> SELECT expr
            For i As Integer = s.FirstTokenIndex To s.Expression.FirstTokenIndex - 1
                oEdits(i) = ""
            Next
        Next
        For Each s As SelectScalarExpression In f.Aliased ' SELECT name = expr -> SELECT expr AS name
            For i As Integer = s.FirstTokenIndex To s.Expression.FirstTokenIndex - 1
                oEdits(i) = ""
            Next
            If Not oEdits.ContainsKey(s.LastTokenIndex) Then oEdits(s.LastTokenIndex) = Render(s.LastTokenIndex, s.LastTokenIndex) & " AS " & oTokens(s.FirstTokenIndex).Text
        Next
        For Each fn As SchemaObjectFunctionTableReference In f.Functions
            Dim sTable As String = LoadTableFunction(fn)
            For i As Integer = fn.FirstTokenIndex To fn.LastTokenIndex
                oEdits(i) = ""
            Next
            oEdits(fn.FirstTokenIndex) = sTable
        Next
        Return Render(oFrag.FirstTokenIndex, oFrag.LastTokenIndex).TrimEnd(";"c, " "c)
    End Function

    Private Function Render(ByVal nFirst As Integer, ByVal nLast As Integer) As String
        Dim sb As New StringBuilder
        For i As Integer = nFirst To nLast
            Dim s As String = Nothing
            If oEdits.TryGetValue(i, s) Then sb.Append(s) : Continue For
            Dim t As TSqlParserToken = oTokens(i)
            Select Case t.TokenType
                Case TSqlTokenType.SingleLineComment, TSqlTokenType.MultilineComment : sb.Append(" ")
                Case TSqlTokenType.Variable
                    Select Case t.Text.ToUpperInvariant()
                        Case "@@IDENTITY" : sb.Append(If(IsDBNull(oIdentity), "NULL", CStr(oIdentity)))
                        Case "@@TRANCOUNT" : sb.Append(nTranCount)
                        Case Else : sb.Append(t.Text.ToLowerInvariant())
                    End Select
                Case Else : sb.Append(t.Text)
            End Select
        Next
        Return sb.ToString()
    End Function

    ' [dbo.]fn_X(args) in FROM: the ERP function's rows go into a temporary table that takes the call's place.
    Private Function LoadTableFunction(ByVal fn As SchemaObjectFunctionTableReference) As String
        Dim sName As String = fn.SchemaObject.BaseIdentifier.Value
        Dim aArgs As Object() = New Object() {}
        If fn.Parameters.Count > 0 Then
            Using cmd As SqliteCommand = Command(SqlDialect.Translate("SELECT " & String.Join(", ", fn.Parameters.Select(Function(p) Prepare(p)))))
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    aArgs = ReadRows(r)(0)
                End Using
            End Using
        End If
        Dim dt As DataTable = ServerFunctions.TableFunction(sName, aArgs)
        If dt Is Nothing Then Throw New SqlError(208, 16, "Invalid object name '" & sName & "'.")
        nTemp += 1
        Dim sTemp As String = "tvf" & nTemp
        Dim asCols As New List(Of String), asParams As New List(Of String)
        For Each c As DataColumn In dt.Columns
            Dim sType As String = "nvarchar(4000) COLLATE " & SqlDialect.Collation
            Select Case Type.GetTypeCode(c.DataType)
                Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32 : sType = "int"
                Case TypeCode.Int64 : sType = "bigint"
                Case TypeCode.Single, TypeCode.Double : sType = "float"
                Case TypeCode.Decimal : sType = "decimal(28,8)"
                Case TypeCode.DateTime : sType = "datetime"
                Case TypeCode.Boolean : sType = "bit"
            End Select
            asCols.Add("[" & c.ColumnName & "] " & sType) : asParams.Add("@p" & asParams.Count)
        Next
        Exec(oCn, "CREATE TEMP TABLE " & sTemp & " (" & String.Join(", ", asCols) & ")")
        oTempTables.Add(sTemp)
        Using cmd As New SqliteCommand("INSERT INTO temp." & sTemp & " VALUES (" & String.Join(", ", asParams) & ")", oCn)
            For Each row As DataRow In dt.Rows
                cmd.Parameters.Clear()
                For i As Integer = 0 To dt.Columns.Count - 1
                    cmd.Parameters.AddWithValue(asParams(i), SqlDialect.ToDbValue(row(i)))
                Next
                cmd.ExecuteNonQuery()
            Next
        End Using
        Return "temp." & sTemp & " AS [" & If(fn.Alias Is Nothing, sName, fn.Alias.Value) & "] "
    End Function

    ' sysobjects and syscolumns as temporary tables over the SQLite schema, with SQL Server's xtype codes.
    Private Sub RefreshCatalog()
        Dim nVersion As Long
        Using cmd As New SqliteCommand("PRAGMA main.schema_version", oCn)
            nVersion = CLng(cmd.ExecuteScalar())
        End Using
        If nVersion = nSchemaVersion Then Return
        Dim c As String = " COLLATE " & SqlDialect.Collation
        Exec(oCn, "DROP TABLE IF EXISTS temp.sysobjects; DROP TABLE IF EXISTS temp.syscolumns; " &
                  "CREATE TEMP TABLE sysobjects (name nvarchar(128)" & c & ", id int, xtype char(2)" & c & ", uid smallint, parent_obj int, crdate datetime, refdate datetime, type char(2)" & c & ", category int); " &
                  "CREATE TEMP TABLE syscolumns (name nvarchar(128)" & c & ", id int, xtype tinyint, length smallint, xprec tinyint, xscale tinyint, colid smallint, colorder smallint, isnullable int)")
        Dim sDate As String = SqlDialect.DateText(File.GetLastWriteTime(sFile))
        Dim oTables As New List(Of Object())
        Using cmd As New SqliteCommand("SELECT rowid, name, type FROM main.sqlite_master WHERE type IN ('table', 'view') AND substr(name, 1, 7) <> 'sqlite_'", oCn)
            Using r As SqliteDataReader = cmd.ExecuteReader()
                oTables = ReadRows(r)
            End Using
        End Using
        For Each t As Object() In oTables
            Dim sX As String = If(CStr(t(2)) = "view", "V", "U")
            ' Only tables and views are listed. Every object's crdate and refdate are the file's
            ' last write time, and its id is its sqlite_master rowid. SQL Server's sysobjects also
            ' lists procedures, constraints and other objects, each with its own creation date.
            Using cmd As SqliteCommand = Command("INSERT INTO temp.sysobjects VALUES (@n, @id, @x, 1, 0, @d, @d, @x, 0)", "@n", t(1), "@id", t(0), "@x", sX, "@d", sDate)
                cmd.ExecuteNonQuery()
            End Using
            Dim oCols As List(Of Object())
            Using cmd As SqliteCommand = Command("SELECT cid, name, type, ""notnull"", pk FROM pragma_table_info(@n)", "@n", t(1))
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    oCols = ReadRows(r)
                End Using
            End Using
            For Each col As Object() In oCols
                Dim nLen As Integer, nPrec As Integer, nScale As Integer
                Dim nXType As Integer = XType(CStr(col(2)), nLen, nPrec, nScale)
                Dim nNull As Integer = If(CLng(col(3)) <> 0 OrElse CLng(col(4)) <> 0, 0, 1)
                Using cmd As SqliteCommand = Command("INSERT INTO temp.syscolumns VALUES (@n, @id, @x, @l, @p, @s, @c, @c, @nl)",
                                                    "@n", col(1), "@id", t(0), "@x", nXType, "@l", nLen, "@p", nPrec, "@s", nScale, "@c", CLng(col(0)) + 1, "@nl", nNull)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        Next
        nSchemaVersion = nVersion
    End Sub

    ' SQL Server's systypes code and byte length for a declared column type.
    Private Shared Function XType(ByVal sDecl As String, ByRef nLen As Integer, ByRef nPrec As Integer, ByRef nScale As Integer) As Integer
        Dim m As Match = Regex.Match(sDecl.ToLowerInvariant(), "^\s*(\w+)\s*(?:\(\s*(\d+|max)\s*(?:,\s*(\d+))?)?")
        Dim sName As String = m.Groups(1).Value
        Dim nArg As Integer = If(m.Groups(2).Value = "max", -1, If(m.Groups(2).Success, CInt(m.Groups(2).Value), 1))
        nScale = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 0)
        nPrec = 0
        Select Case sName
            Case "int", "integer" : nLen = 4 : nPrec = 10 : Return 56
            Case "smallint" : nLen = 2 : nPrec = 5 : Return 52
            Case "tinyint" : nLen = 1 : nPrec = 3 : Return 48
            Case "bigint" : nLen = 8 : nPrec = 19 : Return 127
            Case "bit", "boolean" : nLen = 1 : nPrec = 1 : Return 104
            Case "float", "double", "real" : nLen = If(sName = "real", 4, 8) : nPrec = If(sName = "real", 24, 53) : Return If(sName = "real", 59, 62)
            ' date and datetime2 columns are reported as datetime with length 8, where SQL Server
            ' gives date and datetime2 their own xtype codes and lengths.
            Case "datetime", "date", "datetime2" : nLen = 8 : nPrec = 23 : nScale = 3 : Return 61
            Case "smalldatetime" : nLen = 4 : nPrec = 16 : Return 58
            Case "money" : nLen = 8 : nPrec = 19 : nScale = 4 : Return 60
            Case "smallmoney" : nLen = 4 : nPrec = 10 : nScale = 4 : Return 122
            Case "decimal", "numeric"
                nPrec = If(m.Groups(2).Success, nArg, 18)
                nLen = If(nPrec <= 9, 5, If(nPrec <= 19, 9, If(nPrec <= 28, 13, 17)))
                Return If(sName = "decimal", 106, 108)
            Case "varchar" : nLen = nArg : Return 167
            Case "char" : nLen = nArg : Return 175
            Case "nchar" : nLen = 2 * nArg : Return 239
            Case "ntext" : nLen = 16 : Return 99
            Case "text" : nLen = 16 : Return 35
            Case "image", "blob" : nLen = 16 : Return 34
            Case "uniqueidentifier" : nLen = 16 : Return 36
            Case "varbinary" : nLen = nArg : Return 165
            Case "binary" : nLen = nArg : Return 173
            Case "sysname" : nLen = 256 : Return 231
            Case Else : nLen = If(nArg > 0, 2 * nArg, -1) : Return 231 ' nvarchar and undeclared
        End Select
    End Function

    ' SQLite's and the translator's errors as SQL Server numbers them.
    Private Shared Function MapError(ByVal ex As Exception) As SqlError
        If TypeOf ex Is SqlError Then Return CType(ex, SqlError)
        Dim s As String = ex.Message, m As Match
        m = Regex.Match(s, "no such table: (?:\w+\.)?(\S+)")
        If m.Success Then Return New SqlError(208, 16, "Invalid object name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(s, "(?:no such column:|has no column named) (\S+)")
        If m.Success Then Return New SqlError(207, 16, "Invalid column name '" & m.Groups(1).Value & "'.")
        m = Regex.Match(s, "UNIQUE constraint failed: (\w+)")
        ' Every UNIQUE failure becomes 2627 naming a PK_ constraint, even when a unique index
        ' caused it; SQL Server reports a duplicate in a unique index as 2601.
        If m.Success Then Return New SqlError(2627, 14, "Violation of PRIMARY KEY constraint 'PK_" & m.Groups(1).Value & "'. Cannot insert duplicate key in object 'dbo." & m.Groups(1).Value & "'.")
        m = Regex.Match(s, "NOT NULL constraint failed: (\w+)\.(\w+)")
        If m.Success Then Return New SqlError(515, 16, "Cannot insert the value NULL into column '" & m.Groups(2).Value & "', table '" & m.Groups(1).Value & "'; column does not allow nulls.")
        m = Regex.Match(s, "no such function: (\w+)")
        If m.Success Then Return New SqlError(195, 15, "'" & m.Groups(1).Value & "' is not a recognized built-in function name.")
        m = Regex.Match(s, "near ""(.*?)"": syntax error")
        If m.Success Then Return New SqlError(102, 15, "Incorrect syntax near '" & m.Groups(1).Value & "'.")
        If s.Contains("syntax error") OrElse s.Contains("incomplete input") Then Return New SqlError(102, 15, "Incorrect syntax.")
        If s.Contains("database is locked") Then Return New SqlError(1222, 16, "Lock request time out period exceeded.")
        If TypeOf ex Is FormatException AndAlso s.Contains("datetime") Then Return New SqlError(241, 16, "Conversion failed when converting date and/or time from character string.")
        Return New SqlError(50000, 16, s.Replace(vbCr, " ").Replace(vbLf, " "))
    End Function

End Class
