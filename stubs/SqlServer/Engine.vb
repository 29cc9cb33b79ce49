' SQL Server stand-in, used to run SolnoLor here: one session's T-SQL interpreter. It parses batches with
' ScriptDom, runs the procedural parts itself (DECLARE, SET, IF, WHILE, TRY/CATCH, transactions, EXEC,
' RETURN, scalar functions and procedures) and hands queries, translated, to SQLite. Each database is one
' SQLite file in the data folder, attached under its name; a database is created on first use from db/.
Imports System.IO
Imports Microsoft.Data.Sqlite
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Class Frame
    Public Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Public Types As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public Db As String
End Class

Public Class Routine
    Public Db As String, Name As String, IsFunction As Boolean, ReturnType As String
    Public Params As New List(Of (Name As String, Type As String, DefaultValue As ScalarExpression))
    Public Body As IList(Of TSqlStatement)
End Class

Public Class ReturnSignal
    Inherits Exception
    Public Value As Object
    Sub New(v As Object)
        Value = v
    End Sub
End Class

''' <summary>SQL Server's compile check (error 134): a variable is declared once in a batch or routine.</summary>
Public Class DeclaredOnce
    Inherits TSqlFragmentVisitor
    Private ReadOnly Names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public Overrides Sub Visit(node As DeclareVariableElement)
        If Not Names.Add(node.VariableName.Value) Then Throw New SqlError($"The variable name '{node.VariableName.Value}' has already been declared. Variable names must be unique within a query batch or stored procedure.", 134)
    End Sub
End Class

Public Class LoopSignal
    Inherits Exception
    Public IsBreak As Boolean
End Class

Public Class Engine
    Private Shared ReadOnly CreateLock As New Object
    Private Shared ReadOnly CI As StringComparer = StringComparer.OrdinalIgnoreCase
    Public Conn As SqliteConnection
    Public CurDb As String, LoginDb As String
    Public DateFormat As String = "mdy"
    Public TranCount As Integer
    Public Output As New List(Of Object)
    Public LastSql As String
    Public Frame As Frame
    Private Attached As New Dictionary(Of String, String)(CI)
    Private Routines As New Dictionary(Of String, Routine)(CI)
    Private ColTypes As Dictionary(Of String, String)
    Private Identity As Object, RowCount As Long, ErrMsg As String, ErrNum As Long
    Private ReadOnly FilePath As String

    ''' <summary>Opens a session on database db; with file set, builds that file (creation from a script).</summary>
    Sub New(db As String, Optional file As String = Nothing)
        FilePath = file
        Conn = New SqliteConnection("Data Source=:memory:;Pooling=False")
        Conn.Open()
        Funcs.Register(Me)
        Conn.CreateFunction(Of Object, String)("tlastpart", Function(s As Object) If(s Is Nothing, Nothing, CStr(s).Split("."c).Last().Trim("["c, "]"c)))
        CurDb = Attach(db) : LoginDb = CurDb
        If file Is Nothing AndAlso Not CI.Equals(db, "JalviRen") Then Attach("JalviRen")
    End Sub

    Public Sub Close()
        Try
            If TranCount > 0 Then Run("ROLLBACK")
        Catch
        End Try
        Conn.Close()
    End Sub

    Public Sub Reset()
        If TranCount > 0 Then Run("ROLLBACK") : TranCount = 0
        CurDb = LoginDb : DateFormat = "mdy"
    End Sub

    Public ReadOnly Property CtxDb As String
        Get
            Return If(Frame?.Db, CurDb)
        End Get
    End Property

    ' ---------- databases ----------
    Private Shared Function DbFile(name As String) As String
        Return Path.Combine(DataDir, name.ToLowerInvariant() & ".db")
    End Function

    Private Shared Function ScriptFor(name As String) As String
        If CI.Equals(name, "JalviRen") Then Return Path.Combine(DbDir, "JalviRen.sql")
        If CI.Equals(name, "master") OrElse CI.Equals(name, "tempdb") Then Return Nothing
        If Directory.Exists(SchemaDir) Then
            For Each f In Directory.GetFiles(SchemaDir, "*.sql")
                If CI.Equals(Path.GetFileNameWithoutExtension(f), name) Then Return f
            Next
        End If
        Return Path.Combine(DbDir, "company.sql")
    End Function

    ''' <summary>Creates the database file from its script when it does not exist yet.</summary>
    Private Shared Sub EnsureDb(name As String)
        Dim f = DbFile(name)
        If File.Exists(f) Then Return
        SyncLock CreateLock
            If File.Exists(f) Then Return
            Dim tmp = f & ".new"
            If File.Exists(tmp) Then File.Delete(tmp)
            Dim e As New Engine(name, tmp)
            Try
                e.Run($"CREATE TABLE {Translator.QuoteName(name)}.__objects(object_id INTEGER PRIMARY KEY, name VARCHAR COLLATE TSQL, type VARCHAR)")
                e.Run($"CREATE TABLE {Translator.QuoteName(name)}.__columns(object_id INT, name VARCHAR COLLATE TSQL, column_id INT, type VARCHAR)")
                e.Run($"CREATE TABLE {Translator.QuoteName(name)}.__routines(name VARCHAR COLLATE TSQL PRIMARY KEY, body VARCHAR)")
                e.Run($"CREATE TABLE {Translator.QuoteName(name)}.__computed(tbl VARCHAR COLLATE TSQL, col VARCHAR, expr VARCHAR)")
                Dim wScript = ScriptFor(name)
                If wScript IsNot Nothing AndAlso File.Exists(wScript) Then
                    Console.Error.WriteLine($"creating database {name} from {wScript}")
                    e.RunScript(File.ReadAllText(wScript))
                ElseIf wScript IsNot Nothing Then
                    Console.Error.WriteLine($"creating empty database {name}: {wScript} not found")
                End If
            Finally
                e.Conn.Close()
                SqliteConnection.ClearAllPools()
            End Try
            File.Move(tmp, f)
        End SyncLock
    End Sub

    ''' <summary>Runs a script batch by batch (GO), logging failing batches and going on.</summary>
    Public Sub RunScript(sql As String)
        Dim wBatches = Text.RegularExpressions.Regex.Split(sql, "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
        For Each b In wBatches
            If b.Trim() = "" Then Continue For
            Output = New List(Of Object)
            Try
                ExecuteBatch(b, Nothing)
            Catch ex As Exception
                Console.Error.WriteLine("script error: " & ex.Message & vbLf & "  in batch: " & b.Trim().Split(vbLf)(0) & " ..." & vbLf & "  sql: " & LastSql)
            End Try
        Next
    End Sub

    ''' <summary>Attaches database name (creating it on first use) and returns the schema name used in SQL.</summary>
    Public Function Attach(name As String) As String
        Dim wAlias As String = Nothing
        If Attached.TryGetValue(name, wAlias) Then Return wAlias
        Dim f As String
        If FilePath IsNot Nothing AndAlso Attached.Count = 0 Then
            f = FilePath
        Else
            EnsureDb(name) : f = DbFile(name)
        End If
        Run($"ATTACH DATABASE {Translator.Lit(f)} AS {Translator.QuoteName(name)}")
        Attached(name) = name
        Run($"PRAGMA {Translator.QuoteName(name)}.journal_mode=WAL")
        Run($"PRAGMA busy_timeout=10000")
        ColTypes = Nothing
        Try
            For Each r In Query($"SELECT name, body FROM {Translator.QuoteName(name)}.__routines")
                LoadRoutine(name, CStr(r(1)))
            Next
        Catch ex As SqlError
        End Try
        Return name
    End Function

    ' ---------- running SQL on SQLite ----------
    Public Function Cmd(sql As String, Optional vars As IEnumerable(Of String) = Nothing) As SqliteCommand
        LastSql = sql
        Dim c = Conn.CreateCommand()
        c.CommandText = sql
        If vars IsNot Nothing Then
            For Each v In vars
                c.Parameters.AddWithValue(v, If(ToSqlite(VarValue(v)), DBNull.Value))
            Next
        End If
        Return c
    End Function

    Public Function Run(sql As String, Optional vars As IEnumerable(Of String) = Nothing) As Integer
        Using c = Cmd(sql, vars)
            Return Wrap(Function() c.ExecuteNonQuery())
        End Using
    End Function

    Public Function Query(sql As String, Optional vars As IEnumerable(Of String) = Nothing) As List(Of Object())
        Dim l As New List(Of Object())
        Using c = Cmd(sql, vars)
            Wrap(Function()
                     Using r = c.ExecuteReader()
                         While r.Read()
                             Dim a(r.FieldCount - 1) As Object
                             For i = 0 To a.Length - 1
                                 a(i) = If(r.IsDBNull(i), Nothing, r.GetValue(i))
                             Next
                             l.Add(a)
                         End While
                     End Using
                     Return 0
                 End Function)
        End Using
        Return l
    End Function

    ''' <summary>Turns SQLite's errors into SqlError with SQL Server-like text.</summary>
    Private Function Wrap(Of T)(f As Func(Of T)) As T
        Try
            Return f()
        Catch ex As SqliteException
            Dim m = ex.Message
            Dim mm = Text.RegularExpressions.Regex.Match(m, "^SQLite Error \d+: '(.*)'\.?$", Text.RegularExpressions.RegexOptions.Singleline)
            If mm.Success Then m = mm.Groups(1).Value
            ' A UNIQUE failure is also reported as a primary key violation with number 2627,
            ' whatever constraint failed. Other SQLite errors get 50000, or 50000 plus SQLite's
            ' code, instead of SQL Server's own numbers.
            If m.Contains("UNIQUE constraint failed") Then Throw New SqlError("Violation of PRIMARY KEY constraint. Cannot insert duplicate key. " & m, 2627)
            If m.Contains("NOT NULL constraint failed") Then Throw New SqlError("Cannot insert the value NULL into column. " & m, 515)
            If m.Contains("no such table") Then Throw New SqlError("Invalid object name. " & m, 208)
            If m.Contains("no such column") Then Throw New SqlError("Invalid column name. " & m, 207)
            Throw New SqlError(m, If(ex.SqliteErrorCode = 1, 50000, 50000 + ex.SqliteErrorCode))
        End Try
    End Function

    ' ---------- variables ----------
    Public Function VarValue(n As String) As Object
        Select Case n
            Case "@__rowcount" : Return RowCount
            Case "@__identity" : Return Identity
            Case "@__errmsg" : Return ErrMsg
            Case "@__errnum" : Return ErrNum
        End Select
        Dim v As Object = Nothing
        If Frame.Vars.TryGetValue(n.TrimStart("@"c), v) Then Return v
        Throw New SqlError($"Must declare the scalar variable ""{n}"".", 137)
    End Function

    Public Function VarType(n As String) As String
        Dim t As String = Nothing
        If Frame IsNot Nothing AndAlso Frame.Types.TryGetValue(n.TrimStart("@"c), t) Then Return t
        Return Nothing
    End Function

    Private Sub SetVar(n As String, v As Object, Optional kind As AssignmentKind = AssignmentKind.Equals)
        n = n.TrimStart("@"c)
        If Not Frame.Types.ContainsKey(n) Then Throw New SqlError($"Must declare the scalar variable ""@{n}"".", 137)
        Dim t = Frame.Types(n)
        If kind <> AssignmentKind.Equals Then
            Dim old = Frame.Vars(n)
            If IsNull(old) OrElse IsNull(v) Then
                v = Nothing
            ElseIf kind = AssignmentKind.AddEquals Then
                v = If(IsStringType(t), ToText(old, -1, t) & ToText(v, -1, Nothing), CObj(CDbl(Coerce(old, "float", DateFormat)) + CDbl(Coerce(v, "float", DateFormat))))
            ElseIf kind = AssignmentKind.SubtractEquals Then
                v = CDbl(Coerce(old, "float", DateFormat)) - CDbl(Coerce(v, "float", DateFormat))
            ElseIf kind = AssignmentKind.MultiplyEquals Then
                v = CDbl(Coerce(old, "float", DateFormat)) * CDbl(Coerce(v, "float", DateFormat))
            ElseIf kind = AssignmentKind.DivideEquals Then
                v = CDbl(Coerce(old, "float", DateFormat)) / CDbl(Coerce(v, "float", DateFormat))
            End If
        End If
        Frame.Vars(n) = Coerce(v, t, DateFormat, -1, Nothing)
    End Sub

    Private Sub Declare1(n As String, t As String, v As Object)
        n = n.TrimStart("@"c)
        ' Each time a DECLARE runs it sets the variable back to NULL. A DECLARE without a value
        ' inside a WHILE loop therefore clears the variable on every pass, unlike SQL Server,
        ' where such a variable keeps its value from the pass before.
        Frame.Types(n) = t : Frame.Vars(n) = Nothing
        If v IsNot Nothing Then SetVar(n, v)
    End Sub

    Public Function Eval(x As ScalarExpression) As Object
        If TypeOf x Is NullLiteral Then Return Nothing
        If TypeOf x Is IntegerLiteral Then Return CLng(DirectCast(x, Literal).Value)
        If TypeOf x Is StringLiteral Then Return DirectCast(x, StringLiteral).Value
        If TypeOf x Is VariableReference Then Return VarValue(Translator.VarName(DirectCast(x, VariableReference).Name))
        Dim tr As New Translator(Me)
        Dim s = "SELECT " & tr.Expr(x)
        Dim r = Query(s, tr.Vars)
        Return If(r.Count = 0, Nothing, r(0)(0))
    End Function

    Public Function EvalBool(b As BooleanExpression) As Boolean
        Dim tr As New Translator(Me)
        Dim s = "SELECT CASE WHEN " & tr.Pred(b) & " THEN 1 ELSE 0 END"
        Return CLng(Query(s, tr.Vars)(0)(0)) = 1
    End Function

    ' ---------- batches ----------
    Private Shared Function Parse(sql As String) As TSqlScript
        Dim p As New TSql160Parser(True)
        Dim errs As IList(Of ParseError) = Nothing
        Dim f = p.Parse(New StringReader(sql), errs)
        ' Only the first parse error is reported, and always with number 102, whatever the error.
        ' SQL Server gives each syntax error its own number.
        If errs.Count > 0 Then Throw New SqlError($"Incorrect syntax near line {errs(0).Line}: {errs(0).Message}", 102)
        Return DirectCast(f, TSqlScript)
    End Function

    Public Function ExecuteBatch(sql As String, pars As Dictionary(Of String, Object), Optional decl As String = Nothing) As List(Of Object)
        Dim wScript = Parse(sql)
        For Each b In wScript.Batches
            b.Accept(New DeclaredOnce)
        Next
        ' One frame holds the variables of all the batches of a call, so a variable declared
        ' before a GO is still set after it. In SQL Server each batch starts with no variables.
        Frame = New Frame With {.Db = CurDb}
        If Not String.IsNullOrWhiteSpace(decl) Then
            Dim d = DirectCast(Parse("DECLARE " & decl).Batches(0).Statements(0), DeclareVariableStatement)
            For Each el In d.Declarations
                Dim v As Object = Nothing
                pars?.TryGetValue(el.VariableName.Value, v)
                Declare1(el.VariableName.Value, Translator.TypeText(el.DataType), ToSqlite(v))
            Next
        End If
        ' A RETURN anywhere ends every remaining batch of the call. In SQL Server, RETURN leaves
        ' only the batch it is in, and the batches after GO still run.
        Try
            For Each b In wScript.Batches
                ExecList(b.Statements)
            Next
        Catch ex As ReturnSignal
        End Try
        Return Output
    End Function

    Public Function ExecuteProcRpc(name As String, pars As Dictionary(Of String, Object)) As List(Of Object)
        Frame = New Frame With {.Db = CurDb}
        Dim r = FindRoutine(CurDb, name.Split("."c).Last().Trim("["c, "]"c))
        ' Parameters missing from pars are passed as NULL and CallRoutine then skips their
        ' defaults, since args already has one entry per parameter. SQL Server uses the declared
        ' default instead, or raises an error when there is none.
        CallRoutine(r, r.Params.Select(Function(p) If(pars.ContainsKey(p.Name), ToSqlite(pars(p.Name)), Nothing)).ToList())
        Return Output
    End Function

    Private Sub ExecList(l As IList(Of TSqlStatement))
        For Each s In l
            Exec(s)
        Next
    End Sub

    Private Sub Exec(s As TSqlStatement)
        Select Case True
            Case TypeOf s Is SelectStatement : ExecSelect(DirectCast(s, SelectStatement))
            Case TypeOf s Is InsertStatement : ExecInsert(DirectCast(s, InsertStatement).InsertSpecification)
            Case TypeOf s Is UpdateStatement : ExecUpdate(DirectCast(s, UpdateStatement).UpdateSpecification)
            Case TypeOf s Is DeleteStatement : ExecDelete(DirectCast(s, DeleteStatement).DeleteSpecification)
            Case TypeOf s Is DeclareVariableStatement
                For Each d In DirectCast(s, DeclareVariableStatement).Declarations
                    Declare1(d.VariableName.Value, Translator.TypeText(d.DataType), If(d.Value Is Nothing, Nothing, Eval(d.Value)))
                Next
            Case TypeOf s Is SetVariableStatement
                Dim sv = DirectCast(s, SetVariableStatement)
                SetVar(sv.Variable.Name, Eval(sv.Expression), sv.AssignmentKind)
            Case TypeOf s Is IfStatement
                Dim i = DirectCast(s, IfStatement)
                If EvalBool(i.Predicate) Then
                    Exec(i.ThenStatement)
                ElseIf i.ElseStatement IsNot Nothing Then
                    Exec(i.ElseStatement)
                End If
            Case TypeOf s Is WhileStatement
                Dim w = DirectCast(s, WhileStatement)
                While EvalBool(w.Predicate)
                    Try
                        Exec(w.Statement)
                    Catch ex As LoopSignal
                        If ex.IsBreak Then Exit While
                    End Try
                End While
            Case TypeOf s Is BreakStatement : Throw New LoopSignal With {.IsBreak = True}
            Case TypeOf s Is ContinueStatement : Throw New LoopSignal
            Case TypeOf s Is BeginEndBlockStatement : ExecList(DirectCast(s, BeginEndBlockStatement).StatementList.Statements)
            Case TypeOf s Is TryCatchStatement
                Dim t = DirectCast(s, TryCatchStatement)
                Try
                    ExecList(t.TryStatements.Statements)
                Catch ex As ReturnSignal
                    Throw
                Catch ex As LoopSignal
                    Throw
                Catch ex As Exception
                    ErrMsg = ex.Message : ErrNum = If(TypeOf ex Is SqlError, DirectCast(ex, SqlError).Number, 50000)
                    If Not TypeOf ex Is SqlError Then Console.Error.WriteLine("caught: " & ex.ToString())
                    ExecList(t.CatchStatements.Statements)
                End Try
            Case TypeOf s Is BeginTransactionStatement
                If TranCount = 0 Then Run("BEGIN")
                TranCount += 1
            Case TypeOf s Is CommitTransactionStatement
                If TranCount = 0 Then Throw New SqlError("The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3902)
                TranCount -= 1
                If TranCount = 0 AndAlso SQLitePCL.raw.sqlite3_get_autocommit(Conn.Handle) = 0 Then Run("COMMIT")
            Case TypeOf s Is RollbackTransactionStatement
                If TranCount = 0 Then Throw New SqlError("The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.", 3903)
                If SQLitePCL.raw.sqlite3_get_autocommit(Conn.Handle) = 0 Then Run("ROLLBACK")
                TranCount = 0
            Case TypeOf s Is ReturnStatement
                Dim r = DirectCast(s, ReturnStatement)
                Throw New ReturnSignal(If(r.Expression Is Nothing, Nothing, Eval(r.Expression)))
            Case TypeOf s Is ExecuteStatement : ExecExec(DirectCast(s, ExecuteStatement).ExecuteSpecification)
            Case TypeOf s Is CreateTableStatement : CreateTable(DirectCast(s, CreateTableStatement))
            Case TypeOf s Is CreateFunctionStatement, TypeOf s Is CreateProcedureStatement
                Dim wDb = CtxDb
                Dim wText = String.Concat(Enumerable.Range(s.FirstTokenIndex, s.LastTokenIndex - s.FirstTokenIndex + 1).Select(Function(i) s.ScriptTokenStream(i).Text))
                Dim r = LoadRoutine(wDb, wText)
                Run($"INSERT OR REPLACE INTO {Translator.QuoteName(Attach(wDb))}.__routines(name, body) VALUES ({Translator.Lit(r.Name)}, {Translator.Lit(wText)})")
            Case TypeOf s Is UseStatement
                Dim n = DirectCast(s, UseStatement).DatabaseName.Value
                CurDb = Attach(n) : Frame.Db = CurDb
            Case TypeOf s Is SetCommandStatement
                For Each c In DirectCast(s, SetCommandStatement).Commands
                    Dim g = TryCast(c, GeneralSetCommand)
                    ' Only SET DATEFORMAT changes the session. Every other general SET option,
                    ' such as DATEFIRST or LANGUAGE, is accepted and ignored.
                    If g IsNot Nothing AndAlso g.CommandType = GeneralSetCommandType.DateFormat Then DateFormat = DirectCast(g.Parameter, Literal).Value.ToLowerInvariant()
                Next
            Case TypeOf s Is DropTableStatement
                For Each o In DirectCast(s, DropTableStatement).Objects
                    ' Dropping a table that does not exist passes silently here, where SQL Server
                    ' raises error 3701 unless IF EXISTS is written.
                    Run("DROP TABLE IF EXISTS " & New Translator(Me).TableName(o))
                Next
                ColTypes = Nothing
            ' These statements do nothing here. PRINT sends no message, and CREATE INDEX builds no
            ' index, so a UNIQUE index enforces nothing. SET options such as NOCOUNT and the
            ' isolation level change nothing, so done counts are still added to Output under
            ' NOCOUNT ON.
            Case TypeOf s Is PredicateSetStatement, TypeOf s Is PrintStatement, TypeOf s Is CreateIndexStatement, TypeOf s Is SetTransactionIsolationLevelStatement
            Case Else : Throw New SqlError("Statement not supported by the stand-in: " & s.GetType().Name)
        End Select
    End Sub

    ' ---------- SELECT ----------
    Private Sub ExecSelect(s As SelectStatement)
        Dim tr As New Translator(Me)
        Dim qs = TryCast(s.QueryExpression, QuerySpecification)
        If qs IsNot Nothing AndAlso qs.SelectElements.Any(Function(el) TypeOf el Is SelectSetVariable) Then
            Dim rows = Query(tr.Spec(qs), tr.Vars)
            For Each r In rows
                For i = 0 To qs.SelectElements.Count - 1
                    Dim sv = DirectCast(qs.SelectElements(i), SelectSetVariable)
                    SetVar(sv.Variable.Name, r(i), sv.AssignmentKind)
                Next
            Next
            RowCount = rows.Count
            Return
        End If
        Dim sql = tr.Query(s.QueryExpression)
        Dim wCols = tr.ResultColumns(s.QueryExpression)
        Dim rs As New ResultSet
        Using c = Cmd(sql, tr.Vars)
            Wrap(Function()
                     Using r = c.ExecuteReader()
                         Dim lDecl As New List(Of String)
                         If wCols.Names IsNot Nothing AndAlso wCols.Names.Count <> r.FieldCount Then wCols = (Nothing, Nothing)
                         For i = 0 To r.FieldCount - 1
                             rs.Names.Add(If(wCols.Names Is Nothing, r.GetName(i), wCols.Names(i)))
                             Dim d As String = Nothing
                             Try
                                 d = r.GetDataTypeName(i)
                             Catch
                             End Try
                             lDecl.Add(If(d Is Nothing OrElse {"INTEGER", "REAL", "TEXT", "BLOB", ""}.Contains(d.ToUpperInvariant()), Nothing, DeclToType(d)))
                         Next
                         While r.Read()
                             Dim a(r.FieldCount - 1) As Object
                             For i = 0 To a.Length - 1
                                 a(i) = If(r.IsDBNull(i), Nothing, r.GetValue(i))
                             Next
                             rs.Rows.Add(a)
                         End While
                         For i = 0 To rs.Names.Count - 1
                             rs.Types.Add(If(lDecl(i), If(wCols.Types Is Nothing, Nothing, wCols.Types(i))))
                         Next
                     End Using
                     Return 0
                 End Function)
        End Using
        FixTypes(rs)
        Output.Add(rs) : Output.Add(New DoneCount(&HC1, rs.Rows.Count))
        RowCount = rs.Rows.Count
    End Sub

    ''' <summary>Gives each column a type (from the hint, else from the values) and converts the values to it.</summary>
    Private Sub FixTypes(rs As ResultSet)
        For i = 0 To rs.Names.Count - 1
            Dim t = rs.Types(i)
            If t IsNot Nothing AndAlso Not TryConvertColumn(rs, i, t) Then t = Nothing
            If t Is Nothing Then
                Dim vals = rs.Rows.Select(Function(r) r(i)).Where(Function(v) v IsNot Nothing).ToList()
                If vals.Count = 0 Then
                    ' Without a usable type hint, a column with no non-null value is reported as
                    ' int and other columns get a type guessed from their values. SQL Server would
                    ' report the column's declared type.
                    t = "int"
                ElseIf vals.All(Function(v) TypeOf v Is Long) Then
                    t = If(vals.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), "int", "bigint")
                ElseIf vals.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) Then
                    t = "float"
                ElseIf vals.All(Function(v) TypeOf v Is Byte()) Then
                    t = "varbinary"
                Else
                    t = "nvarchar"
                End If
                TryConvertColumn(rs, i, t)
            End If
            rs.Types(i) = t
        Next
    End Sub

    Private Function TryConvertColumn(rs As ResultSet, i As Integer, t As String) As Boolean
        Dim k = TdsSession.TypeKind(t, 0)
        Dim lNew As New List(Of Object)
        Try
            For Each r In rs.Rows
                Dim v = r(i)
                If v IsNot Nothing Then
                    Select Case k
                        Case "int", "bigint", "smallint", "tinyint", "bit" : v = CLng(Coerce(v, If(k = "bit", "bit", "bigint"), "ymd"))
                        Case "decimal" : v = CDec(CDbl(Coerce(v, "float", "ymd")))
                        Case "float" : v = CDbl(Coerce(v, "float", "ymd"))
                        Case "date", "datetime" : v = ToDate(v, "ymd")
                        Case "time" : v = ToDate(v, "ymd").TimeOfDay
                        Case "varbinary" : v = Coerce(v, "varbinary", "ymd")
                        Case Else : v = ToText(v, -1, Nothing)
                    End Select
                End If
                lNew.Add(v)
            Next
        Catch ex As Exception
            Return False
        End Try
        For j = 0 To rs.Rows.Count - 1 : rs.Rows(j)(i) = lNew(j) : Next
        Return True
    End Function

    ' ---------- tables ----------
    Public Shared Function TypeToDecl(t As String) As String
        Return t.ToUpperInvariant().Replace("(", "_").Replace(",", "_").Replace(")", "").Replace(" ", "")
    End Function

    Public Shared Function DeclToType(d As String) As String
        Dim p = d.Split("_"c)
        If p.Length = 1 Then Return If(d.ToUpperInvariant() = "INTEGER", "int", d.ToLowerInvariant())
        Return p(0).ToLowerInvariant() & "(" & String.Join(",", p.Skip(1)).ToLowerInvariant() & ")"
    End Function

    ''' <summary>Type of a column name, looked up over the tables of the current database and JalviRen.</summary>
    Public Function ColumnType(col As String) As String
        If ColTypes Is Nothing Then
            ColTypes = New Dictionary(Of String, String)(CI)
            For Each wDb In {CtxDb, CurDb, "JalviRen"}.Concat(Attached.Keys).Distinct(CI).ToList()
                If Not Attached.ContainsKey(wDb) Then Continue For
                For Each t In Query($"SELECT name FROM {Translator.QuoteName(wDb)}.sqlite_master WHERE type='table' AND name NOT LIKE '\_\_%' ESCAPE '\'")
                    For Each c In TableColumns(wDb, CStr(t(0)))
                        If Not ColTypes.ContainsKey(c.Name) Then ColTypes(c.Name) = c.Type
                    Next
                Next
            Next
        End If
        Dim r As String = Nothing
        ColTypes.TryGetValue(col, r)
        Return r
    End Function

    Public Function TableColumns(db As String, table As String) As List(Of (Name As String, Type As String, Identity As Boolean, Computed As String))
        Dim l As New List(Of (String, String, Boolean, String))
        Dim wComp = Query($"SELECT col, expr FROM {Translator.QuoteName(db)}.__computed WHERE tbl={Translator.Lit(table)}")
        For Each r In Query($"PRAGMA {Translator.QuoteName(db)}.table_info({Translator.QuoteName(table)})")
            Dim n = CStr(r(1)), d = CStr(If(r(2), ""))
            Dim cp = wComp.FirstOrDefault(Function(x) CI.Equals(CStr(x(0)), n))
            l.Add((n, If(d = "INTEGER", "int", DeclToType(d)), d = "INTEGER" AndAlso CLng(r(5)) > 0, If(cp Is Nothing, Nothing, CStr(cp(1)))))
        Next
        Return l
    End Function

    Private Sub CreateTable(s As CreateTableStatement)
        Dim wDb = Attach(If(s.SchemaObjectName.DatabaseIdentifier?.Value, CtxDb))
        ' The schema part of the name is ignored, so dbo.T and T in any other schema name the same
        ' table, unlike SQL Server.
        Dim wName = s.SchemaObjectName.BaseIdentifier.Value
        Dim tr As New Translator(Me)
        Dim lCols As New List(Of String), lPk As New List(Of String), lCons As New List(Of String), lNames As New List(Of (String, String))
        Dim wIdentity As String = Nothing
        For Each cd In s.Definition.ColumnDefinitions
            Dim n = cd.ColumnIdentifier.Value
            Dim t = If(cd.DataType Is Nothing, "varchar(max)", Translator.TypeText(cd.DataType))
            Dim sb As New Text.StringBuilder(Translator.QuoteName(n) & " ")
            If cd.ComputedColumnExpression IsNot Nothing Then
                t = If(tr.TypeOfExpr(cd.ComputedColumnExpression), "varchar(max)")
                Dim wExpr = String.Concat(Enumerable.Range(cd.ComputedColumnExpression.FirstTokenIndex, cd.ComputedColumnExpression.LastTokenIndex - cd.ComputedColumnExpression.FirstTokenIndex + 1).Select(Function(i) cd.ComputedColumnExpression.ScriptTokenStream(i).Text))
                Run($"INSERT INTO {Translator.QuoteName(wDb)}.__computed VALUES ({Translator.Lit(wName)}, {Translator.Lit(n)}, {Translator.Lit(wExpr)})")
            End If
            ' IDENTITY becomes SQLite's autoincrementing primary key, and the seed and increment
            ' are not read, so numbering starts at 1 and steps by 1. The identity column becomes
            ' the table's key, and any other declared primary key is kept only as a UNIQUE
            ' constraint.
            If cd.IdentityOptions IsNot Nothing Then
                wIdentity = n : sb.Append("INTEGER PRIMARY KEY AUTOINCREMENT")
            Else
                sb.Append(TypeToDecl(t))
                If IsStringType(t) Then sb.Append(" COLLATE TSQL")
            End If
            ' Only NOT NULL, PRIMARY KEY and UNIQUE are taken from the column constraints. CHECK
            ' and FOREIGN KEY constraints, here and among the table constraints, are not created,
            ' so nothing enforces them, unlike SQL Server.
            For Each c In cd.Constraints
                If TypeOf c Is NullableConstraintDefinition AndAlso Not DirectCast(c, NullableConstraintDefinition).Nullable AndAlso wIdentity <> n Then sb.Append(" NOT NULL")
                If TypeOf c Is UniqueConstraintDefinition Then
                    If DirectCast(c, UniqueConstraintDefinition).IsPrimaryKey Then lPk.Add(n) Else sb.Append(" UNIQUE")
                    If c.ConstraintIdentifier IsNot Nothing Then lNames.Add((c.ConstraintIdentifier.Value, "PK"))
                End If
            Next
            If cd.DefaultConstraint IsNot Nothing Then sb.Append(" DEFAULT (" & tr.Expr(cd.DefaultConstraint.Expression) & ")")
            lCols.Add(sb.ToString())
        Next
        For Each c In s.Definition.TableConstraints
            Dim u = TryCast(c, UniqueConstraintDefinition)
            If u Is Nothing Then Continue For
            If c.ConstraintIdentifier IsNot Nothing Then lNames.Add((c.ConstraintIdentifier.Value, If(u.IsPrimaryKey, "PK", "UQ")))
            Dim cols = u.Columns.Select(Function(x) x.Column.MultiPartIdentifier.Identifiers.Last().Value).ToList()
            If u.IsPrimaryKey Then lPk.AddRange(cols) Else lCons.Add("UNIQUE (" & String.Join(", ", cols.Select(Function(x) Translator.QuoteName(x))) & ")")
        Next
        If lPk.Count > 0 Then
            If wIdentity Is Nothing Then
                lCons.Add("PRIMARY KEY (" & String.Join(", ", lPk.Select(Function(x) Translator.QuoteName(x))) & ")")
            ElseIf lPk.Count > 1 OrElse Not CI.Equals(lPk(0), wIdentity) Then
                lCons.Add("UNIQUE (" & String.Join(", ", lPk.Select(Function(x) Translator.QuoteName(x))) & ")")
            End If
        End If
        Run($"CREATE TABLE {Translator.QuoteName(wDb)}.{Translator.QuoteName(wName)} ({String.Join(", ", lCols.Concat(lCons))})")
        Run($"INSERT INTO {Translator.QuoteName(wDb)}.__objects(name, type) VALUES ({Translator.Lit(wName)}, 'U')")
        Dim wId = CLng(Query("SELECT last_insert_rowid()")(0)(0))
        For Each nm In lNames
            Run($"INSERT INTO {Translator.QuoteName(wDb)}.__objects(name, type) VALUES ({Translator.Lit(nm.Item1)}, {Translator.Lit(nm.Item2)})")
        Next
        Dim k = 1
        For Each cd In s.Definition.ColumnDefinitions
            Run($"INSERT INTO {Translator.QuoteName(wDb)}.__columns VALUES ({wId}, {Translator.Lit(cd.ColumnIdentifier.Value)}, {k}, NULL)")
            k += 1
        Next
        ColTypes = Nothing
    End Sub

    ' ---------- INSERT / UPDATE / DELETE ----------
    Private Function TargetOf(t As TableReference) As NamedTableReference
        Dim n = TryCast(t, NamedTableReference)
        If n Is Nothing Then Throw New SqlError("Only tables can be changed by the stand-in")
        Return n
    End Function

    ''' <summary>Wraps a value written into a date/time/bit column so that it is stored in its canonical form.</summary>
    Private Shared Function WrapFor(t As String, sql As String) As String
        If IsDateType(t) OrElse TypeBase(t) = "bit" Then Return "tconv(" & Translator.Lit(t) & ", " & sql & ")"
        Return sql
    End Function

    Private Sub AfterWrite(db As String, table As String, cmdCode As Integer, n As Long, cols As List(Of (Name As String, Type As String, Identity As Boolean, Computed As String)))
        RowCount = n
        Output.Add(New DoneCount(cmdCode, n))
        Dim wComp = cols.Where(Function(c) c.Computed IsNot Nothing).ToList()
        If wComp.Count > 0 AndAlso n > 0 Then
            Dim tr As New Translator(Me)
            ' Computed columns are stored values, recomputed for every row of the table after each
            ' INSERT or UPDATE that changed at least one row. DELETE does not recompute them. SQL
            ' Server computes such columns when they are read.
            Dim sets = wComp.Select(Function(c) Translator.QuoteName(c.Name) & " = " & tr.Expr(ParseExpr(c.Computed)))
            Run($"UPDATE {Translator.QuoteName(db)}.{Translator.QuoteName(table)} SET {String.Join(", ", sets)}", tr.Vars)
        End If
    End Sub

    Private Shared Function ParseExpr(s As String) As ScalarExpression
        Dim qs = DirectCast(DirectCast(Parse("SELECT " & s).Batches(0).Statements(0), SelectStatement).QueryExpression, QuerySpecification)
        Return DirectCast(qs.SelectElements(0), SelectScalarExpression).Expression
    End Function

    Private Sub ExecInsert(s As InsertSpecification)
        Dim tr As New Translator(Me)
        Dim tgt = TargetOf(s.Target)
        Dim wDb = Attach(If(tgt.SchemaObject.DatabaseIdentifier?.Value, CtxDb)), wTable = tgt.SchemaObject.BaseIdentifier.Value
        Dim cols = TableColumns(wDb, wTable)
        Dim lCols As List(Of String)
        If s.Columns.Count > 0 Then
            lCols = s.Columns.Select(Function(c) c.MultiPartIdentifier.Identifiers.Last().Value).ToList()
        Else
            lCols = cols.Where(Function(c) Not c.Identity AndAlso c.Computed Is Nothing).Select(Function(c) c.Name).ToList()
        End If
        Dim colType = Function(cn As String) cols.FirstOrDefault(Function(c) CI.Equals(c.Name, cn)).Type
        Dim sql As String
        Dim wTarget = Translator.QuoteName(wDb) & "." & Translator.QuoteName(wTable)
        If TypeOf s.InsertSource Is ValuesInsertSource Then
            Dim rows = DirectCast(s.InsertSource, ValuesInsertSource).RowValues
            Dim nv = rows(0).ColumnValues.Count
            ' With fewer values than columns, the trailing columns are dropped from the list and
            ' the row gets their defaults. SQL Server instead raises an error that the number of
            ' values does not match.
            If nv < lCols.Count Then lCols = lCols.Take(nv).ToList()
            sql = "INSERT INTO " & wTarget & " (" & String.Join(", ", lCols.Select(Function(c) Translator.QuoteName(c))) & ") VALUES " &
                String.Join(", ", rows.Select(Function(r) "(" & String.Join(", ", r.ColumnValues.Select(Function(v, i) WrapFor(colType(lCols(i)), tr.Expr(v)))) & ")"))
        ElseIf TypeOf s.InsertSource Is SelectInsertSource Then
            Dim q = DirectCast(s.InsertSource, SelectInsertSource).Select
            Dim fs = Translator.FirstSpec(q)
            ' The same shortening applies to INSERT ... SELECT with fewer select items than
            ' columns, where SQL Server would raise an error.
            If fs IsNot Nothing AndAlso Not fs.SelectElements.Any(Function(el) TypeOf el Is SelectStarExpression) AndAlso fs.SelectElements.Count < lCols.Count Then lCols = lCols.Take(fs.SelectElements.Count).ToList()
            sql = "INSERT INTO " & wTarget & " (" & String.Join(", ", lCols.Select(Function(c) Translator.QuoteName(c))) & ") " & tr.Query(q)
        Else
            Throw New SqlError("INSERT ... EXEC is not supported by the stand-in")
        End If
        Dim n = Run(sql, tr.Vars)
        If cols.Any(Function(c) c.Identity) Then Identity = CLng(Query("SELECT last_insert_rowid()")(0)(0))
        AfterWrite(wDb, wTable, &HC3, n, cols)
    End Sub

    ''' <summary>For UPDATE/DELETE ... FROM: the target's name inside FROM and its real table.</summary>
    Private Function FindInFrom(t As TableReference, name As String) As NamedTableReference
        Select Case True
            Case TypeOf t Is NamedTableReference
                Dim n = DirectCast(t, NamedTableReference)
                If (n.Alias IsNot Nothing AndAlso CI.Equals(n.Alias.Value, name)) OrElse (n.Alias Is Nothing AndAlso CI.Equals(n.SchemaObject.BaseIdentifier.Value, name)) Then Return n
            Case TypeOf t Is QualifiedJoin
                Dim j = DirectCast(t, QualifiedJoin)
                Return If(FindInFrom(j.FirstTableReference, name), FindInFrom(j.SecondTableReference, name))
            Case TypeOf t Is UnqualifiedJoin
                Dim j = DirectCast(t, UnqualifiedJoin)
                Return If(FindInFrom(j.FirstTableReference, name), FindInFrom(j.SecondTableReference, name))
            Case TypeOf t Is JoinParenthesisTableReference
                Return FindInFrom(DirectCast(t, JoinParenthesisTableReference).Join, name)
        End Select
        Return Nothing
    End Function

    Private Function FromTarget(target As NamedTableReference, from As FromClause, ByRef real As NamedTableReference, ByRef fromSql As String, tr As Translator) As String
        Dim wName = target.SchemaObject.BaseIdentifier.Value
        For Each t In from.TableReferences
            real = FindInFrom(t, wName)
            If real IsNot Nothing Then Exit For
        Next
        fromSql = tr.From(from)
        If real Is Nothing Then
            real = target
            fromSql = tr.TableName(target.SchemaObject) & ", " & fromSql
        End If
        Return Translator.QuoteName(If(real.Alias?.Value, real.SchemaObject.BaseIdentifier.Value)) & ".rowid"
    End Function

    Private Sub ExecUpdate(s As UpdateSpecification)
        Dim tr As New Translator(Me)
        Dim tgt = TargetOf(s.Target), real As NamedTableReference = tgt, fromSql As String = Nothing, wRowid As String = Nothing
        If s.FromClause IsNot Nothing Then wRowid = FromTarget(tgt, s.FromClause, real, fromSql, tr)
        Dim wDb = Attach(If(real.SchemaObject.DatabaseIdentifier?.Value, CtxDb)), wTable = real.SchemaObject.BaseIdentifier.Value
        Dim cols = TableColumns(wDb, wTable)
        Dim wWhere = If(s.WhereClause Is Nothing, Nothing, tr.Pred(s.WhereClause.SearchCondition))
        Dim lSets As New List(Of String)
        For Each sc In s.SetClauses
            Dim a = TryCast(sc, AssignmentSetClause)
            ' The UPDATE ... SET @variable forms, which SQL Server accepts, are refused here.
            If a Is Nothing OrElse a.Column Is Nothing Then Throw New SqlError("This SET form is not supported by the stand-in")
            Dim c = a.Column.MultiPartIdentifier.Identifiers.Last().Value
            Dim t = cols.FirstOrDefault(Function(x) CI.Equals(x.Name, c)).Type
            Dim v = tr.Expr(a.NewValue)
            Dim colRef = Translator.QuoteName(c)
            Select Case a.AssignmentKind
                Case AssignmentKind.AddEquals : v = If(IsStringType(t), "(" & colRef & " || " & v & ")", "(" & colRef & " + " & v & ")")
                Case AssignmentKind.SubtractEquals : v = "(" & colRef & " - " & v & ")"
                Case AssignmentKind.MultiplyEquals : v = "(" & colRef & " * " & v & ")"
                Case AssignmentKind.DivideEquals : v = "(" & colRef & " / " & v & ")"
            End Select
            v = WrapFor(t, v)
            If fromSql IsNot Nothing Then v = $"(SELECT {v} FROM {fromSql} WHERE {If(wWhere, "1")} AND {wRowid} = __u.rowid)"
            lSets.Add(Translator.QuoteName(c) & " = " & v)
        Next
        Dim sql = $"UPDATE {Translator.QuoteName(wDb)}.{Translator.QuoteName(wTable)} AS __u SET {String.Join(", ", lSets)}"
        If fromSql IsNot Nothing Then
            sql &= $" WHERE __u.rowid IN (SELECT {wRowid} FROM {fromSql}{If(wWhere Is Nothing, "", " WHERE " & wWhere)})"
        ElseIf wWhere IsNot Nothing Then
            sql &= " WHERE " & wWhere
        End If
        AfterWrite(wDb, wTable, &HC5, Run(sql, tr.Vars), cols)
    End Sub

    Private Sub ExecDelete(s As DeleteSpecification)
        Dim tr As New Translator(Me)
        Dim tgt = TargetOf(s.Target), real As NamedTableReference = tgt, fromSql As String = Nothing, wRowid As String = Nothing
        If s.FromClause IsNot Nothing Then wRowid = FromTarget(tgt, s.FromClause, real, fromSql, tr)
        Dim wDb = Attach(If(real.SchemaObject.DatabaseIdentifier?.Value, CtxDb)), wTable = real.SchemaObject.BaseIdentifier.Value
        Dim wWhere = If(s.WhereClause Is Nothing, Nothing, tr.Pred(s.WhereClause.SearchCondition))
        Dim sql = $"DELETE FROM {Translator.QuoteName(wDb)}.{Translator.QuoteName(wTable)}"
        If fromSql IsNot Nothing Then
            sql &= $" WHERE rowid IN (SELECT {wRowid} FROM {fromSql}{If(wWhere Is Nothing, "", " WHERE " & wWhere)})"
        ElseIf wWhere IsNot Nothing Then
            sql &= " WHERE " & wWhere
        End If
        Dim n = Run(sql, tr.Vars)
        RowCount = n : Output.Add(New DoneCount(&HC4, n))
    End Sub

    ' ---------- functions and procedures ----------
    Private Shared ReadOnly ParsedRoutines As New Concurrent.ConcurrentDictionary(Of String, TSqlStatement)

    Private Function LoadRoutine(db As String, text As String) As Routine
        Dim s = ParsedRoutines.GetOrAdd(text, Function(k) Parse(k).Batches(0).Statements(0))
        Dim r As New Routine With {.Db = db}
        If TypeOf s Is CreateFunctionStatement Then
            Dim f = DirectCast(s, CreateFunctionStatement)
            r.Name = f.Name.BaseIdentifier.Value : r.IsFunction = True : r.Body = f.StatementList.Statements
            r.ReturnType = Translator.TypeText(DirectCast(f.ReturnType, ScalarFunctionReturnType).DataType)
            For Each p In f.Parameters : r.Params.Add((p.VariableName.Value, Translator.TypeText(p.DataType), p.Value)) : Next
            Dim wRoutine = r
            Conn.CreateFunction(Of Object)(UdfSqlName(db, r.Name), Function(args As Object()) ToSqlite(CallRoutine(wRoutine, args.Select(Function(a) If(TypeOf a Is DBNull, Nothing, a)).ToList())), False)
        Else
            Dim p = DirectCast(s, CreateProcedureStatement)
            r.Name = p.ProcedureReference.Name.BaseIdentifier.Value : r.Body = p.StatementList.Statements
            For Each pp In p.Parameters : r.Params.Add((pp.VariableName.Value, Translator.TypeText(pp.DataType), pp.Value)) : Next
        End If
        Routines(db & "." & r.Name) = r
        Return r
    End Function

    Public Function UdfSqlName(db As String, name As String) As String
        Attach(db)
        Return "udf_" & Text.RegularExpressions.Regex.Replace((db & "_" & name).ToLowerInvariant(), "[^a-z0-9_]", "_")
    End Function

    Public Function UdfReturnType(db As String, name As String) As String
        Attach(db)
        Dim r As Routine = Nothing
        Return If(Routines.TryGetValue(db & "." & name, r), r.ReturnType, Nothing)
    End Function

    Private Function FindRoutine(db As String, name As String) As Routine
        Attach(db)
        Dim r As Routine = Nothing
        If Routines.TryGetValue(db & "." & name, r) Then Return r
        Throw New SqlError($"Could not find stored procedure '{name}'.", 2812)
    End Function

    ''' <summary>Runs a function or procedure body in a new frame; returns the RETURN value.</summary>
    Public Function CallRoutine(r As Routine, args As List(Of Object)) As Object
        Dim wOld = Frame, wRowCount = RowCount
        Frame = New Frame With {.Db = r.Db}
        Try
            For i = 0 To r.Params.Count - 1
                Dim v = If(i < args.Count, args(i), Nothing)
                If i >= args.Count AndAlso r.Params(i).DefaultValue IsNot Nothing Then v = Eval(r.Params(i).DefaultValue)
                Declare1(r.Params(i).Name, r.Params(i).Type, v)
            Next
            ExecList(r.Body)
            ' A function whose body ends without RETURN yields NULL here, while SQL Server refuses
            ' to create such a function.
            Return If(r.IsFunction, Nothing, CObj(0L))
        Catch ex As ReturnSignal
            If r.IsFunction Then Return Coerce(ex.Value, r.ReturnType, DateFormat)
            Return If(ex.Value Is Nothing, 0L, Coerce(ex.Value, "int", DateFormat))
        Finally
            Frame = wOld
            If r.IsFunction Then RowCount = wRowCount
        End Try
    End Function

    Private Sub ExecExec(s As ExecuteSpecification)
        Dim pr = TryCast(s.ExecutableEntity, ExecutableProcedureReference)
        If pr Is Nothing Then Throw New SqlError("Only EXEC of a procedure is supported by the stand-in")
        Dim o = pr.ProcedureReference.ProcedureReference.Name
        Dim r = FindRoutine(If(o.DatabaseIdentifier?.Value, CtxDb), o.BaseIdentifier.Value)
        Dim args As New List(Of Object)(r.Params.Select(Function(p) CObj(Nothing)))
        Dim given(r.Params.Count - 1) As Boolean
        For i = 0 To pr.Parameters.Count - 1
            Dim p = pr.Parameters(i)
            Dim k = i
            If p.Variable IsNot Nothing Then k = r.Params.FindIndex(Function(x) CI.Equals(x.Name, p.Variable.Name))
            ' Too many positional arguments also raise 8145 here, where SQL Server uses 8144.
            If k < 0 OrElse k >= args.Count Then Throw New SqlError($"Procedure {r.Name} has no parameter {p.Variable?.Name}.", 8145)
            args(k) = Eval(p.ParameterValue) : given(k) = True
        Next
        Dim wOld = Frame
        ' OUTPUT parameters pass their value in, but what the procedure sets is never copied back
        ' to the caller's variables, unlike SQL Server.
        Dim ret = CallRoutine2(r, args, given)
        If s.Variable IsNot Nothing Then SetVar(s.Variable.Name, ret)
    End Sub

    Private Function CallRoutine2(r As Routine, args As List(Of Object), given() As Boolean) As Object
        For i = 0 To args.Count - 1
            If Not given(i) AndAlso r.Params(i).DefaultValue IsNot Nothing Then args(i) = Eval(r.Params(i).DefaultValue)
        Next
        Return CallRoutine(r, args)
    End Function
End Class
