' Stands in for Microsoft SQL Server: turns the T-SQL syntax tree (ScriptDom) into SQLite SQL with
' SQL Server's meaning, and works out the T-SQL type of each expression so results carry it.
Imports System.Text.RegularExpressions
Imports Microsoft.SqlServer.TransactSql.ScriptDom

Public Class Col
    Public Name As String, Type As SqlT
    Public Sub New(n As String, t As SqlT)
        Name = n : Type = t
    End Sub
End Class

Public Class Gen
    Private Class Source
        Public [Alias] As String, Table As String, Cols As List(Of Col)
    End Class
    Private ReadOnly Eng As Engine
    Private ReadOnly Scopes As New List(Of List(Of Source))
    Public ReadOnly Used As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ''' <summary>Column types an INSERT ... SELECT stores into: its select list is converted to them.</summary>
    Public WrapTo As List(Of SqlT)

    Public Sub New(engine As Engine)
        Eng = engine
    End Sub

    Public Shared Function Q(name As String) As String
        Return "`" & name.Replace("`", "``") & "`"
    End Function
    Public Shared Function Str(s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function
    Public Shared Function TableName(n As SchemaObjectName) As String
        ' Only the last part of the name is kept, so dbo.T, other.T and db.dbo.T all name the same
        ' table in this stub, whereas SQL Server keeps objects in different schemas and databases
        ' apart.
        Return n.BaseIdentifier.Value
    End Function

    ' ---------------- queries ----------------
    Public Function Query(qe As QueryExpression, cols As List(Of Col)) As String
        Dim sql As String
        If TypeOf qe Is QuerySpecification Then
            Return Spec(CType(qe, QuerySpecification), cols)
        ElseIf TypeOf qe Is QueryParenthesisExpression Then
            Dim inner = CType(qe, QueryParenthesisExpression).QueryExpression
            sql = Query(inner, cols)
            If TypeOf inner Is QuerySpecification AndAlso (inner.OrderByClause IsNot Nothing OrElse CType(inner, QuerySpecification).TopRowFilter IsNot Nothing) Then sql = "SELECT * FROM (" & sql & ")"
        ElseIf TypeOf qe Is BinaryQueryExpression Then
            Dim b = CType(qe, BinaryQueryExpression)
            Dim c2 As New List(Of Col)
            Dim op = {"UNION", "EXCEPT", "INTERSECT"}(CInt(b.BinaryQueryExpressionType))
            sql = Part(b.FirstQueryExpression, cols) & " " & op & If(b.All, " ALL ", " ") & Part(b.SecondQueryExpression, c2)
            For i = 0 To Math.Min(cols.Count, c2.Count) - 1
                cols(i).Type = Higher(cols(i).Type, c2(i).Type)
            Next
        Else
            Throw New SqlError(102, "Unsupported query form " & qe.GetType().Name)
        End If
        If qe.OrderByClause IsNot Nothing Then sql &= OrderBy(qe.OrderByClause, First(qe))
        Return sql
    End Function
    ' The first select list of a UNION: its ORDER BY may repeat one of those expressions, which
    ' SQL Server matches to that column and SQLite only takes by the column's position.
    Private Shared Function First(qe As QueryExpression) As List(Of String)
        While TypeOf qe IsNot QuerySpecification
            If TypeOf qe Is BinaryQueryExpression Then qe = CType(qe, BinaryQueryExpression).FirstQueryExpression Else qe = CType(qe, QueryParenthesisExpression).QueryExpression
        End While
        Return CType(qe, QuerySpecification).SelectElements.Select(Function(e) If(TypeOf e Is SelectScalarExpression, Text(CType(e, SelectScalarExpression).Expression), "")).ToList()
    End Function
    Private Shared Function Text(f As TSqlFragment) As String
        Return String.Concat(Enumerable.Range(f.FirstTokenIndex, f.LastTokenIndex - f.FirstTokenIndex + 1).Select(Function(i) f.ScriptTokenStream(i).Text.Trim())).ToUpperInvariant()
    End Function
    Private Function Part(qe As QueryExpression, cols As List(Of Col)) As String
        Dim s = Query(qe, cols)
        If TypeOf qe Is QueryParenthesisExpression Then Return "SELECT * FROM (" & s & ")"
        Return s
    End Function
    Private Function OrderBy(o As OrderByClause, Optional firstList As List(Of String) = Nothing) As String
        Return " ORDER BY " & String.Join(", ", o.OrderByElements.Select(Function(x) Term(x.Expression, firstList) & If(x.SortOrder = SortOrder.Descending, " DESC", "")))
    End Function
    Private Function Term(e As ScalarExpression, firstList As List(Of String)) As String
        Dim i = If(firstList Is Nothing OrElse TypeOf e Is ColumnReferenceExpression, -1, firstList.IndexOf(Text(e)))
        Return If(i >= 0, CStr(i + 1), Expr(e, Nothing))
    End Function

    Private Function Spec(qs As QuerySpecification, cols As List(Of Col)) As String
        Scopes.Add(New List(Of Source))
        Try
            Dim from = If(qs.FromClause IsNot Nothing, " FROM " & FromRefs(qs.FromClause.TableReferences), "")
            Dim items As New List(Of String)
            Dim wrap = WrapTo : WrapTo = Nothing
            For Each el In qs.SelectElements
                If TypeOf el Is SelectStarExpression Then
                    Dim qual = CType(el, SelectStarExpression).Qualifier
                    Dim qn = If(qual Is Nothing, Nothing, qual.Identifiers.Last().Value)
                    For Each s In Scopes.Last()
                        If qn IsNot Nothing AndAlso Not Same(s, qn) Then Continue For
                        For Each c In s.Cols
                            items.Add(Q(s.Alias) & "." & Q(c.Name)) : cols.Add(New Col(c.Name, c.Type))
                        Next
                    Next
                ElseIf TypeOf el Is SelectScalarExpression Then
                    Dim ss = CType(el, SelectScalarExpression)
                    Dim t As SqlT = Nothing
                    Dim x = Expr(ss.Expression, t)
                    Dim name = If(ss.ColumnName IsNot Nothing, ss.ColumnName.Value, If(TypeOf ss.Expression Is ColumnReferenceExpression, CType(ss.Expression, ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value, ""))
                    If wrap IsNot Nothing AndAlso cols.Count < wrap.Count Then x = Stored(x, t, wrap(cols.Count))
                    items.Add(x & If(name <> "", " AS " & Q(name), "")) : cols.Add(New Col(name, t))
                ElseIf TypeOf el Is SelectSetVariable Then
                    Dim sv = CType(el, SelectSetVariable)
                    Dim t As SqlT = Nothing
                    items.Add(Expr(sv.Expression, t)) : cols.Add(New Col(sv.Variable.Name, t))
                End If
            Next
            Dim sql = "SELECT " & If(qs.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "") & String.Join(", ", items) & from
            If qs.WhereClause IsNot Nothing Then sql &= " WHERE " & Pred(qs.WhereClause.SearchCondition)
            If qs.GroupByClause IsNot Nothing Then
                ' Only plain expression groupings are carried over; ROLLUP, CUBE and GROUPING SETS
                ' elements are dropped without an error here, while SQL Server groups by them and
                ' adds the subtotal rows.
                sql &= " GROUP BY " & String.Join(", ", qs.GroupByClause.GroupingSpecifications.OfType(Of ExpressionGroupingSpecification)().Select(Function(g) Expr(g.Expression, Nothing)))
            End If
            If qs.HavingClause IsNot Nothing Then sql &= " HAVING " & Pred(qs.HavingClause.SearchCondition)
            ' An ORDER BY in a derived table or subquery without TOP is passed on here, while SQL
            ' Server rejects it with error 1033.
            If qs.OrderByClause IsNot Nothing Then sql &= OrderBy(qs.OrderByClause)
            ' TOP PERCENT and WITH TIES are ignored, so the number is always a row count: TOP 10
            ' PERCENT gives 10 rows, where SQL Server returns a tenth of the rows, and WITH TIES
            ' adds no tied rows.
            If qs.TopRowFilter IsNot Nothing Then sql &= " LIMIT " & Expr(qs.TopRowFilter.Expression, Nothing)
            Return sql
        Finally
            Scopes.RemoveAt(Scopes.Count - 1)
        End Try
    End Function

    Private Shared Function Same(s As Source, name As String) As Boolean
        Return String.Equals(s.Alias, name, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(s.Table, name, StringComparison.OrdinalIgnoreCase)
    End Function

    Public Function FromRefs(refs As IList(Of TableReference)) As String
        Return String.Join(", ", refs.Select(Function(r) TableRef(r)))
    End Function

    ''' <summary>Adds a table to the innermost scope (for UPDATE/DELETE targets).</summary>
    Public Sub PushTable(name As String)
        Scopes.Add(New List(Of Source) From {New Source With {.Alias = name, .Table = name, .Cols = If(Eng.Columns(name), New List(Of Col))}})
    End Sub
    Public Sub PushEmpty()
        Scopes.Add(New List(Of Source))
    End Sub
    Public Sub Pop()
        Scopes.RemoveAt(Scopes.Count - 1)
    End Sub
    ''' <summary>The alias under which the innermost scope knows table or alias name.</summary>
    Public Function FindAlias(name As String, ByRef table As String) As String
        For Each s In Scopes.Last()
            If String.Equals(s.Alias, name, StringComparison.OrdinalIgnoreCase) Then table = s.Table : Return s.Alias
        Next
        For Each s In Scopes.Last()
            If String.Equals(s.Table, name, StringComparison.OrdinalIgnoreCase) Then table = s.Table : Return s.Alias
        Next
        table = name : Return Nothing
    End Function

    Private Function TableRef(r As TableReference) As String
        Select Case True
            Case TypeOf r Is NamedTableReference
                Dim n = CType(r, NamedTableReference)
                Dim name = TableName(n.SchemaObject)
                Dim al = If(n.Alias IsNot Nothing, n.Alias.Value, name)
                Dim cols As List(Of Col) = Nothing
                Dim sys = Eng.SysView(name, cols)
                If sys IsNot Nothing Then
                    Scopes.Last().Add(New Source With {.Alias = al, .Table = name, .Cols = cols})
                    Return "(" & sys & ") AS " & Q(al)
                End If
                cols = Eng.Columns(name)
                If cols Is Nothing Then Throw New SqlError(208, "Invalid object name '" & name & "'.")
                Scopes.Last().Add(New Source With {.Alias = al, .Table = name, .Cols = cols})
                Return Q(name) & If(n.Alias IsNot Nothing, " AS " & Q(al), "")
            Case TypeOf r Is QualifiedJoin
                Dim j = CType(r, QualifiedJoin)
                Dim kind = {"INNER JOIN", "LEFT JOIN", "RIGHT JOIN", "FULL JOIN"}(CInt(j.QualifiedJoinType))
                Return TableRef(j.FirstTableReference) & " " & kind & " " & TableRef(j.SecondTableReference) & " ON " & Pred(j.SearchCondition)
            Case TypeOf r Is UnqualifiedJoin
                Dim j = CType(r, UnqualifiedJoin)
                Return TableRef(j.FirstTableReference) & " CROSS JOIN " & TableRef(j.SecondTableReference)
            Case TypeOf r Is JoinParenthesisTableReference
                Return "(" & TableRef(CType(r, JoinParenthesisTableReference).Join) & ")"
            Case TypeOf r Is QueryDerivedTable
                Dim d = CType(r, QueryDerivedTable)
                Dim cols As New List(Of Col)
                Scopes.Add(New List(Of Source))
                Dim s As String
                Try
                    s = Query(d.QueryExpression, cols)
                Finally
                    Scopes.RemoveAt(Scopes.Count - 1)
                End Try
                Scopes.Last().Add(New Source With {.Alias = d.Alias.Value, .Table = d.Alias.Value, .Cols = cols})
                Return "(" & s & ") AS " & Q(d.Alias.Value)
        End Select
        Throw New SqlError(102, "Unsupported table reference " & r.GetType().Name)
    End Function

    ' ---------------- types ----------------
    Public Shared Function Higher(a As SqlT, b As SqlT) As SqlT
        If a Is Nothing Then Return b
        If b Is Nothing Then Return a
        If a.IsChar AndAlso b.IsChar Then
            Dim n = If(a.Name.StartsWith("n") OrElse b.Name.StartsWith("n"), "nvarchar", "varchar")
            Return New SqlT(n, If(a.Len < 0 OrElse b.Len < 0, -1, Math.Max(a.Len, b.Len)))
        End If
        Return If(b.Rank > a.Rank, b, a)
    End Function
    Public Shared Function TypeOfRef(d As DataTypeReference) As SqlT
        Dim s = TryCast(d, SqlDataTypeReference)
        Dim name = If(s IsNot Nothing, s.SqlDataTypeOption.ToString(), d.Name.BaseIdentifier.Value)
        If name.ToLowerInvariant() = "sysname" Then Return New SqlT("nvarchar", 128)
        Dim ps = If(s IsNot Nothing, s.Parameters.Select(Function(p) p.Value).ToList(), New List(Of String))
        Return SqlT.Parse(name & If(ps.Count > 0, "(" & String.Join(",", ps) & ")", ""))
    End Function
    Private Shared Function Numeric(t As SqlT) As Boolean
        Return t.IsInt OrElse t.Name = "decimal" OrElse t.Name.Contains("money") OrElse t.Name = "float" OrElse t.Name = "real"
    End Function
    Private Function Coerce(ByRef a As String, ta As SqlT, ByRef b As String, tb As SqlT) As Boolean
        If ta IsNot Nothing AndAlso ta.IsDate AndAlso (tb Is Nothing OrElse Not tb.IsDate) Then b = "tdt(" & b & ")"
        If tb IsNot Nothing AndAlso tb.IsDate AndAlso (ta Is Nothing OrElse Not ta.IsDate) Then a = "tdt(" & a & ")"
        If ta IsNot Nothing AndAlso tb IsNot Nothing AndAlso Numeric(ta) AndAlso tb.IsChar Then b = "tconv(" & b & ", " & Str(ta.ToString()) & ", -1, 0)"
        If ta IsNot Nothing AndAlso tb IsNot Nothing AndAlso Numeric(tb) AndAlso ta.IsChar Then a = "tconv(" & a & ", " & Str(tb.ToString()) & ", -1, 0)"
        Return True
    End Function
    ''' <summary>An expression converted for storing into a column or variable of type target.</summary>
    Public Function ValueFor(e As ScalarExpression, target As SqlT) As String
        Dim t As SqlT = Nothing
        Return Stored(Expr(e, t), t, target)
    End Function
    Private Function Stored(x As String, t As SqlT, target As SqlT) As String
        If target IsNot Nothing AndAlso target.IsFixed Then Return "tconv(" & x & ", " & Str(target.ToString()) & ", -1, " & If(t IsNot Nothing AndAlso t.IsDate, 1, 0) & ")"
        If target IsNot Nothing AndAlso target.IsDate AndAlso (t Is Nothing OrElse Not t.IsDate) Then Return "tdt(" & x & ")"
        If target IsNot Nothing AndAlso t IsNot Nothing AndAlso Numeric(target) AndAlso t.IsChar Then Return "tconv(" & x & ", " & Str(target.ToString()) & ", -1, 0)"
        Return x
    End Function

    ' ---------------- expressions ----------------
    Public Function Expr(e As ScalarExpression, ByRef t As SqlT) As String
        t = Nothing
        Select Case True
            Case TypeOf e Is IntegerLiteral
                Dim v = CType(e, IntegerLiteral).Value
                ' An integer literal past the int range is typed bigint in this stub, while SQL
                ' Server types it as numeric, so 3000000000 is numeric(10,0) there.
                t = New SqlT(If(CDec(v) > Integer.MaxValue, "bigint", "int")) : Return v
            Case TypeOf e Is NumericLiteral
                Dim v = CType(e, NumericLiteral).Value
                Dim sc = If(v.Contains("."), v.Length - v.IndexOf("."c) - 1, 0)
                t = New SqlT("decimal", 17, Math.Max(v.Replace(".", "").Length, 1), sc) : Return v
            Case TypeOf e Is RealLiteral : t = New SqlT("float") : Return CType(e, RealLiteral).Value
            Case TypeOf e Is MoneyLiteral : t = New SqlT("money") : Return CType(e, MoneyLiteral).Value.TrimStart("$"c, "\"c, "¥"c)
            Case TypeOf e Is StringLiteral
                Dim s = CType(e, StringLiteral)
                t = New SqlT(If(s.IsNational, "nvarchar", "varchar"), Math.Max(1, s.Value.Length))
                Return Str(s.Value)
            Case TypeOf e Is NullLiteral : Return "NULL"
            Case TypeOf e Is BinaryLiteral
                t = New SqlT("varbinary", -1)
                Dim h = CType(e, BinaryLiteral).Value.Substring(2)
                Return "X'" & If(h.Length Mod 2 = 1, "0" & h, h) & "'"
            Case TypeOf e Is IdentifierLiteral : t = New SqlT("nvarchar", 128) : Return Str(CType(e, IdentifierLiteral).Value)
            Case TypeOf e Is DefaultLiteral : Return "NULL"
            Case TypeOf e Is VariableReference
                Dim n = CType(e, VariableReference).Name
                Dim v = Eng.GetVar(n)
                t = v.Type : n = n.ToLowerInvariant() : Used.Add(n) : Return n
            Case TypeOf e Is GlobalVariableExpression
                Dim v = Eng.GlobalVar(CType(e, GlobalVariableExpression).Name)
                If TypeOf v Is String Then t = New SqlT("nvarchar", 4000) : Return Str(CStr(v))
                t = New SqlT("int") : Return CStr(v)
            Case TypeOf e Is ColumnReferenceExpression : Return Column(CType(e, ColumnReferenceExpression), t)
            Case TypeOf e Is ParenthesisExpression : Return "(" & Expr(CType(e, ParenthesisExpression).Expression, t) & ")"
            Case TypeOf e Is UnaryExpression
                Dim u = CType(e, UnaryExpression)
                Dim x = Expr(u.Expression, t)
                Return {"+", "-", "~"}(CInt(u.UnaryExpressionType)) & x
            Case TypeOf e Is BinaryExpression : Return Binary(CType(e, BinaryExpression), t)
            Case TypeOf e Is ScalarSubquery
                Dim cols As New List(Of Col)
                Dim s = Query(CType(e, ScalarSubquery).QueryExpression, cols)
                If cols.Count > 0 Then t = cols(0).Type
                ' SQLite takes the first row of a scalar subquery that yields several, where SQL
                ' Server raises error 512.
                Return "(" & s & ")"
            Case TypeOf e Is SearchedCaseExpression
                Dim c = CType(e, SearchedCaseExpression)
                Dim parts As New List(Of String)
                For Each w In c.WhenClauses
                    Dim tt As SqlT = Nothing
                    parts.Add("WHEN " & Pred(w.WhenExpression) & " THEN " & Expr(w.ThenExpression, tt)) : t = Higher(t, tt)
                Next
                Return "CASE " & String.Join(" ", parts) & ElsePart(c.ElseExpression, t) & " END"
            Case TypeOf e Is SimpleCaseExpression
                Dim c = CType(e, SimpleCaseExpression)
                Dim parts As New List(Of String)
                For Each w In c.WhenClauses
                    Dim tt As SqlT = Nothing
                    parts.Add("WHEN " & Expr(w.WhenExpression, Nothing) & " THEN " & Expr(w.ThenExpression, tt)) : t = Higher(t, tt)
                Next
                Return "CASE " & Expr(c.InputExpression, Nothing) & " " & String.Join(" ", parts) & ElsePart(c.ElseExpression, t) & " END"
            Case TypeOf e Is IIfCall
                Dim c = CType(e, IIfCall)
                Dim t2 As SqlT = Nothing
                Dim s = "CASE WHEN " & Pred(c.Predicate) & " THEN " & Expr(c.ThenExpression, t) & " ELSE " & Expr(c.ElseExpression, t2) & " END"
                t = Higher(t, t2) : Return s
            Case TypeOf e Is CoalesceExpression
                Dim xs As New List(Of String)
                For Each x In CType(e, CoalesceExpression).Expressions
                    Dim tt As SqlT = Nothing
                    xs.Add(Expr(x, tt)) : t = Higher(t, tt)
                Next
                Return "coalesce(" & String.Join(", ", xs) & ")"
            Case TypeOf e Is NullIfExpression
                Dim n = CType(e, NullIfExpression)
                Return "nullif(" & Expr(n.FirstExpression, t) & ", " & Expr(n.SecondExpression, Nothing) & ")"
            Case TypeOf e Is CastCall
                Dim c = CType(e, CastCall)
                Return Convert(c.Parameter, c.DataType, Nothing, t)
            Case TypeOf e Is ConvertCall
                Dim c = CType(e, ConvertCall)
                Return Convert(c.Parameter, c.DataType, c.Style, t)
            Case TypeOf e Is LeftFunctionCall
                Dim ps = CType(e, LeftFunctionCall).Parameters
                Return "tleft(" & Expr(ps(0), t) & ", " & Expr(ps(1), Nothing) & ")"
            Case TypeOf e Is RightFunctionCall
                Dim ps = CType(e, RightFunctionCall).Parameters
                Return "tright(" & Expr(ps(0), t) & ", " & Expr(ps(1), Nothing) & ")"
            Case TypeOf e Is ParameterlessCall
                ' Every parameterless call becomes the current time typed datetime, including
                ' CURRENT_USER, SESSION_USER, SYSTEM_USER and USER, which SQL Server answers with
                ' a user or login name.
                t = New SqlT("datetime") : Return "tnow()"
            Case TypeOf e Is FunctionCall : Return Func(CType(e, FunctionCall), t)
        End Select
        Throw New SqlError(102, "Unsupported expression " & e.GetType().Name)
    End Function

    Private Function ElsePart(e As ScalarExpression, ByRef t As SqlT) As String
        If e Is Nothing Then Return ""
        Dim tt As SqlT = Nothing
        Dim s = " ELSE " & Expr(e, tt)
        t = Higher(t, tt) : Return s
    End Function

    Private Function Convert(p As ScalarExpression, dt As DataTypeReference, style As ScalarExpression, ByRef t As SqlT) As String
        t = TypeOfRef(dt)
        If t.IsChar AndAlso t.Len = 1 AndAlso TypeOf dt Is SqlDataTypeReference AndAlso CType(dt, SqlDataTypeReference).Parameters.Count = 0 Then t.Len = 30
        Dim st As SqlT = Nothing
        Dim x = Expr(p, st)
        Dim isDate = st IsNot Nothing AndAlso st.IsDate
        Return "tconv(" & x & ", " & Str(t.ToString()) & ", " & If(style Is Nothing, "-1", Expr(style, Nothing)) & ", " & If(isDate, 1, 0) & ")"
    End Function

    Private Function Binary(b As BinaryExpression, ByRef t As SqlT) As String
        Dim ta As SqlT = Nothing, tb As SqlT = Nothing
        Dim a = Expr(b.FirstExpression, ta), c = Expr(b.SecondExpression, tb)
        Select Case b.BinaryExpressionType
            Case BinaryExpressionType.Add
                If ta IsNot Nothing AndAlso tb IsNot Nothing AndAlso ta.IsChar AndAlso tb.IsChar Then
                    t = New SqlT(If(ta.Name.StartsWith("n") OrElse tb.Name.StartsWith("n"), "nvarchar", "varchar"), If(ta.Len < 0 OrElse tb.Len < 0, -1, Math.Min(8000, ta.Len + tb.Len)))
                    Return "(" & a & " || " & c & ")"
                End If
                If ta IsNot Nothing AndAlso ta.IsDate Then t = ta : Return "tdateadd('d', " & c & ", " & a & ")"
                If ta Is Nothing OrElse tb Is Nothing Then t = If(ta, tb) : Return "tadd(" & a & ", " & c & ")"
                t = Higher(ta, tb)
                If t.IsChar Then t = If(ta.IsChar, tb, ta)
                ' a string added to a number is converted to the number's type
                If Numeric(t) AndAlso ta.IsChar Then a = "tconv(" & a & ", " & Str(t.ToString()) & ", -1, 0)"
                If Numeric(t) AndAlso tb.IsChar Then c = "tconv(" & c & ", " & Str(t.ToString()) & ", -1, 0)"
                Return "(" & a & " + " & c & ")"
            Case BinaryExpressionType.Subtract
                If ta IsNot Nothing AndAlso ta.IsDate AndAlso tb IsNot Nothing AndAlso Not tb.IsDate Then t = ta : Return "tdateadd('d', -(" & c & "), " & a & ")"
                t = Higher(ta, tb) : Return "(" & a & " - " & c & ")"
            Case BinaryExpressionType.Multiply : t = Higher(ta, tb) : Return "(" & a & " * " & c & ")"
            Case BinaryExpressionType.Divide : t = Higher(ta, tb) : Return "(" & a & " / " & c & ")"
            Case BinaryExpressionType.Modulo : t = Higher(ta, tb) : Return "(" & a & " % " & c & ")"
            Case BinaryExpressionType.BitwiseAnd : t = Higher(ta, tb) : Return "(" & a & " & " & c & ")"
            Case BinaryExpressionType.BitwiseOr : t = Higher(ta, tb) : Return "(" & a & " | " & c & ")"
            Case Else : t = Higher(ta, tb) : Return "((" & a & " | " & c & ") - (" & a & " & " & c & "))"
        End Select
    End Function

    Private Function Column(c As ColumnReferenceExpression, ByRef t As SqlT) As String
        If c.ColumnType = ColumnType.Wildcard Then Return "*"
        Dim ids = c.MultiPartIdentifier.Identifiers
        Dim name = ids.Last().Value
        If ids.Count = 1 Then
            For i = Scopes.Count - 1 To 0 Step -1
                For Each s In Scopes(i)
                    Dim col = s.Cols.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                    If col IsNot Nothing Then t = col.Type : Return If(i < Scopes.Count - 1, Q(s.Alias) & ".", "") & Q(name)
                Next
            Next
            Return Q(name)
        End If
        Dim qual = ids(ids.Count - 2).Value
        For i = Scopes.Count - 1 To 0 Step -1
            For Each s In Scopes(i)
                If Same(s, qual) Then
                    Dim col = s.Cols.FirstOrDefault(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                    If col IsNot Nothing Then t = col.Type
                    Return Q(s.Alias) & "." & Q(name)
                End If
            Next
        Next
        Return Q(qual) & "." & Q(name)
    End Function

    Private Function Func(f As FunctionCall, ByRef t As SqlT) As String
        Dim name = f.FunctionName.Value.ToLowerInvariant()
        Dim ps = f.Parameters
        Dim datePartArg = Function() Str(If(TypeOf ps(0) Is ColumnReferenceExpression, CType(ps(0), ColumnReferenceExpression).MultiPartIdentifier.Identifiers.Last().Value, Expr(ps(0), Nothing).Trim("'"c)))
        Dim distinct = If(f.UniqueRowFilter = UniqueRowFilter.Distinct, "DISTINCT ", "")
        Select Case name
            Case "isnull"
                Dim ta As SqlT = Nothing, tb As SqlT = Nothing
                Dim a = Expr(ps(0), ta), b = Expr(ps(1), tb)
                t = If(ta, tb)
                If ta IsNot Nothing AndAlso tb IsNot Nothing AndAlso (ta.IsChar <> tb.IsChar OrElse ta.IsDate <> tb.IsDate) Then b = "tconv(" & b & ", " & Str(ta.ToString()) & ", -1, 0)"
                Return "ifnull(" & a & ", " & b & ")"
            ' SYSDATETIME is typed datetime here, while SQL Server returns datetime2(7).
            Case "getdate", "sysdatetime", "current_timestamp" : t = New SqlT("datetime") : Return "tnow()"
            Case "count", "count_big"
                t = New SqlT(If(name = "count", "int", "bigint"))
                Return "count(" & distinct & String.Join(", ", ps.Select(Function(p) Expr(p, Nothing))) & ")"
            Case "sum", "max", "min", "avg"
                Dim x = Expr(ps(0), t)
                If t IsNot Nothing AndAlso name = "sum" AndAlso (t.Name = "smallint" OrElse t.Name = "tinyint" OrElse t.Name = "bit") Then t = New SqlT("int")
                If t IsNot Nothing AndAlso name = "sum" AndAlso t.Name = "decimal" Then t = New SqlT("decimal", 17, 38, t.Scale)
                If name = "avg" AndAlso t IsNot Nothing AndAlso t.IsInt Then Return "CAST(avg(" & distinct & x & ") AS INTEGER)"
                Return name & "(" & distinct & x & ")"
            Case "len" : Return Args(ps, t, "tlen", New SqlT("int"))
            ' SQLite length counts the characters of a text value, while SQL Server DATALENGTH
            ' counts bytes, so an nvarchar value gives half of what SQL Server reports.
            Case "datalength" : Return Args(ps, t, "length", New SqlT("int"))
            Case "substring", "upper", "lower", "ltrim", "rtrim", "replace", "stuff", "floor", "ceiling"
                Return Args(ps, t, "t" & name)
            Case "abs", "round" : Return Args(ps, t, name)
            Case "str" : Return Args(ps, t, "tstr", New SqlT("varchar", 10))
            Case "charindex" : Return Args(ps, t, "tcharindex", New SqlT("int"))
            Case "space", "replicate" : Return Args(ps, t, "t" & name, New SqlT("varchar", 8000))
            Case "isnumeric" : Return Args(ps, t, "tisnumeric", New SqlT("int"))
            Case "ascii" : Return Args(ps, t, "tascii", New SqlT("int"))
            ' NCHAR is typed char(1) like CHAR, while SQL Server returns nchar(1).
            Case "char", "nchar" : Return Args(ps, t, "tchar", New SqlT("char", 1))
            ' NEWID is typed nvarchar(36) here, while SQL Server returns uniqueidentifier.
            Case "newid" : Return Args(ps, t, "tnewid", New SqlT("nvarchar", 36))
            Case "db_id" : Return Args(ps, t, "tdbid", New SqlT("smallint"))
            Case "db_name" : Return Args(ps, t, "tdbname", New SqlT("nvarchar", 128))
            Case "serverproperty" : Return Args(ps, t, "tserverproperty", New SqlT("nvarchar", 128))
            ' Both give SQLite's last inserted rowid for the connection, so the table named to
            ' IDENT_CURRENT is ignored. SQL Server gives that table's last identity from any
            ' session, and SCOPE_IDENTITY only inserts from the current scope.
            Case "scope_identity", "ident_current" : t = New SqlT("decimal", 17, 38, 0) : Return "last_insert_rowid()"
            Case "user_name", "suser_sname", "suser_name", "system_user", "current_user", "host_name", "app_name"
                ' These give a fixed 'sa' for names starting with s and 'dbo' otherwise, so
                ' HOST_NAME and APP_NAME also give 'dbo'. SQL Server reports the actual login,
                ' user, client host and application.
                t = New SqlT("nvarchar", 128) : Return Str(If(name.StartsWith("s"), "sa", "dbo"))
            Case "suser_sid", "user_id" ' logins and users are not kept (their statements only succeed), so none is found
                t = New SqlT("int") : Return "NULL"
            Case "year", "month", "day"
                t = New SqlT("int") : Return "tdatepart('" & name & "', " & Expr(ps(0), Nothing) & ")"
            Case "datepart"
                t = New SqlT("int") : Return "tdatepart(" & datePartArg() & ", " & Expr(ps(1), Nothing) & ")"
            Case "dateadd"
                ' The result is always typed datetime, while SQL Server's DATEADD returns the type
                ' of its date argument, such as date or datetime2.
                t = New SqlT("datetime") : Return "tdateadd(" & datePartArg() & ", " & Expr(ps(1), Nothing) & ", " & Expr(ps(2), Nothing) & ")"
            Case "datediff"
                t = New SqlT("int") : Return "tdatediff(" & datePartArg() & ", " & Expr(ps(1), Nothing) & ", " & Expr(ps(2), Nothing) & ")"
            Case "object_id"
                ' An object type given as a second argument is never read, while SQL Server
                ' returns NULL when the object is of another type.
                t = New SqlT("int") : Return "(SELECT rowid FROM sqlite_master WHERE name = " & Expr(ps(0), Nothing) & " COLLATE NOCASE)"
        End Select
        Throw New SqlError(195, "'" & f.FunctionName.Value & "' is not a recognized built-in function name.")
    End Function

    Private Function Args(ps As IList(Of ScalarExpression), ByRef t As SqlT, fn As String, Optional first As SqlT = Nothing) As String
        Dim xs As New List(Of String)
        For i = 0 To ps.Count - 1
            Dim tt As SqlT = Nothing
            xs.Add(Expr(ps(i), tt))
            If i = 0 Then t = tt
        Next
        If first IsNot Nothing Then t = first
        Return fn & "(" & String.Join(", ", xs) & ")"
    End Function

    ' ---------------- predicates ----------------
    ' An explicit _CS, _KS or _WS collation on either side compares the text as it is (TCS, tlikecs); else the default
    ' collation's fold applies (TCI, tlike: width, kana type, case and trailing spaces ignored).
    Private Shared Function Strict(ParamArray es() As ScalarExpression) As Boolean
        Return es.OfType(Of PrimaryExpression)().Any(Function(x) x.Collation IsNot Nothing AndAlso Regex.IsMatch(x.Collation.Value, "_[CKW]S", RegexOptions.IgnoreCase))
    End Function
    Public Function Pred(b As BooleanExpression) As String
        Select Case True
            Case TypeOf b Is BooleanComparisonExpression
                Dim c = CType(b, BooleanComparisonExpression)
                Dim ta As SqlT = Nothing, tb As SqlT = Nothing
                Dim x = Expr(c.FirstExpression, ta), y = Expr(c.SecondExpression, tb)
                Coerce(x, ta, y, tb)
                If ta IsNot Nothing AndAlso tb IsNot Nothing AndAlso ta.IsChar AndAlso tb.IsChar Then x &= If(Strict(c.FirstExpression, c.SecondExpression), " COLLATE TCS", " COLLATE TCI")
                Dim op As String
                Select Case c.ComparisonType
                    Case BooleanComparisonType.Equals : op = "="
                    Case BooleanComparisonType.GreaterThan : op = ">"
                    Case BooleanComparisonType.LessThan : op = "<"
                    Case BooleanComparisonType.GreaterThanOrEqualTo, BooleanComparisonType.NotLessThan : op = ">="
                    Case BooleanComparisonType.LessThanOrEqualTo, BooleanComparisonType.NotGreaterThan : op = "<="
                    Case Else : op = "<>"
                End Select
                Return "(" & x & " " & op & " " & y & ")"
            Case TypeOf b Is BooleanBinaryExpression
                Dim c = CType(b, BooleanBinaryExpression)
                Return "(" & Pred(c.FirstExpression) & If(c.BinaryExpressionType = BooleanBinaryExpressionType.And, " AND ", " OR ") & Pred(c.SecondExpression) & ")"
            Case TypeOf b Is BooleanNotExpression : Return "(NOT " & Pred(CType(b, BooleanNotExpression).Expression) & ")"
            Case TypeOf b Is BooleanParenthesisExpression : Return "(" & Pred(CType(b, BooleanParenthesisExpression).Expression) & ")"
            Case TypeOf b Is BooleanIsNullExpression
                Dim c = CType(b, BooleanIsNullExpression)
                Return "(" & Expr(c.Expression, Nothing) & If(c.IsNot, " IS NOT NULL)", " IS NULL)")
            Case TypeOf b Is InPredicate
                Dim c = CType(b, InPredicate)
                Dim ta As SqlT = Nothing
                Dim x = Expr(c.Expression, ta)
                Dim lst As String
                If c.Subquery IsNot Nothing Then
                    lst = Query(c.Subquery.QueryExpression, New List(Of Col))
                Else
                    lst = String.Join(", ", c.Values.Select(Function(v) ValueFor(v, ta)))
                End If
                Return "(" & x & If(c.NotDefined, " NOT IN (", " IN (") & lst & "))"
            Case TypeOf b Is LikePredicate
                Dim c = CType(b, LikePredicate)
                Dim cs = Strict(c.FirstExpression, c.SecondExpression)
                Return "(" & If(c.NotDefined, "NOT ", "") & If(cs, "tlikecs(", "tlike(") & Expr(c.FirstExpression, Nothing) & ", " & Expr(c.SecondExpression, Nothing) & If(c.EscapeExpression IsNot Nothing, ", " & Expr(c.EscapeExpression, Nothing), "") & "))"
            Case TypeOf b Is ExistsPredicate
                Return "EXISTS (" & Query(CType(b, ExistsPredicate).Subquery.QueryExpression, New List(Of Col)) & ")"
            Case TypeOf b Is BooleanTernaryExpression
                Dim c = CType(b, BooleanTernaryExpression)
                Dim ta As SqlT = Nothing, tb As SqlT = Nothing, tc As SqlT = Nothing
                Dim x = Expr(c.FirstExpression, ta), y = Expr(c.SecondExpression, tb), z = Expr(c.ThirdExpression, tc)
                Dim x2 = x
                Coerce(x, ta, y, tb) : Coerce(x2, ta, z, tc)
                Return "(" & x & If(c.TernaryExpressionType = BooleanTernaryExpressionType.NotBetween, " NOT BETWEEN ", " BETWEEN ") & y & " AND " & z & ")"
        End Select
        Throw New SqlError(102, "Unsupported condition " & b.GetType().Name)
    End Function
End Class
