' Stand-in for SQL Server, for the development and tests of Sat BelsaRia only (not a product).
' Translator: one T-SQL statement (tokens) to one SQLite statement. Table hints are dropped,
' T-SQL functions map to SQLite or to the stand-in's own functions (Storage.vb), TOP becomes
' LIMIT, UPDATE ... FROM is reshaped for SQLite, and '+' follows SQL Server's types.
Imports System.Text

Public Class Translator
    Private ReadOnly vars As Dictionary(Of String, Variable)
    Private ReadOnly rowCount As Long
    Public ReadOnly UsedVars As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Public UsesSysDatabases As Boolean

    ''' <summary>
    ''' Hints are removed and have no effect on locking or isolation, whereas in SQL Server NOLOCK,
    ''' UPDLOCK, HOLDLOCK and the others change how rows are locked or read.
    ''' </summary>
    Private Shared ReadOnly Hints As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "NOLOCK", "READUNCOMMITTED", "READCOMMITTED", "READPAST", "ROWLOCK", "PAGLOCK", "TABLOCK", "TABLOCKX",
        "UPDLOCK", "XLOCK", "HOLDLOCK", "NOWAIT", "SERIALIZABLE", "REPEATABLEREAD"}
    Private Shared ReadOnly Comparisons As New HashSet(Of String) From {"=", "<>", "!=", "<", ">", "<=", ">=", "!<", "!>"}
    ' Words that end an operand of '+' (it binds tighter than these).
    Private Shared ReadOnly Boundaries As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "AND", "OR", "NOT", "SELECT", "FROM", "WHERE", "SET", "AS", "THEN", "ELSE", "WHEN", "CASE", "LIKE", "IN", "IS",
        "BETWEEN", "ON", "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "CROSS", "ORDER", "GROUP", "BY", "HAVING", "VALUES", "INTO",
        "UNION", "ESCAPE", "DISTINCT", "LIMIT", "EXISTS", "ASC", "DESC", "UPDATE", "INSERT", "DELETE"}

    Public Sub New(vars As Dictionary(Of String, Variable), rowCount As Long)
        Me.vars = vars : Me.rowCount = rowCount
    End Sub

    ''' <summary>The SQLite parameter that carries a T-SQL variable (names are case-insensitive).</summary>
    Public Shared Function ParamName(name As String) As String
        Return "@" & RegularExpressions.Regex.Replace(name.TrimStart("@"c).ToLowerInvariant(), "[^a-z0-9_]", "_")
    End Function

    Public Function Translate(toks As List(Of Token), kind As String) As String
        Dim t = Cleanup(toks)
        Select Case kind
            Case "INSERT" : t = ShapeInsert(t)
            Case "UPDATE" : t = ShapeUpdate(t)
            Case "DELETE"
                If t.Count > 1 AndAlso Not t(1).Is("FROM") Then t.Insert(1, New Token(TK.Word, "FROM"))
        End Select
        t = RewritePlus(Generic(t))
        Return String.Join(" ", t.Select(Function(x) x.Text))
    End Function

    ''' <summary>Drops table hints, (NOLOCK) and WITH (NOLOCK), and the dbo. schema; names sys.databases.</summary>
    Private Function Cleanup(toks As List(Of Token)) As List(Of Token)
        Dim r As New List(Of Token), i = 0
        While i < toks.Count
            Dim x = toks(i)
            If x.Text = "(" Then
                Dim j = i + 1
                While j < toks.Count AndAlso (toks(j).Text = "," OrElse (toks(j).Kind = TK.Word AndAlso Hints.Contains(toks(j).Text))) : j += 1 : End While
                If j > i + 1 AndAlso j < toks.Count AndAlso toks(j).Text = ")" Then
                    If r.Count > 0 AndAlso r.Last().Is("WITH") Then r.RemoveAt(r.Count - 1)
                    i = j + 1
                    Continue While
                End If
            End If
            If x.Is("dbo") AndAlso i + 1 < toks.Count AndAlso toks(i + 1).Text = "." Then i += 2 : Continue While
            If x.Is("sys") AndAlso i + 2 < toks.Count AndAlso toks(i + 1).Text = "." AndAlso toks(i + 2).Is("databases") Then
                r.Add(New Token(TK.Word, "sys_databases")) : UsesSysDatabases = True
                i += 3 : Continue While
            End If
            r.Add(x) : i += 1
        End While
        Return r
    End Function

    Private Shared Function Close(t As List(Of Token), open As Integer) As Integer
        Dim depth = 0
        For i = open To t.Count - 1
            If t(i).Text = "(" Then depth += 1
            If t(i).Text = ")" Then depth -= 1 : If depth = 0 Then Return i
        Next
        Return t.Count - 1
    End Function

    ''' <summary>Index of the first word at parenthesis depth 0, from start; -1 if none.</summary>
    Private Shared Function Find(t As List(Of Token), start As Integer, ParamArray words As String()) As Integer
        Dim depth = 0
        For i = start To t.Count - 1
            If t(i).Text = "(" Then depth += 1
            If t(i).Text = ")" Then depth -= 1
            If depth = 0 AndAlso t(i).Is(words) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>INSERT [INTO] t (A.Col, ...): INTO is added and column qualifiers dropped.</summary>
    Private Function ShapeInsert(t As List(Of Token)) As List(Of Token)
        If Not t(1).Is("INTO") Then t.Insert(1, New Token(TK.Word, "INTO"))
        Dim i = 3
        While i < t.Count AndAlso t(i).Text = "." : i += 2 : End While
        If i < t.Count AndAlso t(i).Text = "(" Then
            Dim e = Close(t, i), j = i + 1
            While j < e
                If t(j).Text = "." Then t.RemoveRange(j - 1, 2) : e -= 2 : Continue While
                j += 1
            End While
        End If
        Return t
    End Function

    ''' <summary>UPDATE x SET ... FROM ... WHERE: when x is one of the FROM tables (by alias or by
    ''' name), that instance becomes SQLite's target "UPDATE table AS alias" and leaves the FROM list.</summary>
    Private Function ShapeUpdate(t As List(Of Token)) As List(Of Token)
        Dim iSet = Find(t, 1, "SET")
        If iSet < 0 Then Return t
        Dim target = t.GetRange(1, iSet - 1)
        Dim iFrom = Find(t, iSet, "FROM")
        Dim iWhere = Find(t, If(iFrom < 0, iSet, iFrom), "WHERE")
        Dim endSet = If(iFrom >= 0, iFrom, If(iWhere >= 0, iWhere, t.Count))
        ' SET a.Col = ... : SQLite wants the bare column name.
        Dim assign As New List(Of Token)
        Dim depth = 0, i = iSet + 1
        While i < endSet
            If t(i).Text = "(" Then depth += 1
            If t(i).Text = ")" Then depth -= 1
            If depth = 0 AndAlso (i = iSet + 1 OrElse t(i - 1).Text = ",") AndAlso i + 3 < endSet AndAlso
               t(i + 1).Text = "." AndAlso t(i + 3).Text = "=" Then i += 2 : Continue While
            assign.Add(t(i)) : i += 1
        End While
        Dim where As List(Of Token) = If(iWhere >= 0, t.GetRange(iWhere + 1, t.Count - iWhere - 1), New List(Of Token))
        Dim r As New List(Of Token) From {t(0)}
        If iFrom < 0 Then
            r.AddRange(target)
            r.Add(t(iSet)) : r.AddRange(assign)
            If iWhere >= 0 Then r.Add(t(iWhere)) : r.AddRange(where)
            Return r
        End If
        ' Split the FROM list at top-level commas.
        Dim items As New List(Of List(Of Token)), cur As New List(Of Token)
        depth = 0
        For j = iFrom + 1 To If(iWhere >= 0, iWhere, t.Count) - 1
            If t(j).Text = "(" Then depth += 1
            If t(j).Text = ")" Then depth -= 1
            If depth = 0 AndAlso t(j).Text = "," Then items.Add(cur) : cur = New List(Of Token) : Continue For
            cur.Add(t(j))
        Next
        items.Add(cur)
        Dim targetName = target.Last().Value
        Dim found = -1, table As Token = Nothing, aliasTok As Token = Nothing, aliasEnd = 0
        For pass = 0 To 1
            For k = 0 To items.Count - 1
                Dim it = items(k)
                Dim a As Token = Nothing, e = 1
                If it.Count > 2 AndAlso it(1).Is("AS") Then
                    a = it(2) : e = 3
                ElseIf it.Count > 1 AndAlso (it(1).Kind = TK.Word OrElse it(1).Kind = TK.Ident) AndAlso Not Boundaries.Contains(it(1).Text) AndAlso Not it(1).Is("FULL") Then
                    a = it(1) : e = 2
                End If
                Dim hit = If(pass = 0, a IsNot Nothing AndAlso a.Value.Equals(targetName, StringComparison.OrdinalIgnoreCase),
                                       it(0).Value.Equals(targetName, StringComparison.OrdinalIgnoreCase))
                If hit Then found = k : table = it(0) : aliasTok = a : aliasEnd = e : Exit For
            Next
            If found >= 0 Then Exit For
        Next
        Dim extraWhere As List(Of Token) = Nothing
        If found >= 0 Then
            Dim it = items(found)
            items.RemoveAt(found)
            Dim iJoin = Find(it, aliasEnd, "JOIN")
            If iJoin >= 0 Then
                ' t a JOIN b ON cond ... : b ... stays in FROM, cond moves to WHERE.
                Dim iOn = Find(it, iJoin, "ON")
                Dim iNext = Find(it, iOn + 1, "JOIN", "INNER", "LEFT", "RIGHT", "CROSS", "FULL")
                If iNext < 0 Then iNext = it.Count
                extraWhere = it.GetRange(iOn + 1, iNext - iOn - 1)
                Dim rest = it.GetRange(iJoin + 1, iOn - iJoin - 1)
                rest.AddRange(it.GetRange(iNext, it.Count - iNext))
                items.Insert(0, rest)
            End If
            r.Add(table)
            If aliasTok IsNot Nothing Then r.Add(New Token(TK.Word, "AS")) : r.Add(aliasTok)
        Else
            r.AddRange(target)
        End If
        r.Add(t(iSet)) : r.AddRange(assign)
        If items.Count > 0 Then
            r.Add(New Token(TK.Word, "FROM"))
            For k = 0 To items.Count - 1
                If k > 0 Then r.Add(New Token(TK.Op, ","))
                r.AddRange(items(k))
            Next
        End If
        If extraWhere IsNot Nothing OrElse iWhere >= 0 Then
            r.Add(New Token(TK.Word, "WHERE"))
            If extraWhere IsNot Nothing Then
                r.Add(New Token(TK.Op, "(")) : r.AddRange(extraWhere) : r.Add(New Token(TK.Op, ")"))
                If iWhere >= 0 Then r.Add(New Token(TK.Word, "AND"))
            End If
            If iWhere >= 0 Then r.Add(New Token(TK.Op, "(")) : r.AddRange(where) : r.Add(New Token(TK.Op, ")"))
        End If
        Return r
    End Function

    Private Shared Function Lit(s As String) As Token
        Return New Token(TK.Str, "'" & s.Replace("'", "''") & "'", s)
    End Function

    ''' <summary>Splits the arguments of a call whose "(" is at open.</summary>
    Private Shared Function Args(t As List(Of Token), open As Integer, close As Integer) As List(Of List(Of Token))
        Dim r As New List(Of List(Of Token)), cur As New List(Of Token), depth = 0
        For i = open + 1 To close - 1
            If t(i).Text = "(" Then depth += 1
            If t(i).Text = ")" Then depth -= 1
            If depth = 0 AndAlso t(i).Text = "," Then r.Add(cur) : cur = New List(Of Token) : Continue For
            cur.Add(t(i))
        Next
        r.Add(cur)
        Return r
    End Function

    Private Function Call_(name As String, parts As IEnumerable(Of List(Of Token))) As List(Of Token)
        Dim r As New List(Of Token) From {New Token(TK.Word, name), New Token(TK.Op, "(")}
        Dim first = True
        For Each p In parts
            If Not first Then r.Add(New Token(TK.Op, ","))
            r.AddRange(p) : first = False
        Next
        r.Add(New Token(TK.Op, ")"))
        Return r
    End Function

    ''' <summary>
    ''' SYSDATETIME maps to the same function as GETDATE, whereas SQL Server returns datetime2 for
    ''' SYSDATETIME, with finer precision than the datetime of GETDATE. ISNULL becomes SQLite's
    ''' ifnull, which returns the replacement value with its own type, while SQL Server converts the
    ''' result to the type of ISNULL's first argument.
    ''' </summary>
    Private Shared ReadOnly Renamed As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"ISNULL", "ifnull"}, {"LEN", "tsql_len"}, {"LEFT", "tsql_left"}, {"RIGHT", "tsql_right"},
        {"CHARINDEX", "tsql_charindex"}, {"SUBSTRING", "tsql_substring"}, {"GETDATE", "tsql_getdate"},
        {"SYSDATETIME", "tsql_getdate"}}

    ''' <summary>Token-by-token translation: functions, TOP, literals, variables.</summary>
    Private Function Generic(t As List(Of Token)) As List(Of Token)
        Dim r As New List(Of Token)
        Dim limits As New Dictionary(Of Integer, String)
        Dim depth = 0, i = 0
        While i < t.Count
            Dim x = t(i)
            Dim nextIsParen = i + 1 < t.Count AndAlso t(i + 1).Text = "("
            If x.Text = "(" Then
                depth += 1 : r.Add(x)
            ElseIf x.Text = ")" Then
                If limits.ContainsKey(depth) Then r.Add(New Token(TK.Word, "LIMIT " & limits(depth))) : limits.Remove(depth)
                depth -= 1 : r.Add(x)
            ElseIf x.Is("SELECT") Then
                r.Add(x)
                If i + 1 < t.Count AndAlso t(i + 1).Is("DISTINCT", "ALL") Then i += 1 : r.Add(t(i))
                If i + 1 < t.Count AndAlso t(i + 1).Is("TOP") Then
                    i += 2
                    If t(i).Text = "(" Then
                        Dim e = Close(t, i)
                        limits(depth) = "(" & String.Join(" ", Generic(t.GetRange(i + 1, e - i - 1)).Select(Function(z) z.Text)) & ")"
                        i = e
                    Else
                        limits(depth) = t(i).Text
                    End If
                    ' PERCENT is skipped, so TOP 10 PERCENT yields LIMIT 10, that is ten rows,
                    ' where SQL Server returns ten percent of the rows.
                    If i + 1 < t.Count AndAlso t(i + 1).Is("PERCENT") Then i += 1
                End If
            ElseIf x.Kind = TK.Word AndAlso nextIsParen AndAlso x.Is("CONVERT", "CAST", "DATEADD", "DATEDIFF", "DATEPART", "YEAR", "MONTH", "DAY") Then
                Dim e = Close(t, i + 1)
                Dim a = Args(t, i + 1, e)
                Dim u = x.Text.ToUpperInvariant()
                Select Case u
                    Case "CONVERT"
                        Dim parts As New List(Of List(Of Token)) From {New List(Of Token) From {Lit(String.Concat(a(0).Select(Function(z) z.Text)))}, Generic(a(1))}
                        If a.Count > 2 Then parts.Add(Generic(a(2)))
                        r.AddRange(Call_("tsql_convert", parts))
                    Case "CAST"
                        Dim iAs = Find(a(0), 0, "AS")
                        Dim typ = String.Concat(a(0).Skip(iAs + 1).Select(Function(z) z.Text))
                        r.AddRange(Call_("tsql_convert", {New List(Of Token) From {Lit(typ)}, Generic(a(0).Take(iAs).ToList())}))
                    Case "YEAR", "MONTH", "DAY"
                        r.AddRange(Call_("tsql_datepart", {New List(Of Token) From {Lit(u)}, Generic(a(0))}))
                    Case Else
                        Dim parts As New List(Of List(Of Token)) From {New List(Of Token) From {Lit(a(0)(0).Value)}}
                        parts.AddRange(a.Skip(1).Select(Function(z) Generic(z)))
                        r.AddRange(Call_("tsql_" & u.ToLowerInvariant(), parts))
                End Select
                i = e
            ElseIf x.Kind = TK.Word AndAlso nextIsParen AndAlso Renamed.ContainsKey(x.Text) Then
                r.Add(New Token(TK.Word, Renamed(x.Text)))
            ElseIf x.Kind = TK.Var Then
                If x.Text.Equals("@@ROWCOUNT", StringComparison.OrdinalIgnoreCase) Then
                    r.Add(New Token(TK.Num, rowCount.ToString()))
                Else
                    If Not vars.ContainsKey(x.Text) Then Throw New TSqlException(137, $"Must declare the scalar variable ""{x.Text}"".", 15)
                    UsedVars.Add(x.Text)
                    Dim other = OtherSide(t, i)
                    ' The text-to-number conversion happens only when the token directly beside
                    ' the comparison operator is a number or a numeric variable. For @s = (1), the
                    ' other side is "(", so @s stays text. SQL Server applies data type precedence
                    ' to the whole expression and converts @s there too.
                    If Not IsNumericVar(x) AndAlso other IsNot Nothing AndAlso (other.Kind = TK.Num OrElse IsNumericVar(other)) Then
                        ' nvarchar compared with a number: SQL Server converts the text to the number.
                        r.AddRange(Call_("tsql_num", {New List(Of Token) From {New Token(TK.Var, ParamName(x.Text))}}))
                    Else
                        r.Add(New Token(TK.Var, ParamName(x.Text)))
                        If other IsNot Nothing AndAlso Not IsNumericVar(x) Then AddCollate(r)
                    End If
                End If
            ElseIf x.Kind = TK.Str Then
                If r.Count > 0 AndAlso r.Last().Is("AS") Then
                    r.Add(New Token(TK.Ident, """" & x.Value.Replace("""", """""") & """", x.Value)) ' AS 'alias'
                ElseIf IsNumericVar(OtherSide(t, i)) Then
                    r.AddRange(Call_("tsql_num", {New List(Of Token) From {x}}))
                Else
                    r.Add(x)
                    If OtherSide(t, i) IsNot Nothing Then AddCollate(r)
                End If
            ElseIf x.Text = "!<" Then
                r.Add(New Token(TK.Op, ">="))
            ElseIf x.Text = "!>" Then
                r.Add(New Token(TK.Op, "<="))
            Else
                r.Add(x)
            End If
            i += 1
        End While
        If limits.ContainsKey(0) Then r.Add(New Token(TK.Word, "LIMIT " & limits(0)))
        Return r
    End Function

    ''' <summary>The operand on the other side when t(i) is compared (=, <, ...); else Nothing.
    ''' Comparisons of texts then follow the server collation even between two values.</summary>
    Private Shared Function OtherSide(t As List(Of Token), i As Integer) As Token
        If i > 1 AndAlso Comparisons.Contains(t(i - 1).Text) Then Return t(i - 2)
        If i + 2 < t.Count AndAlso Comparisons.Contains(t(i + 1).Text) Then Return t(i + 2)
        Return Nothing
    End Function

    Private Function IsNumericVar(x As Token) As Boolean
        If x Is Nothing OrElse x.Kind <> TK.Var OrElse Not vars.ContainsKey(x.Text) Then Return False
        Dim ty = vars(x.Text).TypeName.ToLowerInvariant()
        Return {"int", "float", "real", "decimal", "numeric", "money", "bit"}.Any(Function(n) ty.Contains(n))
    End Function

    Private Shared Sub AddCollate(r As List(Of Token))
        r.Add(New Token(TK.Word, "COLLATE")) : r.Add(New Token(TK.Word, "TSQL"))
    End Sub

    ''' <summary>a + b becomes tsql_add(a, b): text + text joins, anything with a number adds.</summary>
    Private Function RewritePlus(t As List(Of Token)) As List(Of Token)
        Dim items As New List(Of List(Of Token)), i = 0
        While i < t.Count
            If t(i).Text = "(" Then
                Dim e = Close(t, i)
                Dim grp As New List(Of Token) From {t(i)}
                grp.AddRange(RewritePlus(t.GetRange(i + 1, e - i - 1)))
                grp.Add(t(e))
                If items.Count > 0 AndAlso items.Last().Count = 1 AndAlso items.Last()(0).Kind = TK.Word AndAlso Not Boundaries.Contains(items.Last()(0).Text) Then
                    items.Last().AddRange(grp) ' function call
                Else
                    items.Add(grp)
                End If
                i = e + 1
            Else
                items.Add(New List(Of Token) From {t(i)})
                i += 1
            End If
        End While
        Dim k = 1
        While k < items.Count - 1
            If items(k).Count = 1 AndAlso items(k)(0).Text = "+" AndAlso IsOperandEnd(items(k - 1).Last()) Then
                Dim ls = k - 1
                While ls > 0 AndAlso Not IsBoundary(items(ls - 1)) : ls -= 1 : End While
                Dim re = k + 1
                While re < items.Count AndAlso items(re).Count = 1 AndAlso (items(re)(0).Text = "-" OrElse items(re)(0).Text = "+") : re += 1 : End While
                re += 1
                While re < items.Count AndAlso Not IsBoundary(items(re)) AndAlso Not (items(re).Count = 1 AndAlso (items(re)(0).Text = "+" OrElse items(re)(0).Text = "-")) : re += 1 : End While
                Dim call1 = Call_("tsql_add", {items.GetRange(ls, k - ls).SelectMany(Function(z) z).ToList(),
                                               items.GetRange(k + 1, Math.Min(re, items.Count) - k - 1).SelectMany(Function(z) z).ToList()})
                items.RemoveRange(ls, Math.Min(re, items.Count) - ls)
                items.Insert(ls, call1)
                k = ls + 1
            Else
                k += 1
            End If
        End While
        Return items.SelectMany(Function(z) z).ToList()
    End Function

    Private Shared Function IsBoundary(item As List(Of Token)) As Boolean
        If item.Count <> 1 Then Return False
        Dim x = item(0)
        If x.Kind = TK.Op Then Return x.Text = "," OrElse x.Text = ";" OrElse Comparisons.Contains(x.Text) OrElse x.Text = "||"
        Return x.Kind = TK.Word AndAlso (Boundaries.Contains(x.Text) OrElse x.Text.StartsWith("LIMIT "))
    End Function

    Private Shared Function IsOperandEnd(x As Token) As Boolean
        If x.Kind = TK.Op Then Return x.Text = ")"
        If x.Kind = TK.Word Then Return Not Boundaries.Contains(x.Text) OrElse x.Is("END")
        Return True
    End Function
End Class
