' Stands in for Microsoft SQL Server: runs T-SQL batches (parsed by ScriptDom) on SQLite, one file
' per database; DDL, DML, variables, control flow, cursors, procedures, databases and system objects.
' Each table keeps its declared T-SQL column types in its SQLite definition (the catalog read back
' with PRAGMA table_info), so results carry SQL Server's types.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

''' <summary>
''' Executes T-SQL on one SQLite file per database: RunBatch resets the per-batch variables and
''' flags, Parse yields the statement list, and ExecList hands each statement to Exec, which returns
''' a Flow value so that BREAK, CONTINUE and RETURN unwind loops, blocks and procedures. Gen turns
''' expressions and queries into SQLite SQL, and Cmd binds each variable Gen used as a command
''' parameter. Connections and the column lists read by Columns are kept in shared dictionaries
''' keyed by database name, and the column cache is emptied by Changed, which the table-changing
''' statements call. EXEC of a procedure or a string swaps in a fresh variable set and restores the
''' caller's afterwards.
''' </summary>
Public Class Engine
    Public Class Var
        Public Type As SqlT, Value As Object = DBNull.Value
    End Class
    Private Class Cursor
        Public Stmt As SelectStatement, Rows As List(Of Object()), Types As List(Of SqlT), Pos As Integer
    End Class
    Private Class ColDef
        Public Name As String, Type As String, NotNull As Boolean, Dflt As String
        Public Function Sql() As String
            Dim t = SqlT.Parse(Type)
            Return Gen.Q(Name) & " " & Type & If(t IsNot Nothing AndAlso t.IsChar, " COLLATE TCI", "") & If(NotNull, " NOT NULL", "") & If(Dflt IsNot Nothing, " DEFAULT (" & Dflt & ")", "")
        End Function
    End Class
    Private Enum Flow
        Normal
        Break
        [Continue]
        [Return]
    End Enum

    Private Shared ReadOnly Dbs As New Dictionary(Of String, SqliteConnection)(StringComparer.OrdinalIgnoreCase)
    Private Shared ReadOnly DbIds As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase) From {{"master", 1}}
    Private Shared ReadOnly ColCache As New Dictionary(Of String, List(Of Col))(StringComparer.OrdinalIgnoreCase)
    <ThreadStatic> Public Shared Current As Engine

    Public Db As String = "master"
    Private ReadOnly Sess As Session
    Private Vars As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Cursors As New Dictionary(Of String, Cursor)(StringComparer.OrdinalIgnoreCase)
    Private RowCount As Long, FetchStatus As Integer = -1, TranCount As Integer
    Private W As TdsWriter, InProc As Boolean, SqlText As String

    Public LoginDb As String = "master"

    Public Sub New(s As Session)
        Sess = s
    End Sub
    Public Sub Reset(w As TdsWriter)
        Cursors.Clear() : TranCount = 0
        If Db <> LoginDb AndAlso DbExists(LoginDb) Then w.EnvChange(1, LoginDb, Db) : Db = LoginDb
    End Sub

    ' ---------------- databases ----------------
    Public Shared Function DbFile(name As String) As String
        Return Path.Combine(Program.DataDir, name.ToLowerInvariant() & ".sqlite")
    End Function
    Public Shared Function DbExists(name As String) As Boolean
        Return name.ToLowerInvariant() = "master" OrElse File.Exists(DbFile(name))
    End Function
    Public Shared Function OpenDb(name As String) As SqliteConnection
        Dim c As SqliteConnection = Nothing
        If Dbs.TryGetValue(name, c) Then Return c
        c = New SqliteConnection("Data Source=" & DbFile(name) & ";Pooling=False")
        c.Open()
        ' no double-quoted-string fallback (SQLITE_DBCONFIG_DQS_DML/DDL): an unknown name is error 207, never text
        SQLitePCL.raw.sqlite3_db_config(c.Handle, SQLitePCL.raw.SQLITE_DBCONFIG_DQS_DML, 0, Nothing) : SQLitePCL.raw.sqlite3_db_config(c.Handle, SQLitePCL.raw.SQLITE_DBCONFIG_DQS_DDL, 0, Nothing)
        Conv.Register(c)
        Using cmd = c.CreateCommand()
            cmd.CommandText = "PRAGMA journal_mode=WAL; PRAGMA busy_timeout=5000; CREATE TABLE IF NOT EXISTS __procs(name TEXT COLLATE TCI PRIMARY KEY, body TEXT)"
            cmd.ExecuteNonQuery()
        End Using
        Dbs(name) = c
        DbId(name)
        Return c
    End Function
    Public Shared Function DbId(name As String) As Object
        If name Is Nothing Then name = Current.Db
        If Not DbExists(name) Then Return DBNull.Value
        SyncLock DbIds
            ' Database ids are handed out in order of first use in this process, from 5 upward,
            ' and are kept only in memory, so the same database can get another id after a
            ' restart; SQL Server keeps a database_id fixed.
            If Not DbIds.ContainsKey(name) Then DbIds(name) = Math.Max(4, DbIds.Values.Max()) + 1
            Return CLng(DbIds(name))
        End SyncLock
    End Function
    Public Shared Function DbNameOf(id As Integer) As Object
        If id < 0 Then Return Current.Db
        SyncLock DbIds
            For Each kv In DbIds
                If kv.Value = id AndAlso DbExists(kv.Key) Then Return kv.Key
            Next
        End SyncLock
        Return DBNull.Value
    End Function
    Private Shared Function AllDbs() As List(Of String)
        Dim l = Directory.GetFiles(Program.DataDir, "*.sqlite").Select(Function(f) Path.GetFileNameWithoutExtension(f)).ToList()
        If Not l.Contains("master") Then l.Insert(0, "master")
        Return l
    End Function
    Private ReadOnly Property Conn As SqliteConnection
        Get
            Return OpenDb(Db)
        End Get
    End Property

    ''' <summary>Declared columns of a table (or view) in the current database; Nothing when it does not exist.</summary>
    Public Function Columns(table As String) As List(Of Col)
        Dim key = Db & "|" & table
        Dim l As List(Of Col) = Nothing
        If ColCache.TryGetValue(key, l) Then Return l
        l = New List(Of Col)
        Using cmd = Conn.CreateCommand()
            cmd.CommandText = "SELECT name, type FROM pragma_table_info(@t)"
            cmd.Parameters.AddWithValue("@t", table)
            Using r = cmd.ExecuteReader()
                While r.Read()
                    l.Add(New Col(r.GetString(0), If(SqlT.Parse(r.GetString(1)), New SqlT("nvarchar", 4000))))
                End While
            End Using
        End Using
        If l.Count = 0 Then Return Nothing
        ColCache(key) = l
        Return l
    End Function
    Private Sub Changed()
        ColCache.Clear()
    End Sub

    ''' <summary>System tables the code reads, as SQLite subqueries.</summary>
    Public Function SysView(name As String, ByRef cols As List(Of Col)) As String
        Dim nv = New SqlT("nvarchar", 128), si = New SqlT("smallint"), it = New SqlT("int"), c2 = New SqlT("char", 2)
        Select Case name.ToLowerInvariant()
            Case "sysobjects"
                cols = New List(Of Col) From {New Col("name", nv), New Col("id", it), New Col("xtype", c2), New Col("type", c2), New Col("uid", si)}
                Return "SELECT name COLLATE TCI AS name, id, t AS xtype, t COLLATE TCI AS type, 1 AS uid FROM (SELECT name, rowid AS id, CASE type WHEN 'table' THEN 'U' ELSE 'V' END AS t FROM sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' AND name NOT LIKE '\_\_%' ESCAPE '\' " &
                       "UNION ALL SELECT name, 100000 + rowid, 'P' FROM __procs UNION ALL SELECT name, 200000 + rowid, 'PK' FROM sqlite_master WHERE type = 'index' AND (name LIKE 'PK%' OR name LIKE '%\_P' ESCAPE '\'))"
            Case "sysindexes"
                cols = New List(Of Col) From {New Col("name", nv), New Col("id", it), New Col("indid", si)}
                ' Every index gets indid 2 here, where SQL Server gives a heap 0 and a clustered
                ' index 1.
                Return "SELECT i.name COLLATE TCI AS name, t.rowid AS id, 2 AS indid FROM sqlite_master i JOIN sqlite_master t ON t.type = 'table' AND t.name = i.tbl_name WHERE i.type = 'index' AND i.name NOT LIKE 'sqlite%'"
            Case "sysprocesses"
                cols = New List(Of Col) From {New Col("spid", si), New Col("dbid", si), New Col("loginame", nv), New Col("status", New SqlT("nchar", 30))}
                Dim rows As New List(Of String)
                SyncLock Program.Sessions
                    For Each s In Program.Sessions.Values
                        ' Every session shows login 'sa' and status 'sleeping' here, where SQL
                        ' Server reports each session's real login and state.
                        If s.Ctx IsNot Nothing Then rows.Add("SELECT " & s.Spid & ", " & CLng(DbId(s.Ctx.Db)) & ", 'sa', 'sleeping'")
                    Next
                End SyncLock
                Return "SELECT column1 AS spid, column2 AS dbid, column3 AS loginame, column4 AS status FROM (VALUES " & String.Join(", ", rows.Select(Function(r) "(" & r.Substring(7) & ")")) & ")"
            Case "sysdatabases", "databases"
                cols = New List(Of Col) From {New Col("name", nv), New Col("dbid", si), New Col("database_id", it)}
                Return "SELECT column1 COLLATE TCI AS name, column2 AS dbid, column2 AS database_id FROM (VALUES " & String.Join(", ", AllDbs().Select(Function(d) "(" & Gen.Str(d) & ", " & CLng(DbId(d)) & ")")) & ")"
        End Select
        Return Nothing
    End Function

    ' ---------------- variables ----------------
    Public Function GetVar(name As String) As Var
        Dim v As Var = Nothing
        If Vars.TryGetValue(name, v) Then Return v
        Throw New SqlError(137, "Must declare the scalar variable """ & name & """.")
    End Function
    Public Function GlobalVar(name As String) As Object
        Select Case name.ToLowerInvariant()
            Case "@@rowcount" : Return RowCount
            Case "@@fetch_status" : Return FetchStatus
            Case "@@trancount" : Return TranCount
            Case "@@spid" : Return Sess.Spid
            Case "@@version" : Return "Microsoft SQL Server 2008 R2 (stand-in on SQLite)"
            Case "@@servername" : Return Environment.MachineName
            ' An unknown @@ name gives 0 here, while SQL Server rejects it with error 137.
            Case Else : Return 0
        End Select
    End Function
    Private Sub SetVar(name As String, v As Object, srcType As SqlT)
        Dim x = GetVar(name)
        x.Value = Conv.ToType(v, x.Type, -1, srcType IsNot Nothing AndAlso srcType.IsDate AndAlso Not x.Type.IsDate)
    End Sub

    ' ---------------- running SQL on SQLite ----------------
    Private Function Cmd(sql As String, g As Gen) As SqliteCommand
        Dim c = Conn.CreateCommand()
        c.CommandText = sql
        If g IsNot Nothing Then
            For Each n In g.Used
                Dim v = GetVar(n).Value
                c.Parameters.AddWithValue(n, If(Conv.IsNull(v), DBNull.Value, v))
            Next
        End If
        Return c
    End Function
    Private Function NonQuery(sql As String, Optional g As Gen = Nothing) As Integer
        Using c = Cmd(sql, g)
            Return c.ExecuteNonQuery()
        End Using
    End Function
    Private Function RunQuery(sql As String, g As Gen, cols As List(Of Col)) As ResultSet
        Dim rs As New ResultSet
        Using c = Cmd(sql, g), r = c.ExecuteReader()
            While r.Read()
                Dim row(r.FieldCount - 1) As Object
                r.GetValues(row)
                rs.Rows.Add(row)
            End While
        End Using
        For i = 0 To cols.Count - 1
            rs.Names.Add(cols(i).Name)
            Dim t = cols(i).Type
            If t Is Nothing Then
                Dim vals = rs.Rows.Select(Function(x) x(i)).Where(Function(x) Not Conv.IsNull(x)).ToList()
                If vals.Count = 0 Then
                    t = New SqlT("int")
                ElseIf vals.All(Function(x) TypeOf x Is Long) Then
                    t = New SqlT(If(vals.All(Function(x) Math.Abs(CLng(x)) <= Integer.MaxValue), "int", "bigint"))
                ElseIf vals.All(Function(x) TypeOf x Is Long OrElse TypeOf x Is Double) Then
                    t = New SqlT("float")
                ElseIf vals.All(Function(x) TypeOf x Is Byte()) Then
                    t = New SqlT("varbinary", -1)
                Else
                    t = New SqlT("nvarchar", If(vals.Any(Function(x) Conv.ToText(x).Length > 4000), -1, 4000))
                End If
            End If
            rs.Types.Add(t)
        Next
        Return rs
    End Function
    Private Function Scalar(e As ScalarExpression, ByRef t As SqlT) As Object
        Dim g As New Gen(Me)
        Dim sql = "SELECT " & g.Expr(e, t)
        Using c = Cmd(sql, g)
            Dim v = c.ExecuteScalar()
            Return If(v Is Nothing, DBNull.Value, v)
        End Using
    End Function
    Private Function Test(b As BooleanExpression) As Boolean
        Dim g As New Gen(Me)
        Using c = Cmd("SELECT CASE WHEN " & g.Pred(b) & " THEN 1 ELSE 0 END", g)
            Return CLng(c.ExecuteScalar()) = 1
        End Using
    End Function

    ' ---------------- batches ----------------
    Public Shared Function Parse(sql As String) As IList(Of TSqlStatement)
        Dim errs As IList(Of ParseError) = Nothing
        Dim frag = New TSql160Parser(True).Parse(New StringReader(sql), errs)
        If errs.Count > 0 Then
            Dim e = errs(0)
            Dim near = sql.Substring(Math.Min(sql.Length, Math.Max(0, e.Offset)))
            near = near.Split({" "c, vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries).FirstOrDefault()
            ' Every parse error becomes error 102 naming the first word at the error offset, where
            ' SQL Server uses several numbers, such as 156 for a misplaced keyword.
            Throw New SqlError(102, "Incorrect syntax near '" & near & "'. (" & e.Message & ")")
        End If
        Return CType(frag, TSqlScript).Batches.SelectMany(Function(b) b.Statements).ToList()
    End Function

    Public Sub RunBatch(sql As String, params As Dictionary(Of String, Var), writer As TdsWriter, isRpc As Boolean)
        Current = Me : W = writer : InProc = isRpc
        Vars = New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
        If params IsNot Nothing Then
            For Each kv In params : Vars(kv.Key.ToLowerInvariant()) = kv.Value : Next
        End If
        StmtFailed = False : TryDepth = 0
        Dim failed = False
        If Program.LogSql Then Console.WriteLine(Sess.Spid & "> " & sql)
        Try
            If AdminOnly(sql) Then
                Done(0, False)
            Else
                Run(sql)
            End If
        Catch ex As SqlError
            W.ErrorToken(ex.Number, 16, ex.Message) : failed = True
        Catch ex As SqliteException
            Dim e = Map(ex)
            W.ErrorToken(e.Number, 16, e.Message) : failed = True
        Catch ex As Exception
            Console.Error.WriteLine(ex)
            W.ErrorToken(50000, 16, ex.Message) : failed = True
        End Try
        failed = failed OrElse StmtFailed
        If failed AndAlso Program.LogSql Then Console.WriteLine(Sess.Spid & "! failed")
        If isRpc Then
            W.B(&H79) : W.I32(0) : W.Done(&HFE, If(failed, 2, 0), 0)
        Else
            W.Done(&HFD, If(failed, 2, 0), 0)
        End If
    End Sub
    Private Sub Run(sql As String)
        Dim saved = SqlText
        SqlText = sql
        Try
            ExecList(Parse(sql))
        Finally
            SqlText = saved
        End Try
    End Sub

    ''' <summary>Login and permission statements the parser may not take (GRANT ALL TO x): they succeed.</summary>
    Private Shared Function AdminOnly(sql As String) As Boolean
        ' A batch that starts with GRANT, REVOKE or DENY is skipped as a whole, so any later
        ' statements in that batch never run; SQL Server runs every statement of the batch.
        Return Regex.IsMatch(sql, "^\s*(grant|revoke|deny)\s", RegexOptions.IgnoreCase)
    End Function

    Private Shared Function Map(ex As SqliteException) As SqlError
        Dim m = ex.Message
        Dim x = Regex.Match(m, "no such table: (?:main\.)?([^\s']+)")
        If x.Success Then Return New SqlError(208, "Invalid object name '" & x.Groups(1).Value & "'.")
        x = Regex.Match(m, "no such column: ""?([^\s'""]+)")
        If x.Success Then Return New SqlError(207, "Invalid column name '" & x.Groups(1).Value.Split("."c).Last() & "'.")
        x = Regex.Match(m, "UNIQUE constraint failed: (\S+?)\.")
        ' Every UNIQUE failure becomes 2627 without a constraint name, duplicates in a plain
        ' unique index included, for which SQL Server reports 2601.
        If x.Success Then Return New SqlError(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key in object 'dbo." & x.Groups(1).Value & "'.")
        x = Regex.Match(m, "NOT NULL constraint failed: (\w+)\.(\w+)")
        If x.Success Then Return New SqlError(515, "Cannot insert the value NULL into column '" & x.Groups(2).Value & "', table '" & x.Groups(1).Value & "'; column does not allow nulls.")
        x = Regex.Match(m, "(?:table|index) [`""]?([^`"" ]+)[`""]? already exists")
        If x.Success Then Return New SqlError(2714, "There is already an object named '" & x.Groups(1).Value & "' in the database.")
        x = Regex.Match(m, "duplicate column name: (\S+?)'")
        If x.Success Then Return New SqlError(2705, "Column names in each table must be unique. Column name '" & x.Groups(1).Value & "' is specified more than once.")
        If m.Contains("Conversion failed") Then Return New SqlError(245, m.Substring(m.IndexOf("Conversion failed")).TrimEnd("."c, "'"c) & ".")
        Return New SqlError(50000, m)
    End Function

    Private Sub Done(count As Long, hasCount As Boolean, Optional curCmd As Integer = &HC1)
        W.Done(If(InProc, &HFF, &HFD), 1 Or If(hasCount, &H10, 0), count, curCmd)
    End Sub

    Private StmtFailed As Boolean, TryDepth As Integer
    Private Shared Function StatementOnly(ex As Exception) As Boolean
        Dim n = If(TypeOf ex Is SqlError, CType(ex, SqlError).Number, If(TypeOf ex Is SqliteException, Map(CType(ex, SqliteException)).Number, 0))
        Return n = 2627 OrElse n = 515 OrElse n = 2714 OrElse n = 1801 OrElse n = 3701
    End Function

    Private Function ExecList(l As IEnumerable(Of TSqlStatement)) As Flow
        For Each s In l
            If Sess.Killed Then Return Flow.Return
            Dim f As Flow
            Try
                f = Exec(s)
            Catch ex As Exception When TryDepth = 0 AndAlso StatementOnly(ex)
                ' Constraint errors end the statement only: the batch goes on, as in SQL Server.
                Dim e = If(TypeOf ex Is SqlError, CType(ex, SqlError), Map(CType(ex, SqliteException)))
                W.ErrorToken(e.Number, 16, e.Message) : StmtFailed = True : RowCount = 0
                f = Flow.Normal
            End Try
            If f <> Flow.Normal Then Return f
        Next
        Return Flow.Normal
    End Function

    Private Function Exec(s As TSqlStatement) As Flow
        Select Case True
            Case TypeOf s Is SelectStatement : SelectStmt(CType(s, SelectStatement))
            Case TypeOf s Is InsertStatement : Dml(InsertSql(CType(s, InsertStatement).InsertSpecification, New Gen(Me)), &HC3)
            Case TypeOf s Is UpdateStatement : Dml(UpdateSql(CType(s, UpdateStatement).UpdateSpecification, New Gen(Me)), &HC5)
            Case TypeOf s Is DeleteStatement : Dml(DeleteSql(CType(s, DeleteStatement).DeleteSpecification, New Gen(Me)), &HC4)
            Case TypeOf s Is DeclareVariableStatement
                For Each d In CType(s, DeclareVariableStatement).Declarations
                    ' A DECLARE met again (inside a loop) keeps the value, as in SQL Server.
                    If Not Vars.ContainsKey(d.VariableName.Value) Then Vars(d.VariableName.Value.ToLowerInvariant()) = New Var With {.Type = Gen.TypeOfRef(d.DataType)}
                    If d.Value IsNot Nothing Then
                        Dim t As SqlT = Nothing
                        SetVar(d.VariableName.Value, Scalar(d.Value, t), t)
                    End If
                Next
            Case TypeOf s Is SetVariableStatement
                Dim sv = CType(s, SetVariableStatement)
                Dim t As SqlT = Nothing
                Dim v = Scalar(sv.Expression, t)
                If sv.AssignmentKind <> AssignmentKind.Equals Then
                    Dim old = GetVar(sv.Variable.Name).Value
                    ' Only += and -= are computed; any other compound assignment such as *= or /=
                    ' stores the right-hand value alone, unlike SQL Server.
                    Select Case sv.AssignmentKind
                        Case AssignmentKind.AddEquals : v = If(TypeOf old Is String, Conv.ToText(old) & Conv.ToText(v), CObj(Conv.ToDouble(old) + Conv.ToDouble(v)))
                        Case AssignmentKind.SubtractEquals : v = Conv.ToDouble(old) - Conv.ToDouble(v)
                    End Select
                End If
                SetVar(sv.Variable.Name, v, t)
            Case TypeOf s Is IfStatement
                Dim i = CType(s, IfStatement)
                If Test(i.Predicate) Then Return Exec(i.ThenStatement)
                If i.ElseStatement IsNot Nothing Then Return Exec(i.ElseStatement)
            Case TypeOf s Is WhileStatement
                Dim wh = CType(s, WhileStatement)
                While Test(wh.Predicate)
                    Dim f = Exec(wh.Statement)
                    If f = Flow.Break Then Exit While
                    If f = Flow.Return Then Return f
                End While
            Case TypeOf s Is BeginEndBlockStatement : Return ExecList(CType(s, BeginEndBlockStatement).StatementList.Statements)
            Case TypeOf s Is BreakStatement : Return Flow.Break
            Case TypeOf s Is ContinueStatement : Return Flow.Continue
            ' The value given to RETURN is never evaluated, and the RETURNSTATUS token sent after
            ' an RPC always carries 0, so a procedure's return status never reaches the client as
            ' it does from SQL Server.
            Case TypeOf s Is ReturnStatement : Return Flow.Return
            Case TypeOf s Is TryCatchStatement
                Dim tc = CType(s, TryCatchStatement)
                Dim f As Flow, caught = False
                TryDepth += 1
                Try
                    f = ExecList(tc.TryStatements.Statements)
                Catch ex As Exception When TypeOf ex Is SqlError OrElse TypeOf ex Is SqliteException
                    caught = True
                Finally
                    TryDepth -= 1
                End Try
                Return If(caught, ExecList(tc.CatchStatements.Statements), f)
            Case TypeOf s Is PrintStatement
                Dim t As SqlT = Nothing
                W.ErrorToken(0, 0, Conv.ToText(Scalar(CType(s, PrintStatement).Expression, t)), &HAB)
            Case TypeOf s Is RaiseErrorStatement
                Dim r = CType(s, RaiseErrorStatement)
                Dim t As SqlT = Nothing
                Dim msg = Conv.ToText(Scalar(r.FirstParameter, t)), sev = CInt(Conv.ToLong(Scalar(r.SecondParameter, t)))
                ' The message is not formatted with further arguments (%s, %d) and the state is
                ' ignored; a severity above 10 ends the whole batch as error 50000 unless inside
                ' TRY, whereas SQL Server prints the error and goes on with the next statement.
                If sev > 10 Then Throw New SqlError(50000, msg)
                W.ErrorToken(50000, sev, msg, &HAB)
            Case TypeOf s Is DeclareCursorStatement
                Dim d = CType(s, DeclareCursorStatement)
                ' Declaring a cursor name that already exists replaces it here, where SQL Server
                ' raises error 16915.
                Cursors(d.Name.Value) = New Cursor With {.Stmt = d.CursorDefinition.Select}
            Case TypeOf s Is OpenCursorStatement
                Dim c = GetCursor(CType(s, OpenCursorStatement).Cursor)
                Dim g As New Gen(Me), cols As New List(Of Col)
                Dim rs = RunQuery(g.Query(c.Stmt.QueryExpression, cols), g, cols)
                ' Rows are read once at OPEN, so later changes to the tables never show in the
                ' fetches, as SQL Server does only for STATIC or INSENSITIVE cursors.
                c.Rows = rs.Rows : c.Types = rs.Types : c.Pos = 0
            Case TypeOf s Is FetchCursorStatement
                Dim fc = CType(s, FetchCursorStatement)
                Dim c = GetCursor(fc.Cursor)
                If c.Rows Is Nothing Then Throw New SqlError(16917, "Cursor is not open.")
                Dim kind = If(fc.FetchType Is Nothing, FetchOrientation.Next, fc.FetchType.Orientation)
                Select Case kind
                    Case FetchOrientation.First : c.Pos = 0
                    Case FetchOrientation.Last : c.Pos = c.Rows.Count - 1
                    ' Pos points just past the last fetched row, so PRIOR steps back two: after
                    ' fetching the third row (index 2) Pos is 3, and PRIOR makes it 1. ABSOLUTE
                    ' and RELATIVE are not matched and act as NEXT, ignoring their offset, unlike
                    ' SQL Server.
                    Case FetchOrientation.Prior : c.Pos -= 2
                End Select
                If c.Pos >= 0 AndAlso c.Pos < c.Rows.Count Then
                    Dim row = c.Rows(c.Pos)
                    For i = 0 To fc.IntoVariables.Count - 1
                        SetVar(fc.IntoVariables(i).Name, row(i), c.Types(i))
                    Next
                    FetchStatus = 0
                Else
                    FetchStatus = -1
                End If
                c.Pos = Math.Max(-1, Math.Min(c.Rows.Count, c.Pos + 1))
            Case TypeOf s Is CloseCursorStatement : GetCursor(CType(s, CloseCursorStatement).Cursor).Rows = Nothing
            Case TypeOf s Is DeallocateCursorStatement
                Dim cn = CType(s, DeallocateCursorStatement).Cursor.Name
                Cursors.Remove(If(cn.Identifier IsNot Nothing, cn.Identifier.Value, cn.Value))
            ' Transactions are only counted: nothing opens a SQLite transaction, so each
            ' statement's changes are kept at once, ROLLBACK (which just zeroes the count) undoes
            ' nothing and SAVE TRANSACTION does nothing, unlike SQL Server.
            Case TypeOf s Is BeginTransactionStatement : TranCount += 1
            Case TypeOf s Is CommitTransactionStatement : TranCount = Math.Max(0, TranCount - 1)
            Case TypeOf s Is RollbackTransactionStatement : TranCount = 0
            Case TypeOf s Is SaveTransactionStatement
            Case TypeOf s Is CreateTableStatement : CreateTable(CType(s, CreateTableStatement))
            Case TypeOf s Is AlterTableAddTableElementStatement : AlterAdd(CType(s, AlterTableAddTableElementStatement))
            Case TypeOf s Is AlterTableAlterColumnStatement : AlterColumn(CType(s, AlterTableAlterColumnStatement))
            Case TypeOf s Is AlterTableDropTableElementStatement
                Dim a = CType(s, AlterTableDropTableElementStatement)
                Dim tn = Gen.TableName(a.SchemaObjectName)
                For Each el In a.AlterTableDropTableElements
                    If el.TableElementType = TableElementType.Column Then
                        NonQuery("ALTER TABLE " & Gen.Q(tn) & " DROP COLUMN " & Gen.Q(el.Name.Value))
                    Else
                        NonQuery("DROP INDEX IF EXISTS " & Gen.Q(el.Name.Value))
                    End If
                Next
                Changed()
            Case TypeOf s Is DropTableStatement
                Dim d = CType(s, DropTableStatement)
                For Each o In d.Objects
                    Dim tn = Gen.TableName(o)
                    If Columns(tn) Is Nothing Then
                        If d.IsIfExists Then Continue For
                        Throw New SqlError(3701, "Cannot drop the table '" & tn & "', because it does not exist or you do not have permission.")
                    End If
                    NonQuery("DROP TABLE " & Gen.Q(tn))
                Next
                Changed()
            Case TypeOf s Is TruncateTableStatement
                NonQuery("DELETE FROM " & Gen.Q(Gen.TableName(CType(s, TruncateTableStatement).TableName)))
            Case TypeOf s Is CreateIndexStatement
                Dim ci = CType(s, CreateIndexStatement)
                Dim tn = Gen.TableName(ci.OnName)
                If Columns(tn) Is Nothing Then Throw New SqlError(1088, "Cannot find the object """ & tn & """ because it does not exist or you do not have permissions.")
                ' SQLite index names are unique across the whole database, so two tables cannot
                ' have indexes of the same name, which SQL Server allows; DROP INDEX likewise goes
                ' by the index name alone.
                NonQuery("CREATE " & If(ci.Unique, "UNIQUE ", "") & "INDEX " & Gen.Q(ci.Name.Value) & " ON " & Gen.Q(tn) & " (" & String.Join(", ", ci.Columns.Select(Function(c) Gen.Q(c.Column.MultiPartIdentifier.Identifiers.Last().Value) & If(c.SortOrder = SortOrder.Descending, " DESC", ""))) & ")")
            Case TypeOf s Is DropIndexStatement
                For Each cl In CType(s, DropIndexStatement).DropIndexClauses
                    Dim nm As String
                    If TypeOf cl Is DropIndexClause Then nm = CType(cl, DropIndexClause).Index.Value Else nm = CType(cl, BackwardsCompatibleDropIndexClause).Index.ChildIdentifier.Value
                    NonQuery("DROP INDEX " & Gen.Q(nm))
                Next
            Case TypeOf s Is CreateDatabaseStatement
                Dim n = CType(s, CreateDatabaseStatement).DatabaseName.Value
                If DbExists(n) Then Throw New SqlError(1801, "Database '" & n & "' already exists. Choose a different database name.")
                OpenDb(n)
            Case TypeOf s Is DropDatabaseStatement
                For Each d In CType(s, DropDatabaseStatement).Databases
                    DropDb(d.Value)
                Next
            Case TypeOf s Is UseStatement
                Dim n = CType(s, UseStatement).DatabaseName.Value
                If Not DbExists(n) Then Throw New SqlError(911, "Database '" & n & "' does not exist. Make sure that the name is entered correctly.")
                W.EnvChange(1, n, Db)
                Db = n.ToLowerInvariant()
            Case TypeOf s Is ExecuteStatement : Execute(CType(s, ExecuteStatement).ExecuteSpecification)
            Case TypeOf s Is CreateProcedureStatement, TypeOf s Is AlterProcedureStatement
                Dim p = CType(s, ProcedureStatementBody)
                Dim n = p.ProcedureReference.Name.BaseIdentifier.Value
                Dim exists = ProcText(n) IsNot Nothing
                ' ALTER PROCEDURE on a name that does not exist creates it here, where SQL Server
                ' reports an error.
                If TypeOf s Is CreateProcedureStatement AndAlso exists Then Throw New SqlError(2714, "There is already an object named '" & n & "' in the database.")
                Using c = Conn.CreateCommand()
                    c.CommandText = "INSERT OR REPLACE INTO __procs(name, body) VALUES (@n, @b)"
                    c.Parameters.AddWithValue("@n", n)
                    c.Parameters.AddWithValue("@b", SqlText.Substring(s.StartOffset, s.FragmentLength))
                    c.ExecuteNonQuery()
                End Using
            Case TypeOf s Is DropProcedureStatement
                For Each o In CType(s, DropProcedureStatement).Objects
                    Using c = Conn.CreateCommand()
                        c.CommandText = "DELETE FROM __procs WHERE name = @n"
                        c.Parameters.AddWithValue("@n", o.BaseIdentifier.Value)
                        If c.ExecuteNonQuery() = 0 Then Throw New SqlError(3701, "Cannot drop the procedure '" & o.BaseIdentifier.Value & "', because it does not exist or you do not have permission.")
                    End Using
                Next
            Case TypeOf s Is BackupDatabaseStatement
                Dim b = CType(s, BackupDatabaseStatement)
                Dim n = Ident(b.DatabaseName)
                If Not DbExists(n) Then Throw New SqlError(911, "Database '" & n & "' does not exist. Make sure that the name is entered correctly.")
                Dim f = DiskPath(b.Devices)
                ' WITH options such as INIT or NOINIT are not read: an existing file is always
                ' replaced, while SQL Server appends a new backup set by default.
                If File.Exists(f) Then File.Delete(f)
                Using c = OpenDb(n).CreateCommand()
                    c.CommandText = "VACUUM INTO @f"
                    c.Parameters.AddWithValue("@f", f)
                    c.ExecuteNonQuery()
                End Using
                Using bc As New SqliteConnection("Data Source=" & f & ";Pooling=False")
                    bc.Open()
                    Using c = bc.CreateCommand()
                        c.CommandText = "CREATE TABLE IF NOT EXISTS __dbinfo(name TEXT); DELETE FROM __dbinfo; INSERT INTO __dbinfo VALUES (@n)"
                        c.Parameters.AddWithValue("@n", n)
                        c.ExecuteNonQuery()
                    End Using
                End Using
            Case TypeOf s Is RestoreStatement : Restore(CType(s, RestoreStatement))
            Case TypeOf s Is KillStatement
                Dim t As SqlT = Nothing
                Dim id = CInt(Conv.ToLong(Scalar(CType(s, KillStatement).Parameter, t)))
                If id = Sess.Spid Then Throw New SqlError(6104, "Cannot use KILL to kill your own process.")
                Dim other As Session = Nothing
                SyncLock Program.Sessions
                    If Not Program.Sessions.TryGetValue(id, other) Then Throw New SqlError(6106, "Process ID " & id & " is not an active process ID.")
                End SyncLock
                other.Kill()
            ' SET options such as NOCOUNT and ROWCOUNT, WAITFOR and DBCC have no effect here: row
            ' counts are always sent, no row limit applies and WAITFOR returns at once, unlike SQL
            ' Server.
            Case TypeOf s Is PredicateSetStatement, TypeOf s Is SetOnOffStatement, TypeOf s Is SecurityStatement,
                 TypeOf s Is SetRowCountStatement, TypeOf s Is AlterDatabaseStatement, TypeOf s Is WaitForStatement,
                 TypeOf s Is CheckpointStatement, TypeOf s Is DbccStatement, TypeOf s Is CreateLoginStatement, TypeOf s Is DropLoginStatement,
                 TypeOf s Is CreateUserStatement, TypeOf s Is DropUserStatement, TypeOf s Is AlterLoginStatement
                ' settings, permissions and logins: sign-in is not rebuilt, so these succeed
            Case Else
                Throw New SqlError(40000, "The SQL Server stand-in does not run " & s.GetType().Name & ".")
        End Select
        Return Flow.Normal
    End Function

    Private Function Ident(v As IdentifierOrValueExpression) As String
        If v.Identifier IsNot Nothing Then Return v.Identifier.Value
        Dim t As SqlT = Nothing
        Return Conv.ToText(Scalar(v.ValueExpression, t))
    End Function
    ''' <summary>The file a BACKUP/RESTORE names (TO/FROM DISK = path); Windows separators become '/'.</summary>
    Private Function DiskPath(devs As IList(Of DeviceInfo)) As String
        Dim t As SqlT = Nothing
        Dim p = Conv.ToText(Scalar(devs(0).PhysicalDevice, t)).Replace("\", "/")
        If p.Length > 1 AndAlso p(1) = ":"c Then p = p.Substring(2)
        If Not Path.IsPathRooted(p) Then p = Path.Combine(Program.DataDir, p)
        Return p
    End Function

    Private Sub Restore(r As RestoreStatement)
        Dim f = DiskPath(r.Devices)
        If Not File.Exists(f) Then Throw New SqlError(3201, "Cannot open backup device '" & f & "'. Operating system error 2(The system cannot find the file specified.).")
        Dim orig = "jbox"
        Using bc As New SqliteConnection("Data Source=" & f & ";Mode=ReadOnly;Pooling=False")
            bc.Open()
            Using c = bc.CreateCommand()
                c.CommandText = "SELECT name FROM __dbinfo"
                Try
                    orig = CStr(c.ExecuteScalar())
                Catch ex As SqliteException
                End Try
            End Using
        End Using
        ' HEADERONLY gets the same two file rows as FILELISTONLY, with seven columns and fixed
        ' maximum sizes; SQL Server returns many more columns, and for HEADERONLY a description of
        ' the backup sets instead.
        If r.Kind = RestoreStatementKind.FileListOnly OrElse r.Kind = RestoreStatementKind.HeaderOnly Then
            Dim rs As New ResultSet
            rs.Names.AddRange({"LogicalName", "PhysicalName", "Type", "FileGroupName", "Size", "MaxSize", "DatabaseName"})
            rs.Types.AddRange({New SqlT("nvarchar", 128), New SqlT("nvarchar", 260), New SqlT("char", 1), New SqlT("nvarchar", 128), New SqlT("decimal", 17, 20, 0), New SqlT("decimal", 17, 20, 0), New SqlT("nvarchar", 128)})
            rs.Rows.Add({orig, MdfName(orig, ".mdf"), "D", "PRIMARY", CDbl(New FileInfo(f).Length), 35184372080640.0, orig})
            rs.Rows.Add({orig & "_log", MdfName(orig, "_log.ldf"), "L", DBNull.Value, 0.0, 2199023255552.0, orig})
            W.Result(rs) : Done(rs.Rows.Count, True)
            Return
        End If
        Dim n = Ident(r.DatabaseName)
        If n.ToLowerInvariant() = "master" Then Throw New SqlError(3108, "To restore the master database, the server must be running in single-user mode.")
        SyncLock Program.Sessions
            If Program.Sessions.Values.Any(Function(x) x IsNot Sess AndAlso x.Ctx IsNot Nothing AndAlso Not x.Killed AndAlso String.Equals(x.Ctx.Db, n, StringComparison.OrdinalIgnoreCase)) Then
                Throw New SqlError(3101, "Exclusive access could not be obtained because the database is in use.")
            End If
        End SyncLock
        Dim c0 As SqliteConnection = Nothing
        ' No WITH option is read, so the database file is always overwritten; SQL Server can
        ' refuse to replace an existing database from another backup unless WITH REPLACE is given.
        If Dbs.TryGetValue(n, c0) Then c0.Close() : c0.Dispose() : Dbs.Remove(n)
        For Each x In {"-wal", "-shm"}
            If File.Exists(DbFile(n) & x) Then File.Delete(DbFile(n) & x)
        Next
        File.Copy(f, DbFile(n), True)
        Using c = OpenDb(n).CreateCommand()
            c.CommandText = "DROP TABLE IF EXISTS __dbinfo"
            c.ExecuteNonQuery()
        End Using
        Changed()
    End Sub

    Private Shared Function MdfName(db As String, ext As String) As String
        Return Program.DataDir & "\" & db.ToLowerInvariant() & ext
    End Function

    Private Function GetCursor(c As CursorId) As Cursor
        Dim n = If(c.Name.Identifier IsNot Nothing, c.Name.Identifier.Value, c.Name.Value)
        Dim x As Cursor = Nothing
        If Cursors.TryGetValue(n, x) Then Return x
        Throw New SqlError(16916, "A cursor with the name '" & n & "' does not exist.")
    End Function

    Private Sub DropDb(n As String)
        If n.ToLowerInvariant() = "master" OrElse Not DbExists(n) Then Throw New SqlError(3701, "Cannot drop the database '" & n & "', because it does not exist or you do not have permission.")
        SyncLock Program.Sessions
            If Program.Sessions.Values.Any(Function(x) x.Ctx IsNot Nothing AndAlso Not x.Killed AndAlso String.Equals(x.Ctx.Db, n, StringComparison.OrdinalIgnoreCase)) Then
                Throw New SqlError(3702, "Cannot drop database """ & n & """ because it is currently in use.")
            End If
        End SyncLock
        Dim c As SqliteConnection = Nothing
        If Dbs.TryGetValue(n, c) Then c.Close() : c.Dispose() : Dbs.Remove(n)
        For Each f In {"", "-wal", "-shm"}
            If File.Exists(DbFile(n) & f) Then File.Delete(DbFile(n) & f)
        Next
        Changed()
    End Sub

    ' ---------------- DML ----------------
    Private Sub Dml(x As KeyValuePair(Of String, Gen), curCmd As Integer)
        Dim n = NonQuery(x.Key, x.Value)
        RowCount = n
        Done(n, True, curCmd)
    End Sub

    Private Sub SelectStmt(s As SelectStatement)
        Dim g As New Gen(Me), cols As New List(Of Col)
        Dim sql = g.Query(s.QueryExpression, cols)
        Dim rs = RunQuery(sql, g, cols)
        RowCount = rs.Rows.Count
        If cols.Count > 0 AndAlso cols(0).Name.StartsWith("@") Then
            For Each r In rs.Rows
                For i = 0 To cols.Count - 1
                    SetVar(cols(i).Name, r(i), cols(i).Type)
                Next
            Next
            Return
        End If
        If s.Into IsNot Nothing Then
            Dim tn = Gen.TableName(s.Into)
            If Columns(tn) IsNot Nothing Then Throw New SqlError(2714, "There is already an object named '" & tn & "' in the database.")
            NonQuery("CREATE TABLE " & Gen.Q(tn) & " (" & String.Join(", ", rs.Names.Select(Function(n, i) New ColDef With {.Name = If(n = "", "col" & i, n), .Type = Decl(rs.Types(i))}.Sql())) & ")")
            Changed()
            For Each r In rs.Rows
                Using c = Conn.CreateCommand()
                    c.CommandText = "INSERT INTO " & Gen.Q(tn) & " VALUES (" & String.Join(", ", r.Select(Function(v, i) "@p" & i)) & ")"
                    For i = 0 To r.Length - 1 : c.Parameters.AddWithValue("@p" & i, r(i)) : Next
                    c.ExecuteNonQuery()
                End Using
            Next
            Done(rs.Rows.Count, True, &HC3)
            Return
        End If
        W.Result(rs)
        Done(rs.Rows.Count, True)
    End Sub

    Private Function Target(t As TableReference) As String
        Dim n = TryCast(t, NamedTableReference)
        If n Is Nothing Then Throw New SqlError(40000, "Unsupported DML target.")
        Return Gen.TableName(n.SchemaObject)
    End Function

    Private Function InsertSql(spec As InsertSpecification, g As Gen) As KeyValuePair(Of String, Gen)
        Dim tn = Target(spec.Target)
        Dim tcols = Columns(tn)
        If tcols Is Nothing Then Throw New SqlError(208, "Invalid object name '" & tn & "'.")
        Dim names = If(spec.Columns.Count > 0, spec.Columns.Select(Function(c) c.MultiPartIdentifier.Identifiers.Last().Value).ToList(), tcols.Select(Function(c) c.Name).ToList())
        Dim types = names.Select(Function(n)
                                     Dim c = tcols.FirstOrDefault(Function(x) String.Equals(x.Name, n, StringComparison.OrdinalIgnoreCase))
                                     If c Is Nothing Then Throw New SqlError(207, "Invalid column name '" & n & "'.")
                                     Return c.Type
                                 End Function).ToList()
        Dim src As String
        If TypeOf spec.InsertSource Is ValuesInsertSource Then
            Dim v = CType(spec.InsertSource, ValuesInsertSource)
            If v.IsDefaultValues Then Return New KeyValuePair(Of String, Gen)("INSERT INTO " & Gen.Q(tn) & " DEFAULT VALUES", g)
            src = "VALUES " & String.Join(", ", v.RowValues.Select(Function(r) "(" & String.Join(", ", r.ColumnValues.Select(Function(x, i) g.ValueFor(x, If(i < types.Count, types(i), Nothing)))) & ")"))
        ElseIf TypeOf spec.InsertSource Is SelectInsertSource Then
            g.WrapTo = types
            src = g.Query(CType(spec.InsertSource, SelectInsertSource).Select, New List(Of Col))
        Else
            Throw New SqlError(40000, "INSERT ... EXEC is not supported by the stand-in.")
        End If
        Return New KeyValuePair(Of String, Gen)("INSERT INTO " & Gen.Q(tn) & " (" & String.Join(", ", names.Select(AddressOf Gen.Q)) & ") " & src, g)
    End Function

    Private Function UpdateSql(spec As UpdateSpecification, g As Gen) As KeyValuePair(Of String, Gen)
        Dim tn = Target(spec.Target)
        Dim sets As New List(Of KeyValuePair(Of String, ScalarExpression))
        For Each sc In spec.SetClauses
            Dim a = TryCast(sc, AssignmentSetClause)
            If a Is Nothing OrElse a.Column Is Nothing Then Throw New SqlError(40000, "Unsupported SET clause.")
            sets.Add(New KeyValuePair(Of String, ScalarExpression)(a.Column.MultiPartIdentifier.Identifiers.Last().Value, a.NewValue))
        Next
        Dim sql As String
        If spec.FromClause Is Nothing Then
            Dim tcols = Columns(tn)
            If tcols Is Nothing Then Throw New SqlError(208, "Invalid object name '" & tn & "'.")
            g.PushTable(tn)
            sql = "UPDATE " & Gen.Q(tn) & " SET " & String.Join(", ", sets.Select(Function(kv) Gen.Q(kv.Key) & " = " & g.ValueFor(kv.Value, ColType(tcols, kv.Key))))
            If spec.WhereClause IsNot Nothing Then sql &= " WHERE " & g.Pred(spec.WhereClause.SearchCondition)
        Else
            g.PushEmpty()
            Dim from = g.FromRefs(spec.FromClause.TableReferences)
            Dim real As String = Nothing
            Dim al = g.FindAlias(tn, real)
            If al Is Nothing Then Throw New SqlError(4104, "The multi-part identifier """ & tn & """ could not be bound.")
            Dim tcols = Columns(real)
            Dim sel = "SELECT " & Gen.Q(al) & ".rowid AS __rid" & String.Concat(sets.Select(Function(kv, i) ", " & g.ValueFor(kv.Value, ColType(tcols, kv.Key)) & " AS __v" & i)) & " FROM " & from
            If spec.WhereClause IsNot Nothing Then sel &= " WHERE " & g.Pred(spec.WhereClause.SearchCondition)
            sql = "UPDATE " & Gen.Q(real) & " SET " & String.Join(", ", sets.Select(Function(kv, i) Gen.Q(kv.Key) & " = __s.__v" & i)) & " FROM (" & sel & ") AS __s WHERE " & Gen.Q(real) & ".rowid = __s.__rid"
        End If
        g.Pop()
        Return New KeyValuePair(Of String, Gen)(sql, g)
    End Function
    Private Shared Function ColType(cols As List(Of Col), n As String) As SqlT
        Dim c = cols?.FirstOrDefault(Function(x) String.Equals(x.Name, n, StringComparison.OrdinalIgnoreCase))
        If c Is Nothing Then Throw New SqlError(207, "Invalid column name '" & n & "'.")
        Return c.Type
    End Function

    Private Function DeleteSql(spec As DeleteSpecification, g As Gen) As KeyValuePair(Of String, Gen)
        Dim tn = Target(spec.Target)
        Dim sql As String
        If spec.FromClause Is Nothing Then
            If Columns(tn) Is Nothing Then Throw New SqlError(208, "Invalid object name '" & tn & "'.")
            g.PushTable(tn)
            sql = "DELETE FROM " & Gen.Q(tn)
            If spec.WhereClause IsNot Nothing Then sql &= " WHERE " & g.Pred(spec.WhereClause.SearchCondition)
        Else
            g.PushEmpty()
            Dim from = g.FromRefs(spec.FromClause.TableReferences)
            Dim real As String = Nothing
            Dim al = g.FindAlias(tn, real)
            If al Is Nothing Then Throw New SqlError(4104, "The multi-part identifier """ & tn & """ could not be bound.")
            sql = "DELETE FROM " & Gen.Q(real) & " WHERE rowid IN (SELECT " & Gen.Q(al) & ".rowid FROM " & from
            If spec.WhereClause IsNot Nothing Then sql &= " WHERE " & g.Pred(spec.WhereClause.SearchCondition)
            sql &= ")"
        End If
        g.Pop()
        Return New KeyValuePair(Of String, Gen)(sql, g)
    End Function

    ' ---------------- DDL ----------------
    Private Shared Function Decl(t As SqlT) As String
        Return If(t.Len < 0, t.ToString().Replace("(max)", "(2147483647)"), t.ToString()).ToUpperInvariant()
    End Function
    Private Function DefaultSql(e As ScalarExpression, t As SqlT) As String
        While TypeOf e Is ParenthesisExpression : e = CType(e, ParenthesisExpression).Expression : End While
        If t.IsDate AndAlso TypeOf e Is StringLiteral Then Return Gen.Str(CStr(Conv.ToDateText(CType(e, StringLiteral).Value)))
        If t.IsFixed AndAlso TypeOf e Is StringLiteral Then Return Gen.Str(CStr(Conv.ToType(CType(e, StringLiteral).Value, t)))
        Dim s = New Gen(Me).Expr(e, Nothing)
        Return s.Replace("tnow()", "strftime('%Y-%m-%d %H:%M:%f','now','localtime')")
    End Function
    Private Function ColumnDef(c As ColumnDefinition, ByRef pk As Boolean) As ColDef
        Dim t = Gen.TypeOfRef(c.DataType)
        pk = c.Constraints.OfType(Of UniqueConstraintDefinition)().Any(Function(u) u.IsPrimaryKey)
        Return New ColDef With {.Name = c.ColumnIdentifier.Value, .Type = Decl(t),
            .NotNull = pk OrElse c.Constraints.OfType(Of NullableConstraintDefinition)().Any(Function(n) Not n.Nullable),
            .Dflt = If(c.DefaultConstraint Is Nothing, Nothing, DefaultSql(c.DefaultConstraint.Expression, t))}
    End Function
    Private Sub UniqueIndex(tn As String, u As UniqueConstraintDefinition, cols As IEnumerable(Of String))
        Dim n = If(u.ConstraintIdentifier IsNot Nothing, u.ConstraintIdentifier.Value, If(u.IsPrimaryKey, "PK_", "UQ_") & tn)
        ' A SQLite unique index accepts any number of NULLs, where a SQL Server UNIQUE constraint
        ' allows only one.
        NonQuery("CREATE UNIQUE INDEX " & Gen.Q(n) & " ON " & Gen.Q(tn) & " (" & String.Join(", ", cols.Select(AddressOf Gen.Q)) & ")")
    End Sub
    Private Shared Function ConstraintCols(u As UniqueConstraintDefinition) As IEnumerable(Of String)
        Return u.Columns.Select(Function(c) c.Column.MultiPartIdentifier.Identifiers.Last().Value)
    End Function

    Private Sub CreateTable(s As CreateTableStatement)
        Dim tn = Gen.TableName(s.SchemaObjectName)
        If Columns(tn) IsNot Nothing Then Throw New SqlError(2714, "There is already an object named '" & tn & "' in the database.")
        Dim defs As New List(Of String), pks As New List(Of KeyValuePair(Of UniqueConstraintDefinition, String()))
        For Each c In s.Definition.ColumnDefinitions
            Dim pk As Boolean
            defs.Add(ColumnDef(c, pk).Sql())
            For Each u In c.Constraints.OfType(Of UniqueConstraintDefinition)()
                pks.Add(New KeyValuePair(Of UniqueConstraintDefinition, String())(u, {c.ColumnIdentifier.Value}))
            Next
        Next
        NonQuery("CREATE TABLE " & Gen.Q(tn) & " (" & String.Join(", ", defs) & ")")
        Changed()
        For Each u In s.Definition.TableConstraints.OfType(Of UniqueConstraintDefinition)()
            pks.Add(New KeyValuePair(Of UniqueConstraintDefinition, String())(u, ConstraintCols(u).ToArray()))
        Next
        For Each kv In pks : UniqueIndex(tn, kv.Key, kv.Value) : Next
    End Sub

    Private Function ReadDefs(tn As String) As List(Of ColDef)
        Dim l As New List(Of ColDef)
        Using c = Conn.CreateCommand()
            c.CommandText = "SELECT name, type, [notnull], dflt_value FROM pragma_table_info(@t)"
            c.Parameters.AddWithValue("@t", tn)
            Using r = c.ExecuteReader()
                While r.Read()
                    l.Add(New ColDef With {.Name = r.GetString(0), .Type = r.GetString(1), .NotNull = r.GetInt64(2) <> 0, .Dflt = If(r.IsDBNull(3), Nothing, r.GetString(3))})
                End While
            End Using
        End Using
        If l.Count = 0 Then Throw New SqlError(4902, "Cannot find the object """ & tn & """ because it does not exist or you do not have permissions.")
        Return l
    End Function
    ''' <summary>Builds the table anew with the given columns (SQLite cannot change a column in place).</summary>
    Private Sub Rebuild(tn As String, defs As List(Of ColDef), copy As List(Of String))
        Dim idx As New List(Of String)
        Using c = Conn.CreateCommand()
            c.CommandText = "SELECT sql FROM sqlite_master WHERE type = 'index' AND tbl_name = @t AND sql IS NOT NULL"
            c.Parameters.AddWithValue("@t", tn)
            Using r = c.ExecuteReader()
                While r.Read() : idx.Add(r.GetString(0)) : End While
            End Using
        End Using
        Dim cl = String.Join(", ", copy.Select(AddressOf Gen.Q))
        NonQuery("CREATE TABLE `__rebuild` (" & String.Join(", ", defs.Select(Function(d) d.Sql())) & "); " &
                 "INSERT INTO `__rebuild` (" & cl & ") SELECT " & cl & " FROM " & Gen.Q(tn) & "; DROP TABLE " & Gen.Q(tn) & "; ALTER TABLE `__rebuild` RENAME TO " & Gen.Q(tn))
        For Each i In idx : NonQuery(i) : Next
        Changed()
    End Sub

    Private Sub AlterAdd(s As AlterTableAddTableElementStatement)
        Dim tn = Gen.TableName(s.SchemaObjectName)
        For Each c In s.Definition.ColumnDefinitions
            Dim pk As Boolean
            Dim d = ColumnDef(c, pk)
            If d.Dflt IsNot Nothing AndAlso d.Dflt.Contains("strftime") Then
                Dim defs = ReadDefs(tn)
                Dim copy = defs.Select(Function(x) x.Name).ToList()
                defs.Add(d)
                Rebuild(tn, defs, copy)
            Else
                NonQuery("ALTER TABLE " & Gen.Q(tn) & " ADD COLUMN " & d.Sql())
            End If
            Changed()
        Next
        For Each u In s.Definition.TableConstraints.OfType(Of UniqueConstraintDefinition)()
            UniqueIndex(tn, u, ConstraintCols(u))
        Next
        For Each dc In s.Definition.TableConstraints.OfType(Of DefaultConstraintDefinition)()
            Dim defs = ReadDefs(tn)
            Dim d = defs.First(Function(x) String.Equals(x.Name, dc.Column.Value, StringComparison.OrdinalIgnoreCase))
            d.Dflt = DefaultSql(dc.Expression, SqlT.Parse(d.Type))
            Rebuild(tn, defs, defs.Select(Function(x) x.Name).ToList())
        Next
    End Sub

    Private Sub AlterColumn(s As AlterTableAlterColumnStatement)
        Dim tn = Gen.TableName(s.SchemaObjectName)
        Dim defs = ReadDefs(tn)
        Dim d = defs.FirstOrDefault(Function(x) String.Equals(x.Name, s.ColumnIdentifier.Value, StringComparison.OrdinalIgnoreCase))
        If d Is Nothing Then Throw New SqlError(4924, "ALTER TABLE ALTER COLUMN failed because column '" & s.ColumnIdentifier.Value & "' does not exist in table '" & tn & "'.")
        If s.DataType IsNot Nothing Then
            d.Type = Decl(Gen.TypeOfRef(s.DataType))
            d.NotNull = s.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull
        ElseIf s.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull OrElse s.AlterTableAlterColumnOption = AlterTableAlterColumnOption.Null Then
            d.NotNull = s.AlterTableAlterColumnOption = AlterTableAlterColumnOption.NotNull
        End If
        Rebuild(tn, defs, defs.Select(Function(x) x.Name).ToList())
    End Sub

    ' ---------------- procedures ----------------
    Private Function ProcText(n As String) As String
        Using c = Conn.CreateCommand()
            c.CommandText = "SELECT body FROM __procs WHERE name = @n"
            c.Parameters.AddWithValue("@n", n)
            Dim v = c.ExecuteScalar()
            Return If(v Is Nothing OrElse TypeOf v Is DBNull, Nothing, CStr(v))
        End Using
    End Function

    Private Function ArgText(p As ExecuteParameter) As Object
        If TypeOf p.ParameterValue Is ColumnReferenceExpression Then Return CType(p.ParameterValue, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
        Dim t As SqlT = Nothing
        Return Scalar(p.ParameterValue, t)
    End Function

    Private Sub Execute(spec As ExecuteSpecification)
        If TypeOf spec.ExecutableEntity Is ExecutableStringList Then
            Dim sb As New System.Text.StringBuilder()
            Dim parts As New List(Of KeyValuePair(Of Object, SqlT))
            For Each x In CType(spec.ExecutableEntity, ExecutableStringList).Strings
                Dim t As SqlT = Nothing
                parts.Add(New KeyValuePair(Of Object, SqlT)(Scalar(x, t), t))
            Next
            ' 'KILL ' + @p with @p a number: the strings are converted to the number's type (error 245), as in SQL Server.
            Dim isNum = parts.Any(Function(kv) kv.Value IsNot Nothing AndAlso Not kv.Value.IsChar)
            For Each kv In parts
                If isNum AndAlso (kv.Value Is Nothing OrElse kv.Value.IsChar) Then Conv.ToLong(kv.Key)
                sb.Append(Conv.ToText(kv.Key))
            Next
            Dim saved = Vars
            Vars = New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
            Try
                Run(sb.ToString())
            Finally
                Vars = saved
            End Try
            Return
        End If
        Dim pr = CType(spec.ExecutableEntity, ExecutableProcedureReference)
        If pr.ProcedureReference.ProcedureReference Is Nothing Then Throw New SqlError(40000, "Unsupported EXEC form.")
        Dim name = pr.ProcedureReference.ProcedureReference.Name.BaseIdentifier.Value
        Dim args = pr.Parameters
        Select Case name.ToLowerInvariant()
            ' These return with no result and check none of their arguments; SQL Server validates
            ' them, and sp_configure with no arguments lists the options.
            Case "sp_addlogin", "sp_droplogin", "sp_password", "sp_grantdbaccess", "sp_revokedbaccess", "sp_addrolemember", "sp_droprolemember",
                 "sp_change_users_login", "sp_defaultdb", "sp_adduser", "sp_dropuser", "sp_addsrvrolemember", "sp_changedbowner", "sp_dboption", "sp_configure"
                Return
            Case "sp_databases"
                Dim rs As New ResultSet
                rs.Names.AddRange({"DATABASE_NAME", "DATABASE_SIZE", "REMARKS"})
                rs.Types.AddRange({New SqlT("nvarchar", 128), New SqlT("int"), New SqlT("varchar", 254)})
                For Each d In AllDbs()
                    rs.Rows.Add({d, Math.Max(1, New FileInfo(DbFile(d)).Length \ 1024), DBNull.Value})
                Next
                W.Result(rs) : Done(rs.Rows.Count, True)
                Return
            Case "sp_helpfile"
                Dim rs As New ResultSet
                rs.Names.AddRange({"name", "fileid", "filename", "filegroup", "size", "maxsize", "growth", "usage"})
                ' Size, maxsize and growth are fixed texts here, not the file's real values as SQL
                ' Server reports them.
                rs.Types.AddRange({New SqlT("nvarchar", 128), New SqlT("smallint"), New SqlT("nchar", 260), New SqlT("nvarchar", 128), New SqlT("nvarchar", 18), New SqlT("nvarchar", 18), New SqlT("nvarchar", 18), New SqlT("varchar", 9)})
                Dim only = If(args.Count > 0, Conv.ToText(ArgText(args(0))), Nothing)
                ' Reported as SQL Server names them, under the data folder: DIR\db.mdf (the code cuts "\jboxv2.mdf" off to find the folder).
                If only Is Nothing OrElse String.Equals(only, Db, StringComparison.OrdinalIgnoreCase) Then rs.Rows.Add({Db, 1L, MdfName(Db, ".mdf"), "PRIMARY", "1024 KB", "Unlimited", "10%", "data only"})
                If only Is Nothing OrElse String.Equals(only, Db & "_log", StringComparison.OrdinalIgnoreCase) Then rs.Rows.Add({Db & "_log", 2L, MdfName(Db, "_log.ldf"), DBNull.Value, "1024 KB", "Unlimited", "10%", "log only"})
                W.Result(rs) : Done(rs.Rows.Count, True)
                Return
        End Select
        Dim body = ProcText(name)
        If body Is Nothing Then Throw New SqlError(2812, "Could not find stored procedure '" & name & "'.")
        Dim p = Parse(body).OfType(Of ProcedureStatementBody)().First()
        Dim nv As New Dictionary(Of String, Var)(StringComparer.OrdinalIgnoreCase)
        ' Arguments that match no parameter are ignored, and a parameter with neither an argument
        ' nor a default stays NULL, where SQL Server raises an error; OUTPUT arguments are not
        ' copied back to the caller's variables when the procedure ends.
        For i = 0 To p.Parameters.Count - 1
            Dim pp = p.Parameters(i)
            Dim v As New Var With {.Type = Gen.TypeOfRef(pp.DataType)}
            Dim arg = args.FirstOrDefault(Function(a) a.Variable IsNot Nothing AndAlso String.Equals(a.Variable.Name, pp.VariableName.Value, StringComparison.OrdinalIgnoreCase))
            If arg Is Nothing AndAlso i < args.Count AndAlso args(i).Variable Is Nothing Then arg = args(i)
            Dim t As SqlT = Nothing
            If arg IsNot Nothing Then
                v.Value = Conv.ToType(Scalar(arg.ParameterValue, t), v.Type)
            ElseIf pp.Value IsNot Nothing Then
                v.Value = Conv.ToType(Scalar(pp.Value, t), v.Type)
            End If
            nv(pp.VariableName.Value.ToLowerInvariant()) = v
        Next
        Dim savedVars = Vars, savedText = SqlText, savedProc = InProc
        Vars = nv : SqlText = body : InProc = True
        Try
            ExecList(p.StatementList.Statements)
        Finally
            Vars = savedVars : SqlText = savedText : InProc = savedProc
        End Try
    End Sub
End Class
