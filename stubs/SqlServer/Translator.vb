' SQL Server stand-in, used to run SolnoLor here: turns T-SQL queries and expressions (ScriptDom AST)
' into SQLite SQL. Variables become SQLite parameters (@name), databases are attached schemas,
' T-SQL functions are the t... user functions of Funcs.vb, text comparisons use the TSQL collation.
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Class Translator
    Private E As Engine
    Public Vars As New HashSet(Of String)

    Sub New(eng As Engine)
        E = eng
    End Sub

    Public Shared Function QuoteName(s As String) As String
        Return """" & s.Replace("""", """""") & """"
    End Function

    Public Shared Function Lit(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    Public Shared Function VarName(n As String) As String
        Return "@" & n.TrimStart("@"c).ToLowerInvariant()
    End Function

    ' ---------- queries ----------
    Public Function Query(qe As QueryExpression) As String
        Dim s As String
        If TypeOf qe Is QuerySpecification Then
            Return Spec(DirectCast(qe, QuerySpecification))
        ElseIf TypeOf qe Is BinaryQueryExpression Then
            Dim b = DirectCast(qe, BinaryQueryExpression)
            Dim op = Select1(b.BinaryQueryExpressionType)
            s = Member(b.FirstQueryExpression) & " " & op & If(b.All, " ALL ", " ") & Member(b.SecondQueryExpression)
            If b.OrderByClause IsNot Nothing Then s &= " ORDER BY " & String.Join(", ", b.OrderByClause.OrderByElements.Select(Function(o) CompoundOrder(o)))
            Return s
        Else
            Dim p = DirectCast(qe, QueryParenthesisExpression)
            s = Query(p.QueryExpression)
            If p.OrderByClause IsNot Nothing Then s = "SELECT * FROM (" & s & ") ORDER BY " & String.Join(", ", p.OrderByClause.OrderByElements.Select(Function(o) Order(o)))
            Return s
        End If
    End Function

    Private Shared Function Select1(t As BinaryQueryExpressionType) As String
        Return If(t = BinaryQueryExpressionType.Union, "UNION", If(t = BinaryQueryExpressionType.Except, "EXCEPT", "INTERSECT"))
    End Function

    Private Function Member(qe As QueryExpression) As String
        If TypeOf qe Is QueryParenthesisExpression Then Return Member(DirectCast(qe, QueryParenthesisExpression).QueryExpression)
        Dim qs = TryCast(qe, QuerySpecification)
        If qs IsNot Nothing AndAlso (qs.TopRowFilter IsNot Nothing OrElse qs.OrderByClause IsNot Nothing) Then Return "SELECT * FROM (" & Spec(qs) & ")"
        If TypeOf qe Is BinaryQueryExpression Then Return "SELECT * FROM (" & Query(qe) & ")"
        Return Query(qe)
    End Function

    Private Function CompoundOrder(o As ExpressionWithSortOrder) As String
        Dim x = o.Expression, s As String
        If TypeOf x Is ColumnReferenceExpression Then
            s = QuoteName(DirectCast(x, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value)
        Else
            s = Expr(x)
        End If
        Return s & If(o.SortOrder = SortOrder.Descending, " DESC", "")
    End Function

    Private Function Order(o As ExpressionWithSortOrder) As String
        Return Expr(o.Expression) & If(o.SortOrder = SortOrder.Descending, " DESC", "")
    End Function

    Private Scopes As New List(Of Dictionary(Of String, String))

    ''' <summary>Column types of the derived tables in a query's FROM, seen while its expressions are typed.</summary>
    Private Sub PushScope(qs As QuerySpecification)
        Dim d As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If qs?.FromClause IsNot Nothing Then
            For Each t In qs.FromClause.TableReferences
                For Each c In If(SourceColumns(t, Nothing, True), New List(Of (Name As String, Type As String)))
                    If c.Type IsNot Nothing AndAlso Not d.ContainsKey(c.Name) Then d(c.Name) = c.Type
                Next
            Next
        End If
        Scopes.Add(d)
    End Sub

    Private Sub PopScope()
        Scopes.RemoveAt(Scopes.Count - 1)
    End Sub

    ''' <summary>Columns (name, type) that a FROM source gives, or Nothing when they can't be told.</summary>
    Private Function SourceColumns(t As TableReference, qualifier As String, derivedOnly As Boolean) As List(Of (Name As String, Type As String))
        Dim wNone As New List(Of (Name As String, Type As String))
        Select Case True
            Case TypeOf t Is NamedTableReference
                Dim n = DirectCast(t, NamedTableReference)
                If qualifier IsNot Nothing AndAlso Not String.Equals(If(n.Alias?.Value, n.SchemaObject.BaseIdentifier.Value), qualifier, StringComparison.OrdinalIgnoreCase) Then Return wNone
                If derivedOnly Then Return wNone
                If String.Equals(n.SchemaObject.SchemaIdentifier?.Value, "sys", StringComparison.OrdinalIgnoreCase) Then Return Nothing
                Return E.TableColumns(E.Attach(If(n.SchemaObject.DatabaseIdentifier?.Value, E.CtxDb)), n.SchemaObject.BaseIdentifier.Value).Select(Function(c) (c.Name, c.Type)).ToList()
            Case TypeOf t Is QueryDerivedTable
                Dim d = DirectCast(t, QueryDerivedTable)
                If qualifier IsNot Nothing AndAlso Not String.Equals(d.Alias?.Value, qualifier, StringComparison.OrdinalIgnoreCase) Then Return wNone
                Dim r = ResultColumns(d.QueryExpression)
                If r.Names Is Nothing Then Return Nothing
                Return r.Names.Select(Function(x, i) (x, r.Types(i))).ToList()
            Case TypeOf t Is QualifiedJoin, TypeOf t Is UnqualifiedJoin
                Dim a = If(TypeOf t Is QualifiedJoin, DirectCast(t, QualifiedJoin).FirstTableReference, DirectCast(t, UnqualifiedJoin).FirstTableReference)
                Dim b = If(TypeOf t Is QualifiedJoin, DirectCast(t, QualifiedJoin).SecondTableReference, DirectCast(t, UnqualifiedJoin).SecondTableReference)
                Dim la = SourceColumns(a, qualifier, derivedOnly), lb = SourceColumns(b, qualifier, derivedOnly)
                If la Is Nothing OrElse lb Is Nothing Then Return Nothing
                Return la.Concat(lb).ToList()
            Case TypeOf t Is JoinParenthesisTableReference
                Return SourceColumns(DirectCast(t, JoinParenthesisTableReference).Join, qualifier, derivedOnly)
        End Select
        Return Nothing
    End Function

    Public Function Spec(qs As QuerySpecification) As String
        PushScope(qs)
        Try
            Return Spec1(qs)
        Finally
            PopScope()
        End Try
    End Function

    Private Function Spec1(qs As QuerySpecification) As String
        Dim sb As New Text.StringBuilder("SELECT ")
        If qs.UniqueRowFilter = UniqueRowFilter.Distinct Then sb.Append("DISTINCT ")
        sb.Append(String.Join(", ", qs.SelectElements.Select(Function(el) Element(el))))
        If qs.FromClause IsNot Nothing Then sb.Append(" FROM ").Append(From(qs.FromClause))
        If qs.WhereClause IsNot Nothing Then sb.Append(" WHERE ").Append(Pred(qs.WhereClause.SearchCondition))
        If qs.GroupByClause IsNot Nothing Then
            sb.Append(" GROUP BY ").Append(String.Join(", ", qs.GroupByClause.GroupingSpecifications.Select(Function(g) Expr(DirectCast(g, ExpressionGroupingSpecification).Expression))))
        End If
        If qs.HavingClause IsNot Nothing Then sb.Append(" HAVING ").Append(Pred(qs.HavingClause.SearchCondition))
        If qs.OrderByClause IsNot Nothing Then sb.Append(" ORDER BY ").Append(String.Join(", ", qs.OrderByClause.OrderByElements.Select(Function(o) Order(o))))
        ' TOP's PERCENT and WITH TIES options are ignored: TOP 10 PERCENT becomes LIMIT 10, while
        ' SQL Server returns ten percent of the rows and, with WITH TIES, also the rows tied with
        ' the last one.
        If qs.TopRowFilter IsNot Nothing Then sb.Append(" LIMIT ").Append(Expr(qs.TopRowFilter.Expression))
        Return sb.ToString()
    End Function

    Private Function Element(el As SelectElement) As String
        If TypeOf el Is SelectStarExpression Then
            Dim st = DirectCast(el, SelectStarExpression)
            If st.Qualifier Is Nothing Then Return "*"
            Return QuoteName(st.Qualifier.Identifiers.Last().Value) & ".*"
        ElseIf TypeOf el Is SelectSetVariable Then
            Return Expr(DirectCast(el, SelectSetVariable).Expression)
        End If
        Dim sc = DirectCast(el, SelectScalarExpression)
        Dim s = Expr(sc.Expression)
        If sc.ColumnName IsNot Nothing Then s &= " AS " & QuoteName(sc.ColumnName.Value)
        Return s
    End Function

    Public Function From(f As FromClause) As String
        Return String.Join(", ", f.TableReferences.Select(Function(t) TableRef(t)))
    End Function

    Public Function TableRef(t As TableReference) As String
        If TypeOf t Is NamedTableReference Then
            Dim n = DirectCast(t, NamedTableReference)
            Return TableName(n.SchemaObject) & If(n.Alias IsNot Nothing, " AS " & QuoteName(n.Alias.Value), "")
        ElseIf TypeOf t Is QualifiedJoin Then
            Dim j = DirectCast(t, QualifiedJoin)
            Dim k = Select2(j.QualifiedJoinType)
            Return TableRef(j.FirstTableReference) & " " & k & " JOIN " & TableRef(j.SecondTableReference) & " ON " & Pred(j.SearchCondition)
        ElseIf TypeOf t Is UnqualifiedJoin Then
            Dim j = DirectCast(t, UnqualifiedJoin)
            ' Only CROSS JOIN is accepted among unqualified joins; CROSS APPLY and OUTER APPLY
            ' throw here, while SQL Server runs them.
            If j.UnqualifiedJoinType <> UnqualifiedJoinType.CrossJoin Then Throw New SqlError("APPLY is not supported by the stand-in")
            Return TableRef(j.FirstTableReference) & " CROSS JOIN " & TableRef(j.SecondTableReference)
        ElseIf TypeOf t Is QueryDerivedTable Then
            Dim d = DirectCast(t, QueryDerivedTable)
            Return "(" & Query(d.QueryExpression) & ")" & If(d.Alias IsNot Nothing, " AS " & QuoteName(d.Alias.Value), "")
        ElseIf TypeOf t Is JoinParenthesisTableReference Then
            Return "(" & TableRef(DirectCast(t, JoinParenthesisTableReference).Join) & ")"
        End If
        Throw New SqlError("Table source not supported by the stand-in: " & t.GetType().Name)
    End Function

    Private Shared Function Select2(t As QualifiedJoinType) As String
        Select Case t
            Case QualifiedJoinType.LeftOuter : Return "LEFT"
            Case QualifiedJoinType.RightOuter : Return "RIGHT"
            Case QualifiedJoinType.FullOuter : Return "FULL"
            Case Else : Return "INNER"
        End Select
    End Function

    ''' <summary>"db"."table" for a (one to three part) table name; sys.objects/sys.columns map to the catalogue tables.</summary>
    Public Function TableName(o As SchemaObjectName) As String
        Dim wDb = If(o.DatabaseIdentifier?.Value, E.CtxDb)
        Dim wName = o.BaseIdentifier.Value
        If String.Equals(o.SchemaIdentifier?.Value, "sys", StringComparison.OrdinalIgnoreCase) Then wName = "__" & wName.ToLowerInvariant()
        Return QuoteName(E.Attach(wDb)) & "." & QuoteName(wName)
    End Function

    ' ---------- expressions ----------
    Public Function Expr(x As ScalarExpression) As String
        Select Case True
            Case TypeOf x Is ColumnReferenceExpression
                Dim c = DirectCast(x, ColumnReferenceExpression)
                If c.ColumnType = ColumnType.Wildcard Then Return "*"
                Dim ids = c.MultiPartIdentifier.Identifiers
                If ids.Count = 1 Then Return QuoteName(ids(0).Value)
                Return QuoteName(ids(ids.Count - 2).Value) & "." & QuoteName(ids.Last().Value)
            Case TypeOf x Is IntegerLiteral, TypeOf x Is NumericLiteral, TypeOf x Is RealLiteral
                Return DirectCast(x, Literal).Value
            Case TypeOf x Is MoneyLiteral : Return DirectCast(x, Literal).Value.TrimStart("$"c)
            Case TypeOf x Is StringLiteral : Return Lit(DirectCast(x, StringLiteral).Value)
            Case TypeOf x Is NullLiteral : Return "NULL"
            Case TypeOf x Is BinaryLiteral : Return "X'" & DirectCast(x, BinaryLiteral).Value.Substring(2) & "'"
            ' DEFAULT always becomes NULL here, while SQL Server uses the column's or parameter's
            ' declared default.
            Case TypeOf x Is DefaultLiteral : Return "NULL"
            Case TypeOf x Is VariableReference
                Dim n = VarName(DirectCast(x, VariableReference).Name)
                Vars.Add(n) : Return n
            Case TypeOf x Is GlobalVariableExpression
                Select Case DirectCast(x, GlobalVariableExpression).Name.ToLowerInvariant()
                    Case "@@rowcount" : Vars.Add("@__rowcount") : Return "@__rowcount"
                    ' @@IDENTITY shares one parameter with SCOPE_IDENTITY and IDENT_CURRENT,
                    ' whereas SQL Server keeps them apart (@@IDENTITY also sees values inserted by
                    ' triggers, SCOPE_IDENTITY does not).
                    Case "@@identity" : Vars.Add("@__identity") : Return "@__identity"
                    Case "@@trancount" : Return E.TranCount.ToString()
                    ' @@ERROR is always 0 here, while SQL Server gives the error number of the
                    ' previous statement, 0 only when that statement succeeded.
                    Case "@@error" : Return "0"
                    ' @@SPID is fixed at 52 here; SQL Server returns the current session's id.
                    Case "@@spid" : Return "52"
                    ' Every other global variable, @@VERSION and @@SERVERNAME included, gives this
                    ' one fixed text, while SQL Server gives each its own value; TypeOfExpr still
                    ' types all of them as int.
                    Case Else : Return "'Microsoft SQL Server stand-in'"
                End Select
            Case TypeOf x Is ParenthesisExpression : Return "(" & Expr(DirectCast(x, ParenthesisExpression).Expression) & ")"
            Case TypeOf x Is UnaryExpression
                Dim u = DirectCast(x, UnaryExpression)
                Return If(u.UnaryExpressionType = UnaryExpressionType.Negative, "-", If(u.UnaryExpressionType = UnaryExpressionType.BitwiseNot, "~", "+")) & "(" & Expr(u.Expression) & ")"
            Case TypeOf x Is BinaryExpression : Return Binary(DirectCast(x, BinaryExpression))
            Case TypeOf x Is ScalarSubquery : Return "(" & Query(DirectCast(x, ScalarSubquery).QueryExpression) & ")"
            Case TypeOf x Is SearchedCaseExpression
                Dim c = DirectCast(x, SearchedCaseExpression)
                Return "CASE" & String.Concat(c.WhenClauses.Select(Function(w) " WHEN " & Pred(w.WhenExpression) & " THEN " & Expr(w.ThenExpression))) &
                    If(c.ElseExpression IsNot Nothing, " ELSE " & Expr(c.ElseExpression), "") & " END"
            Case TypeOf x Is SimpleCaseExpression
                Dim c = DirectCast(x, SimpleCaseExpression)
                Dim wIn = Expr(c.InputExpression)
                If Not IsNumType(TypeOfExpr(c.InputExpression)) Then wIn = "(" & wIn & ") COLLATE TSQL"
                Return "CASE " & wIn & String.Concat(c.WhenClauses.Select(Function(w) " WHEN " & Expr(w.WhenExpression) & " THEN " & Expr(w.ThenExpression))) &
                    If(c.ElseExpression IsNot Nothing, " ELSE " & Expr(c.ElseExpression), "") & " END"
            Case TypeOf x Is IIfCall
                Dim c = DirectCast(x, IIfCall)
                Return "CASE WHEN " & Pred(c.Predicate) & " THEN " & Expr(c.ThenExpression) & " ELSE " & Expr(c.ElseExpression) & " END"
            Case TypeOf x Is CoalesceExpression : Return "coalesce(" & String.Join(", ", DirectCast(x, CoalesceExpression).Expressions.Select(Function(a) Expr(a))) & ")"
            Case TypeOf x Is NullIfExpression
                Dim n = DirectCast(x, NullIfExpression)
                Return "nullif(" & Expr(n.FirstExpression) & ", " & Expr(n.SecondExpression) & ")"
            Case TypeOf x Is CastCall
                Dim c = DirectCast(x, CastCall)
                Return Conv(TypeText(c.DataType), c.Parameter, Nothing)
            Case TypeOf x Is ConvertCall
                Dim c = DirectCast(x, ConvertCall)
                Return Conv(TypeText(c.DataType), c.Parameter, c.Style)
            Case TypeOf x Is TryCastCall
                Dim c = DirectCast(x, TryCastCall)
                Return Conv(TypeText(c.DataType), c.Parameter, Nothing)
            Case TypeOf x Is TryConvertCall
                Dim c = DirectCast(x, TryConvertCall)
                Return Conv(TypeText(c.DataType), c.Parameter, c.Style)
            Case TypeOf x Is LeftFunctionCall : Return "tleft(" & String.Join(", ", DirectCast(x, LeftFunctionCall).Parameters.Select(Function(a) Expr(a))) & ")"
            Case TypeOf x Is RightFunctionCall : Return "tright(" & String.Join(", ", DirectCast(x, RightFunctionCall).Parameters.Select(Function(a) Expr(a))) & ")"
            Case TypeOf x Is ParameterlessCall
                If DirectCast(x, ParameterlessCall).ParameterlessCallType = ParameterlessCallType.CurrentTimestamp Then Return "tnow()"
                ' Every parameterless call except CURRENT_TIMESTAMP (CURRENT_USER, SESSION_USER,
                ' SYSTEM_USER, USER) gives 'dbo' here, while SQL Server returns the actual user or
                ' login name.
                Return "'dbo'"
            Case TypeOf x Is FunctionCall : Return FuncCall(DirectCast(x, FunctionCall))
        End Select
        Throw New SqlError("Expression not supported by the stand-in: " & x.GetType().Name)
    End Function

    Private Function Conv(t As String, p As ScalarExpression, style As ScalarExpression) As String
        Return "tconv(" & Lit(t) & ", " & Expr(p) & ", " & If(style Is Nothing, "NULL", Expr(style)) & ", " & Lit(If(TypeOfExpr(p), "")) & ")"
    End Function

    Private Function Binary(b As BinaryExpression) As String
        Dim l = Expr(b.FirstExpression), r = Expr(b.SecondExpression)
        Select Case b.BinaryExpressionType
            Case BinaryExpressionType.Add
                Dim tl = TypeOfExpr(b.FirstExpression), tr = TypeOfExpr(b.SecondExpression)
                If IsStringType(tl) AndAlso IsStringType(tr) Then Return "(" & l & " || " & r & ")"
                If IsNumType(tl) AndAlso IsNumType(tr) Then Return "(" & l & " + " & r & ")"
                Return "tplus(" & l & ", " & r & ")"
            Case BinaryExpressionType.Subtract : Return "(" & l & " - " & r & ")"
            Case BinaryExpressionType.Multiply : Return "(" & l & " * " & r & ")"
            Case BinaryExpressionType.Divide
                Return "(" & l & " / " & r & ")"
            Case BinaryExpressionType.Modulo : Return "(" & l & " % " & r & ")"
            Case BinaryExpressionType.BitwiseAnd : Return "(" & l & " & " & r & ")"
            Case BinaryExpressionType.BitwiseOr : Return "(" & l & " | " & r & ")"
            Case Else : Return "((" & l & " | " & r & ") - (" & l & " & " & r & "))"
        End Select
    End Function

    Private Function FuncCall(f As FunctionCall) As String
        Dim wName = f.FunctionName.Value.ToLowerInvariant()
        Dim ps = f.Parameters
        If f.CallTarget IsNot Nothing Then
            Dim ids = DirectCast(f.CallTarget, MultiPartIdentifierCallTarget).MultiPartIdentifier.Identifiers
            Dim wDb = If(ids.Count >= 2, ids(ids.Count - 2).Value, E.CtxDb)
            Return E.UdfSqlName(wDb, f.FunctionName.Value) & "(" & String.Join(", ", ps.Select(Function(a) Expr(a))) & ")"
        End If
        Dim args = Function() String.Join(", ", ps.Select(Function(a) Expr(a)))
        Select Case wName
            Case "isnull" : Return "ifnull(" & args() & ")"
            Case "count", "sum", "avg", "max", "min"
                Dim d = If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "")
                Return wName & "(" & d & args() & ")"
            Case "abs", "ltrim", "rtrim", "trim", "coalesce", "nullif" : Return wName & "(" & args() & ")"
            Case "datalength" : Return "length(" & args() & ")"
            Case "substring" : Return "tsubstring(" & args() & ")"
            Case "dateadd", "datediff", "datepart", "datename"
                Return "t" & wName & "(" & Lit(PartName(ps(0))) & ", " & String.Join(", ", ps.Skip(1).Select(Function(a) Expr(a))) & ")"
            Case "getdate", "sysdatetime", "current_timestamp", "sysdatetimeoffset" : Return "tnow()"
            Case "getutcdate", "sysutcdatetime" : Return "tutcnow()"
            ' IDENT_CURRENT's table argument is ignored and both give the session's last identity,
            ' while SQL Server's IDENT_CURRENT gives the last identity generated for the named
            ' table in any session.
            Case "scope_identity", "ident_current" : Vars.Add("@__identity") : Return "@__identity"
            Case "error_message" : Vars.Add("@__errmsg") : Return "@__errmsg"
            Case "error_number" : Vars.Add("@__errnum") : Return "@__errnum"
            ' ERROR_SEVERITY is fixed at 16, ERROR_LINE and ERROR_STATE at 1 and ERROR_PROCEDURE
            ' at NULL, while SQL Server reports the caught error's own severity, line, state and
            ' procedure.
            Case "error_severity" : Return "16"
            Case "error_line", "error_state" : Return "1"
            Case "error_procedure" : Return "NULL"
            ' DB_NAME ignores its argument and always names the current database, while SQL Server
            ' returns the name of the database whose id is passed.
            Case "db_name" : Return Lit(E.CurDb)
            ' All of these give 'sa' whatever their arguments, while SQL Server reports the actual
            ' login, user, host and application names.
            Case "suser_sname", "suser_name", "user_name", "host_name", "app_name" : Return "'sa'"
            Case "object_id" : Return "(SELECT object_id FROM " & QuoteName(E.Attach(E.CtxDb)) & ".""__objects"" WHERE name = tlastpart(" & args() & ") COLLATE TSQL)"
            Case "char", "nchar" : Return "tchar(" & args() & ")"
            Case "unicode" : Return "tascii(" & args() & ")"
            Case "ceiling", "ceil" : Return "tceiling(" & args() & ")"
            Case Else : Return "t" & wName & "(" & args() & ")"
        End Select
    End Function

    Private Shared Function PartName(x As ScalarExpression) As String
        If TypeOf x Is ColumnReferenceExpression Then Return DirectCast(x, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value
        If TypeOf x Is Literal Then Return DirectCast(x, Literal).Value
        Return x.ToString()
    End Function

    ' ---------- predicates ----------
    Public Function Pred(b As BooleanExpression) As String
        Select Case True
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = DirectCast(b, BooleanComparisonExpression)
                Dim op As String
                Select Case c.ComparisonType
                    Case BooleanComparisonType.Equals : op = "="
                    Case BooleanComparisonType.GreaterThan : op = ">"
                    Case BooleanComparisonType.LessThan : op = "<"
                    Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : op = ">="
                    Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : op = "<="
                    Case Else : op = "<>"
                End Select
                Return Compare(c.FirstExpression, {c.SecondExpression}, Function(l, r) l & " " & op & " " & r(0))
            Case TypeOf b Is BooleanBinaryExpression
                Dim bb = DirectCast(b, BooleanBinaryExpression)
                Return "(" & Pred(bb.FirstExpression) & If(bb.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ") & Pred(bb.SecondExpression) & ")"
            Case TypeOf b Is BooleanNotExpression : Return "NOT (" & Pred(DirectCast(b, BooleanNotExpression).Expression) & ")"
            Case TypeOf b Is BooleanParenthesisExpression : Return "(" & Pred(DirectCast(b, BooleanParenthesisExpression).Expression) & ")"
            Case TypeOf b Is BooleanIsNullExpression
                Dim n = DirectCast(b, BooleanIsNullExpression)
                Return "(" & Expr(n.Expression) & ") IS " & If(n.IsNot, "NOT ", "") & "NULL"
            Case TypeOf b Is InPredicate
                Dim p = DirectCast(b, InPredicate)
                Dim wNot = If(p.NotDefined, " NOT", "")
                If p.Subquery IsNot Nothing Then Return Compare(p.Expression, {}, Function(l, r) l & wNot & " IN (" & Query(p.Subquery.QueryExpression) & ")")
                Return Compare(p.Expression, p.Values.ToArray(), Function(l, r) l & wNot & " IN (" & String.Join(", ", r) & ")")
            Case TypeOf b Is LikePredicate
                Dim p = DirectCast(b, LikePredicate)
                Return "(" & Expr(p.FirstExpression) & If(p.NotDefined, " NOT", "") & " LIKE " & Expr(p.SecondExpression) & If(p.EscapeExpression IsNot Nothing, " ESCAPE " & Expr(p.EscapeExpression), "") & ")"
            Case TypeOf b Is BooleanTernaryExpression
                Dim t = DirectCast(b, BooleanTernaryExpression)
                Dim wNot = If(t.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, " NOT", "")
                Return Compare(t.FirstExpression, {t.SecondExpression, t.ThirdExpression}, Function(l, r) l & wNot & " BETWEEN " & r(0) & " AND " & r(1))
            Case TypeOf b Is ExistsPredicate : Return "EXISTS (" & Query(DirectCast(b, ExistsPredicate).Subquery.QueryExpression) & ")"
        End Select
        Throw New SqlError("Condition not supported by the stand-in: " & b.GetType().Name)
    End Function

    ''' <summary>A comparison: string literals compared with dates/bits are converted; text is compared with TSQL collation.</summary>
    Private Function Compare(a As ScalarExpression, others() As ScalarExpression, build As Func(Of String, String(), String)) As String
        Dim ta = TypeOfExpr(a)
        Dim lOthers As New List(Of String)
        Dim wTyped = ta
        For Each o In others
            Dim t = TypeOfExpr(o)
            If wTyped Is Nothing OrElse IsStringType(wTyped) Then
                If IsDateType(t) OrElse TypeBase(t) = "bit" Then wTyped = t
            End If
        Next
        Dim l = Expr(a)
        If TypeOf a Is StringLiteral AndAlso (IsDateType(wTyped) OrElse TypeBase(wTyped) = "bit") Then l = LitValue(DirectCast(a, StringLiteral).Value, wTyped)
        For Each o In others
            If TypeOf o Is StringLiteral AndAlso (IsDateType(wTyped) OrElse TypeBase(wTyped) = "bit") Then
                lOthers.Add(LitValue(DirectCast(o, StringLiteral).Value, wTyped))
            Else
                lOthers.Add(Expr(o))
            End If
        Next
        ' a date compared with a datetime is compared as a datetime at midnight
        Dim lTypes = others.Select(Function(o) TypeOfExpr(o)).ToList()
        Dim IsDt = Function(t As String) IsDateType(t) AndAlso TypeBase(t) <> "date" AndAlso TypeBase(t) <> "time"
        If lTypes.Any(Function(t) IsDt(t)) AndAlso TypeBase(ta) = "date" Then l = "tconv('datetime', " & l & ")"
        If IsDt(ta) Then
            For i = 0 To lOthers.Count - 1
                If TypeBase(lTypes(i)) = "date" Then lOthers(i) = "tconv('datetime', " & lOthers(i) & ")"
            Next
        End If
        If Not IsNumType(wTyped) AndAlso Not IsDateType(wTyped) Then l = "(" & l & ") COLLATE TSQL"
        Return "(" & build(l, lOthers.ToArray()) & ")"
    End Function

    Private Function LitValue(s As String, t As String) As String
        Try
            Dim v = Coerce(s, t, E.DateFormat)
            Return If(TypeOf v Is Long, CStr(v), Lit(CStr(v)))
        Catch ex As SqlError
            Return Lit(s)
        End Try
    End Function

    ' ---------- static types ----------
    Public Shared Function TypeText(dt As DataTypeReference) As String
        Dim n = dt.Name.BaseIdentifier.Value.ToLowerInvariant()
        Dim p = TryCast(dt, ParameterizedDataTypeReference)
        If p IsNot Nothing AndAlso p.Parameters.Count > 0 Then n &= "(" & String.Join(",", p.Parameters.Select(Function(x) x.Value.ToLowerInvariant())) & ")"
        If n = "sysname" Then n = "nvarchar(128)"
        Return n
    End Function

    Private Shared ReadOnly NumRank As String() = {"bit", "tinyint", "smallint", "int", "bigint", "money", "decimal", "numeric", "real", "float"}

    ''' <summary>The T-SQL type of an expression where it can be told (Nothing when not).</summary>
    Public Function TypeOfExpr(x As ScalarExpression) As String
        Select Case True
            Case x Is Nothing : Return Nothing
            Case TypeOf x Is ColumnReferenceExpression
                Dim c = DirectCast(x, ColumnReferenceExpression)
                If c.ColumnType = ColumnType.Wildcard Then Return Nothing
                Dim wCol = c.MultiPartIdentifier.Identifiers.Last().Value, t As String = Nothing
                For i = Scopes.Count - 1 To 0 Step -1
                    If Scopes(i).TryGetValue(wCol, t) Then Return t
                Next
                Return E.ColumnType(wCol)
            Case TypeOf x Is StringLiteral : Return "varchar"
            Case TypeOf x Is IntegerLiteral : Return If(DirectCast(x, Literal).Value.Length > 9, "bigint", "int")
            Case TypeOf x Is NumericLiteral
                Dim v = DirectCast(x, Literal).Value
                Return "decimal(38," & If(v.Contains("."), v.Length - v.IndexOf("."c) - 1, 0) & ")"
            Case TypeOf x Is RealLiteral : Return "float"
            Case TypeOf x Is MoneyLiteral : Return "money"
            Case TypeOf x Is VariableReference : Return E.VarType(DirectCast(x, VariableReference).Name)
            Case TypeOf x Is GlobalVariableExpression : Return "int"
            Case TypeOf x Is ParenthesisExpression : Return TypeOfExpr(DirectCast(x, ParenthesisExpression).Expression)
            Case TypeOf x Is UnaryExpression : Return TypeOfExpr(DirectCast(x, UnaryExpression).Expression)
            Case TypeOf x Is CastCall : Return TypeText(DirectCast(x, CastCall).DataType)
            Case TypeOf x Is ConvertCall : Return TypeText(DirectCast(x, ConvertCall).DataType)
            Case TypeOf x Is LeftFunctionCall, TypeOf x Is RightFunctionCall : Return "varchar"
            Case TypeOf x Is ScalarSubquery
                Dim qs = FirstSpec(DirectCast(x, ScalarSubquery).QueryExpression)
                Dim el = TryCast(qs?.SelectElements.FirstOrDefault(), SelectScalarExpression)
                Return If(el Is Nothing, Nothing, TypeOfExpr(el.Expression))
            Case TypeOf x Is SearchedCaseExpression
                Dim c = DirectCast(x, SearchedCaseExpression)
                Return FirstType(c.WhenClauses.Select(Function(w) w.ThenExpression).Concat({c.ElseExpression}))
            Case TypeOf x Is SimpleCaseExpression
                Dim c = DirectCast(x, SimpleCaseExpression)
                Return FirstType(c.WhenClauses.Select(Function(w) w.ThenExpression).Concat({c.ElseExpression}))
            Case TypeOf x Is IIfCall
                Dim c = DirectCast(x, IIfCall)
                Return FirstType({c.ThenExpression, c.ElseExpression})
            Case TypeOf x Is CoalesceExpression : Return FirstType(DirectCast(x, CoalesceExpression).Expressions)
            Case TypeOf x Is NullIfExpression : Return TypeOfExpr(DirectCast(x, NullIfExpression).FirstExpression)
            Case TypeOf x Is BinaryExpression
                Dim b = DirectCast(x, BinaryExpression)
                Dim tl = TypeOfExpr(b.FirstExpression), tr = TypeOfExpr(b.SecondExpression)
                If b.BinaryExpressionType = BinaryExpressionType.Add AndAlso (IsStringType(tl) OrElse IsStringType(tr)) Then
                    If IsNumType(tl) Then Return tl
                    If IsNumType(tr) Then Return tr
                    Return "varchar"
                End If
                If IsDateType(tl) Then Return tl
                If Not IsNumType(tl) OrElse Not IsNumType(tr) Then Return If(IsNumType(tl), tl, If(IsNumType(tr), tr, Nothing))
                Dim rl = Array.IndexOf(NumRank, TypeBase(tl)), rr = Array.IndexOf(NumRank, TypeBase(tr))
                Dim wMax = If(rl >= rr, tl, tr)
                If TypeBase(wMax) = "decimal" OrElse TypeBase(wMax) = "numeric" OrElse TypeBase(wMax) = "money" Then
                    Dim sl = ScaleOf(tl), sr = ScaleOf(tr)
                    Select Case b.BinaryExpressionType
                        Case BinaryExpressionType.Multiply : Return "decimal(38," & Math.Min(sl + sr, 12) & ")"
                        Case BinaryExpressionType.Divide : Return "decimal(38," & Math.Max(6, sl) & ")"
                        Case Else : Return "decimal(38," & Math.Max(sl, sr) & ")"
                    End Select
                End If
                If TypeBase(wMax) = "bit" OrElse TypeBase(wMax) = "tinyint" OrElse TypeBase(wMax) = "smallint" Then Return "int"
                Return wMax
            Case TypeOf x Is FunctionCall
                Dim f = DirectCast(x, FunctionCall)
                If f.CallTarget IsNot Nothing Then
                    Dim ids = DirectCast(f.CallTarget, MultiPartIdentifierCallTarget).MultiPartIdentifier.Identifiers
                    Return E.UdfReturnType(If(ids.Count >= 2, ids(ids.Count - 2).Value, E.CtxDb), f.FunctionName.Value)
                End If
                Dim ps = f.Parameters
                Select Case f.FunctionName.Value.ToLowerInvariant()
                    Case "isnull", "coalesce" : Return FirstType(ps)
                    Case "sum", "max", "min", "avg", "round", "abs", "floor", "ceiling"
                        Dim t = TypeOfExpr(ps(0))
                        If f.FunctionName.Value.ToLowerInvariant() = "sum" AndAlso (TypeBase(t) = "tinyint" OrElse TypeBase(t) = "smallint" OrElse TypeBase(t) = "bit") Then Return "int"
                        If (TypeBase(t) = "decimal" OrElse TypeBase(t) = "numeric") AndAlso f.FunctionName.Value.ToLowerInvariant() <> "round" Then Return "decimal(38," & ScaleOf(t) & ")"
                        Return t
                    Case "count", "len", "charindex", "datediff", "datepart", "year", "month", "day", "patindex", "ascii", "unicode", "error_number", "datalength", "sign", "isnumeric", "isdate", "object_id" : Return "int"
                    Case "dateadd" : Return If(TypeOfExpr(ps(2)), "datetime")
                    Case "getdate", "sysdatetime", "getutcdate", "sysutcdatetime" : Return "datetime"
                    Case "eomonth", "datefromparts" : Return "date"
                    Case "scope_identity", "ident_current" : Return "decimal(38,0)"
                    Case "power", "sqrt" : Return "float"
                    Case Else : Return "varchar"
                End Select
        End Select
        Return Nothing
    End Function

    Private Function FirstType(xs As IEnumerable(Of ScalarExpression)) As String
        For Each x In xs
            If x Is Nothing OrElse TypeOf x Is NullLiteral Then Continue For
            Dim t = TypeOfExpr(x)
            If t IsNot Nothing Then Return t
        Next
        Return Nothing
    End Function

    Private Shared Function ScaleOf(t As String) As Integer
        If TypeBase(t) Like "*money" Then Return 4
        Dim a = TypeArgs(t)
        Return If(a.Length > 1, CInt(a(1)), 0)
    End Function

    Public Shared Function FirstSpec(qe As QueryExpression) As QuerySpecification
        Do
            If TypeOf qe Is QuerySpecification Then Return DirectCast(qe, QuerySpecification)
            If TypeOf qe Is BinaryQueryExpression Then
                qe = DirectCast(qe, BinaryQueryExpression).FirstQueryExpression
            ElseIf TypeOf qe Is QueryParenthesisExpression Then
                qe = DirectCast(qe, QueryParenthesisExpression).QueryExpression
            Else
                Return Nothing
            End If
        Loop
    End Function

    Private Shared Sub AllSpecs(qe As QueryExpression, l As List(Of QuerySpecification))
        If TypeOf qe Is QuerySpecification Then
            l.Add(DirectCast(qe, QuerySpecification))
        ElseIf TypeOf qe Is BinaryQueryExpression Then
            AllSpecs(DirectCast(qe, BinaryQueryExpression).FirstQueryExpression, l) : AllSpecs(DirectCast(qe, BinaryQueryExpression).SecondQueryExpression, l)
        ElseIf TypeOf qe Is QueryParenthesisExpression Then
            AllSpecs(DirectCast(qe, QueryParenthesisExpression).QueryExpression, l)
        End If
    End Sub

    ''' <summary>Column names and types of a query's result as SQL Server would give them; Nothing when it has a *.</summary>
    Public Function ResultColumns(qe As QueryExpression) As (Names As List(Of String), Types As List(Of String))
        Dim l As New List(Of QuerySpecification)
        AllSpecs(qe, l)
        Dim first = l(0)
        Dim wNames As New List(Of String), wTypes As New List(Of String)
        PushScope(first)
        Try
        For i = 0 To first.SelectElements.Count - 1
            If TypeOf first.SelectElements(i) Is SelectStarExpression Then
                If first.FromClause Is Nothing OrElse l.Count > 1 Then Return (Nothing, Nothing)
                Dim q = DirectCast(first.SelectElements(i), SelectStarExpression).Qualifier?.Identifiers.Last().Value
                For Each src In first.FromClause.TableReferences
                    Dim cols = SourceColumns(src, q, False)
                    If cols Is Nothing Then Return (Nothing, Nothing)
                    For Each c In cols : wNames.Add(c.Name) : wTypes.Add(c.Type) : Next
                Next
                Continue For
            End If
            If Not TypeOf first.SelectElements(i) Is SelectScalarExpression Then Return (Nothing, Nothing)
            Dim sc = DirectCast(first.SelectElements(i), SelectScalarExpression)
            wNames.Add(If(sc.ColumnName?.Value, If(TypeOf sc.Expression Is ColumnReferenceExpression, DirectCast(sc.Expression, ColumnReferenceExpression).MultiPartIdentifier?.Identifiers.Last().Value, "")))
            Dim t As String = Nothing
            For Each s In l
                Dim el = TryCast(If(i < s.SelectElements.Count, s.SelectElements(i), Nothing), SelectScalarExpression)
                If el IsNot Nothing AndAlso Not TypeOf el.Expression Is NullLiteral Then t = TypeOfExpr(el.Expression)
                If t IsNot Nothing Then Exit For
            Next
            wTypes.Add(t)
        Next
        Finally
            PopScope()
        End Try
        Return (wNames, wTypes)
    End Function
End Class
