' Stand-in for SQL Server, for the development and tests of Sat BelsaRia only (not a product).
' T-SQL: tokenizer, batch parser and interpreter. Control flow (DECLARE, SET, IF/ELSE, WHILE,
' BEGIN/END) runs here; each SELECT/INSERT/UPDATE/DELETE is translated to one SQLite statement
' with the @variables bound as parameters.
Imports System.Text
Imports Microsoft.Data.Sqlite

''' <summary>
''' Parses the whole batch first, then runs it under db.Gate: control flow and variables are handled
''' in .NET, and each data statement, expression or condition goes to SQLite as one command. Batches
''' on one Database therefore run one at a time, while SQL Server runs batches from different
''' sessions concurrently.
''' </summary>
Public Enum TK
    Word
    Ident   ' [quoted] or "quoted" name
    Var     ' @name
    Str     ' 'text' or N'text'
    Num
    Op      ' operators and punctuation
End Enum

Public Class Token
    Public Kind As TK
    Public Text As String   ' as written to SQLite
    Public Value As String  ' name or string contents
    Public Sub New(kind As TK, text As String, Optional value As String = Nothing)
        Me.Kind = kind : Me.Text = text : Me.Value = If(value, text)
    End Sub
    Public Function [Is](ParamArray words As String()) As Boolean
        Return Kind = TK.Word AndAlso words.Any(Function(w) String.Equals(w, Text, StringComparison.OrdinalIgnoreCase))
    End Function
    Public Overrides Function ToString() As String
        Return Text
    End Function
End Class

Public Module Tokenizer
    Public Function Tokenize(sql As String) As List(Of Token)
        Dim r As New List(Of Token), i = 0, n = sql.Length
        While i < n
            Dim c = sql(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso sql(i + 1) = "-"c Then
                While i < n AndAlso sql(i) <> vbLf : i += 1 : End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso sql(i + 1) = "*"c Then
                ' Block comments end at the first closing mark, and an unclosed one silently
                ' swallows the rest of the batch; SQL Server nests block comments and reports a
                ' missing end comment mark as an error.
                Dim e = sql.IndexOf("*/", i + 2)
                i = If(e < 0, n, e + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso sql(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim sb As New StringBuilder
                i += 1
                While True
                    If i >= n Then Throw New TSqlException(105, "Unclosed quotation mark after the character string '" & sb.ToString() & "'.", 15)
                    If sql(i) = "'"c Then
                        If i + 1 < n AndAlso sql(i + 1) = "'"c Then sb.Append("'"c) : i += 2 : Continue While
                        i += 1 : Exit While
                    End If
                    sb.Append(sql(i)) : i += 1
                End While
                r.Add(New Token(TK.Str, "'" & sb.ToString().Replace("'", "''") & "'", sb.ToString()))
            ElseIf c = "["c OrElse c = """"c Then
                Dim close = If(c = "["c, "]"c, """"c)
                ' A bracketed name ends at the first closing bracket, so a doubled ]] is not read
                ' as an escaped bracket as in SQL Server, and an unclosed name runs to the end of
                ' the text instead of raising an error.
                Dim e = sql.IndexOf(close, i + 1)
                If e < 0 Then e = n
                Dim name = sql.Substring(i + 1, e - i - 1)
                r.Add(New Token(TK.Ident, """" & name.Replace("""", """""") & """", name))
                i = e + 1
            ElseIf c = "@"c OrElse Char.IsLetter(c) OrElse c = "_"c OrElse c = "#"c Then
                Dim s = i
                i += 1
                While i < n AndAlso (Char.IsLetterOrDigit(sql(i)) OrElse "_@#$".Contains(sql(i))) : i += 1 : End While
                r.Add(New Token(If(c = "@"c, TK.Var, TK.Word), sql.Substring(s, i - s)))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(sql(i + 1))) Then
                Dim s = i
                While i < n AndAlso (Char.IsDigit(sql(i)) OrElse sql(i) = "."c) : i += 1 : End While
                If i < n AndAlso (sql(i) = "e"c OrElse sql(i) = "E"c) AndAlso i + 1 < n AndAlso (Char.IsDigit(sql(i + 1)) OrElse "+-".Contains(sql(i + 1))) Then
                    i += 2
                    While i < n AndAlso Char.IsDigit(sql(i)) : i += 1 : End While
                End If
                r.Add(New Token(TK.Num, sql.Substring(s, i - s)))
            ElseIf "<>!".Contains(c) Then
                ' SQL Server accepts "< =" and "> =" with blanks in between, as the program writes them.
                Dim j = i + 1
                While j < n AndAlso (sql(j) = " "c OrElse sql(j) = vbTab) : j += 1 : End While
                If j < n AndAlso sql(j) = "="c Then
                    r.Add(New Token(TK.Op, c & "=")) : i = j + 1
                ElseIf i + 1 < n AndAlso ((c = "<"c AndAlso sql(i + 1) = ">"c) OrElse (c = "!"c AndAlso "<>".Contains(sql(i + 1)))) Then
                    r.Add(New Token(TK.Op, c & sql(i + 1))) : i += 2
                Else
                    r.Add(New Token(TK.Op, c.ToString())) : i += 1
                End If
            ElseIf c = "|"c AndAlso i + 1 < n AndAlso sql(i + 1) = "|"c Then
                r.Add(New Token(TK.Op, "||")) : i += 2
            Else
                r.Add(New Token(TK.Op, c.ToString())) : i += 1
            End If
        End While
        Return r
    End Function
End Module

''' <summary>One statement of a batch.</summary>
Public Class Stmt
    Public Kind As String         ' DECLARE SET IF WHILE BLOCK SQL EXEC NOP RETURN BREAK CONTINUE
    Public SqlKind As String      ' SELECT INSERT UPDATE DELETE
    Public Toks As List(Of Token) ' the statement, SET expression, or IF/WHILE condition
    Public VarName As String
    Public Decls As New List(Of (Name As String, Type As String, Init As List(Of Token)))
    Public Body, ElseBody As Stmt
    Public Children As New List(Of Stmt)
End Class

Public Class BatchParser
    Private ReadOnly t As List(Of Token)
    Private p As Integer
    Private Shared ReadOnly StartWords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
        "SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "ELSE", "WHILE", "BEGIN", "END",
        "EXEC", "EXECUTE", "PRINT", "RETURN", "BREAK", "CONTINUE", "USE", "CREATE", "DROP", "ALTER", "TRUNCATE", "GO"}

    Public Sub New(sql As String)
        t = Tokenize(sql)
    End Sub

    Public Function ParseAll() As List(Of Stmt)
        Dim r As New List(Of Stmt)
        While True
            Dim s = ParseStatement()
            If s Is Nothing Then Exit While
            r.Add(s)
        End While
        Return r
    End Function

    Private Function Peek(Optional k As Integer = 0) As Token
        Return If(p + k < t.Count, t(p + k), New Token(TK.Op, ""))
    End Function

    Private Function SyntaxError(near As Token) As TSqlException
        Return New TSqlException(102, $"Incorrect syntax near '{near.Value}'.", 15)
    End Function

    ''' <summary>Reads tokens up to the start of the next statement (outside parentheses and CASE).</summary>
    Private Function ReadClause(kind As String, Optional includeFirst As Boolean = False) As List(Of Token)
        Dim r As New List(Of Token), depth = 0, caseDepth = 0
        Dim allowSet = kind = "UPDATE", allowSelect = kind = "INSERT"
        If includeFirst Then r.Add(t(p)) : p += 1
        While p < t.Count
            Dim x = t(p)
            If depth = 0 AndAlso caseDepth = 0 Then
                If x.Text = ";" Then Exit While
                If x.Kind = TK.Word AndAlso StartWords.Contains(x.Text) Then
                    If x.Is("SET") AndAlso allowSet Then
                        allowSet = False
                    ElseIf x.Is("SELECT") AndAlso (allowSelect OrElse (r.Count > 0 AndAlso r.Last().Is("UNION", "ALL", "EXCEPT", "INTERSECT"))) Then
                        allowSelect = False
                    Else
                        Exit While
                    End If
                End If
            End If
            If x.Text = "(" Then depth += 1
            If x.Text = ")" Then depth -= 1
            If x.Is("CASE") Then caseDepth += 1
            If x.Is("END") AndAlso caseDepth > 0 Then caseDepth -= 1
            If x.Is("VALUES") Then allowSelect = False
            r.Add(x) : p += 1
        End While
        Return r
    End Function

    Private Function ReadType() As String
        Dim s = Peek().Value
        p += 1
        If Peek().Text = "(" Then
            s &= "("
            p += 1
            While p < t.Count AndAlso Peek().Text <> ")" : s &= Peek().Text : p += 1 : End While
            s &= ")"
            p += 1
        End If
        Return s
    End Function

    Public Function ParseStatement() As Stmt
        While p < t.Count AndAlso t(p).Text = ";" : p += 1 : End While
        If p >= t.Count Then Return Nothing
        Dim x = t(p)
        If x.Kind <> TK.Word Then Throw SyntaxError(x)
        Dim s As New Stmt
        Select Case x.Text.ToUpperInvariant()
            Case "DECLARE"
                s.Kind = "DECLARE"
                p += 1
                Do
                    If Peek().Kind <> TK.Var Then Throw SyntaxError(Peek())
                    Dim name = Peek().Text
                    p += 1
                    If Peek().Is("AS") Then p += 1
                    Dim typ = ReadType()
                    Dim init As List(Of Token) = Nothing
                    If Peek().Text = "=" Then p += 1 : init = ReadClause("EXPR")
                    s.Decls.Add((name, typ, init))
                    If Peek().Text <> "," Then Exit Do
                    p += 1
                Loop
            Case "SET"
                p += 1
                If Peek().Kind = TK.Var AndAlso Peek(1).Text = "=" Then
                    s.Kind = "SET" : s.VarName = Peek().Text
                    p += 2
                    s.Toks = ReadClause("EXPR")
                Else
                    ' SET options such as NOCOUNT are read and then ignored, while SQL Server
                    ' applies them to the session.
                    s.Kind = "NOP" : ReadClause("SETOPTION") ' SET NOCOUNT ON and the like
                End If
            Case "IF", "WHILE"
                s.Kind = x.Text.ToUpperInvariant()
                p += 1
                s.Toks = ReadClause("COND")
                s.Body = ParseStatement()
                If s.Body Is Nothing Then Throw SyntaxError(x)
                While p < t.Count AndAlso t(p).Text = ";" : p += 1 : End While
                If s.Kind = "IF" AndAlso Peek().Is("ELSE") Then
                    p += 1
                    s.ElseBody = ParseStatement()
                End If
            Case "BEGIN"
                p += 1
                If Peek().Is("TRAN", "TRANSACTION") Then
                    ' BEGIN TRAN starts no transaction here, unlike SQL Server.
                    s.Kind = "NOP" : ReadClause("X")
                Else
                    s.Kind = "BLOCK"
                    While True
                        While p < t.Count AndAlso t(p).Text = ";" : p += 1 : End While
                        If p >= t.Count Then Throw New TSqlException(102, "Incorrect syntax near 'BEGIN'. Missing END.", 15)
                        If Peek().Is("END") Then p += 1 : Exit While
                        s.Children.Add(ParseStatement())
                    End While
                End If
            Case "SELECT", "INSERT", "UPDATE", "DELETE"
                s.Kind = "SQL" : s.SqlKind = x.Text.ToUpperInvariant()
                s.Toks = ReadClause(s.SqlKind, True)
            Case "EXEC", "EXECUTE"
                s.Kind = "EXEC"
                p += 1
                s.Toks = ReadClause("EXEC")
            Case "RETURN", "BREAK", "CONTINUE"
                s.Kind = x.Text.ToUpperInvariant() : p += 1
            Case "PRINT", "USE", "COMMIT", "ROLLBACK"
                ' PRINT sends no message and USE switches no database. COMMIT and ROLLBACK do
                ' nothing, so changes made before a ROLLBACK are kept, while SQL Server undoes the
                ' open transaction.
                s.Kind = "NOP" : ReadClause("X", True)
            Case Else
                ' CREATE, DROP, ALTER and TRUNCATE end a clause but raise error 102 when they
                ' start a statement, whereas SQL Server runs such statements.
                Throw SyntaxError(x)
        End Select
        Return s
    End Function
End Class

Public Class Variable
    Public TypeName As String
    Public Value As Object
End Class

Public Class ColumnInfo
    Public Name As String
    Public Type As String      ' int bigint bit float decimal datetime nvarchar
    Public Length As Integer   ' nvarchar: characters, -1 for max
    Public Precision As Byte = 18, Scale As Byte
End Class

Public Class ResultSet
    Public Columns As New List(Of ColumnInfo)
    Public Rows As New List(Of Object())
End Class

''' <summary>End of one statement: the DONE/DONEINPROC token to send.</summary>
Public Class DoneInfo
    Public CurCmd As UShort
    Public Count As Long
End Class

''' <summary>Runs one batch on one database. Events receives result sets and DONE infos in order.</summary>
Public Class Interpreter
    Private ReadOnly db As Database
    Public ReadOnly Vars As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly Events As New List(Of Object)
    Private rowCount As Long
    Public Shared Trace As Boolean = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE") = "1"

    Public Sub New(db As Database)
        Me.db = db
    End Sub

    Public Sub Run(sql As String)
        Dim stmts = New BatchParser(sql).ParseAll()
        SyncLock db.Gate
            For Each s In stmts
                If RunStmt(s) = "RETURN" Then Exit For
            Next
        End SyncLock
    End Sub

    ''' <summary>Returns "", "BREAK", "CONTINUE" or "RETURN".</summary>
    Private Function RunStmt(s As Stmt) As String
        Select Case s.Kind
            Case "DECLARE"
                For Each d In s.Decls
                    If Vars.ContainsKey(d.Name) Then Throw New TSqlException(134, $"The variable name '{d.Name}' has already been declared. Variable names must be unique within a query batch or stored procedure.", 15)
                    Vars(d.Name) = New Variable With {.TypeName = d.Type}
                    If d.Init IsNot Nothing Then Vars(d.Name).Value = ConvertTo(d.Type, Evaluate(d.Init))
                Next
            Case "SET"
                Dim v = GetVar(s.VarName)
                v.Value = ConvertTo(v.TypeName, Evaluate(s.Toks))
            Case "IF"
                If IsTrue(s.Toks) Then
                    Return RunStmt(s.Body)
                ElseIf s.ElseBody IsNot Nothing Then
                    Return RunStmt(s.ElseBody)
                End If
            Case "WHILE"
                Dim guard = 0
                While IsTrue(s.Toks)
                    guard += 1
                    ' SQL Server puts no cap on loop passes, but here the pass after one million
                    ' raises error 50000.
                    If guard > 1000000 Then Throw New TSqlException(50000, "WHILE loop ran too long in the stand-in.")
                    Dim r = RunStmt(s.Body)
                    If r = "BREAK" Then Exit While
                    If r = "RETURN" Then Return r
                End While
            Case "BLOCK"
                For Each c In s.Children
                    Dim r = RunStmt(c)
                    If r <> "" Then Return r
                Next
            Case "SQL"
                RunSql(s)
            Case "EXEC"
                Dim name = If(s.Toks.Count > 0, s.Toks(0).Value, "")
                ' Only sp_updatestats is accepted, and it does nothing here, while SQL Server
                ' updates statistics. Any other name gives error 2812, even for procedures SQL
                ' Server would find and run.
                If Not name.Equals("sp_updatestats", StringComparison.OrdinalIgnoreCase) Then
                    Throw New TSqlException(2812, $"Could not find stored procedure '{name}'.")
                End If
            Case "RETURN", "BREAK", "CONTINUE"
                Return s.Kind
        End Select
        Return ""
    End Function

    Private Function GetVar(name As String) As Variable
        Dim v As Variable = Nothing
        If Not Vars.TryGetValue(name, v) Then Throw New TSqlException(137, $"Must declare the scalar variable ""{name}"".", 15)
        Return v
    End Function

    Private Function IsTrue(cond As List(Of Token)) As Boolean
        Dim wrapped As New List(Of Token) From {New Token(TK.Word, "CASE"), New Token(TK.Word, "WHEN")}
        wrapped.AddRange(cond)
        wrapped.AddRange(Tokenize("THEN 1 ELSE 0 END"))
        Return CLng(Evaluate(wrapped)) = 1
    End Function

    ''' <summary>Evaluates an expression (which may hold a subquery) to a value.</summary>
    Private Function Evaluate(expr As List(Of Token)) As Object
        Dim toks As New List(Of Token) From {New Token(TK.Word, "SELECT")}
        toks.AddRange(expr)
        Using cmd = Prepare(toks, "SELECT")
            Dim r = cmd.ExecuteScalar()
            Return If(TypeOf r Is DBNull, Nothing, r)
        End Using
    End Function

    Private Function Prepare(toks As List(Of Token), kind As String) As SqliteCommand
        Dim tr As New Translator(Vars, rowCount)
        Dim sql = tr.Translate(toks, kind)
        If tr.UsesSysDatabases Then FillSysDatabases()
        Dim cmd = db.Conn.CreateCommand()
        cmd.CommandText = sql
        If Trace Then Console.WriteLine("  sqlite: " & sql & "  -- " & String.Join(", ", tr.UsedVars.Select(Function(n) n & "=" & If(Vars(n).Value, "NULL").ToString())))
        For Each name In tr.UsedVars
            Dim v = GetVar(name)
            cmd.Parameters.AddWithValue(Translator.ParamName(name), If(v.Value, DBNull.Value))
        Next
        Return cmd
    End Function

    Private Sub FillSysDatabases()
        Dim names = SystemNames.Concat(UserDatabaseNames()).ToList()
        Dim sb As New StringBuilder("CREATE TEMP TABLE IF NOT EXISTS sys_databases (name NVARCHAR_128 COLLATE TSQL, database_id INT, state_desc NVARCHAR_60 COLLATE TSQL); DELETE FROM temp.sys_databases;")
        For i = 0 To names.Count - 1
            sb.Append($"INSERT INTO temp.sys_databases VALUES ('{names(i).Replace("'", "''")}', {i + 1}, 'ONLINE');")
        Next
        Using cmd = db.Conn.CreateCommand()
            cmd.CommandText = sb.ToString()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub RunSql(s As Stmt)
        Using cmd = Prepare(s.Toks, s.SqlKind)
            If s.SqlKind = "SELECT" Then
                Dim rs = ReadResult(cmd)
                Events.Add(rs)
                rowCount = rs.Rows.Count
                Events.Add(New DoneInfo With {.CurCmd = &HC1, .Count = rowCount})
            Else
                rowCount = cmd.ExecuteNonQuery()
                Dim cur As UShort = If(s.SqlKind = "INSERT", &HC3US, If(s.SqlKind = "DELETE", &HC4US, &HC5US))
                Events.Add(New DoneInfo With {.CurCmd = cur, .Count = rowCount})
            End If
        End Using
    End Sub

    Private Function ReadResult(cmd As SqliteCommand) As ResultSet
        Dim rs As New ResultSet
        Using r = cmd.ExecuteReader()
            Dim decl(r.FieldCount - 1) As String
            For i = 0 To r.FieldCount - 1
                Try
                    decl(i) = r.GetDataTypeName(i).ToUpperInvariant()
                Catch
                    decl(i) = ""
                End Try
            Next
            While r.Read()
                Dim row(r.FieldCount - 1) As Object
                For i = 0 To r.FieldCount - 1
                    row(i) = If(r.IsDBNull(i), Nothing, r.GetValue(i))
                Next
                rs.Rows.Add(row)
            End While
            For i = 0 To r.FieldCount - 1
                Dim col = i
                rs.Columns.Add(Describe(r.GetName(i), decl(i), rs.Rows.Select(Function(x) x(col)).Where(Function(x) x IsNot Nothing).ToList()))
            Next
        End Using
        Return rs
    End Function

    ''' <summary>The column's type: the declared schema type for a table column, else one that
    ''' fits the values of the expression.</summary>
    Private Function Describe(name As String, decl As String, values As List(Of Object)) As ColumnInfo
        Dim c As New ColumnInfo With {.Name = name}
        ' An expression without alias has no name in SQL Server.
        If Not RegularExpressions.Regex.IsMatch(name, "^[@#A-Za-z_][\w@#$ ]*$") OrElse
           (name.StartsWith("@") AndAlso name = Translator.ParamName(name) AndAlso Vars.ContainsKey(name)) Then c.Name = ""
        Select Case True
            Case decl = "INT" OrElse decl = "SMALLINT" OrElse decl = "TINYINT" : c.Type = "int"
            Case decl = "BIGINT" : c.Type = "bigint"
            Case decl = "BIT" : c.Type = "bit"
            Case decl = "FLOAT" : c.Type = "float"
            Case decl = "DATETIME_TEXT" OrElse decl = "DATE_TEXT" : c.Type = "datetime"
            Case decl.StartsWith("DECIMAL_")
                Dim ps = decl.Split("_"c)
                c.Type = "decimal" : c.Precision = CByte(ps(1)) : c.Scale = CByte(ps(2))
            Case decl.StartsWith("NVARCHAR_")
                c.Type = "nvarchar"
                c.Length = If(decl = "NVARCHAR_MAX", -1, CInt(decl.Substring(9)))
            ' A computed column's type is guessed from the non-null values returned, and an empty
            ' result reports int. SQL Server derives the type from the expression, whatever the
            ' rows hold.
            Case values.Count = 0 : c.Type = "int"
            Case values.All(Function(v) TypeOf v Is Long)
                c.Type = If(values.All(Function(v) CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue), "int", "bigint")
            Case values.All(Function(v) TypeOf v Is Long OrElse TypeOf v Is Double) : c.Type = "float"
            Case values.All(Function(v) TypeOf v Is String AndAlso RegularExpressions.Regex.IsMatch(CStr(v), "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}$"))
                c.Type = "datetime"
            Case Else
                c.Type = "nvarchar" : c.Length = 4000
        End Select
        If c.Type = "nvarchar" AndAlso c.Length >= 0 Then
            Dim longest = values.Select(Function(v) CStr(ToText(v)).Length).DefaultIfEmpty(0).Max()
            If longest > 4000 Then c.Length = -1 Else If longest > c.Length Then c.Length = longest
        End If
        Return c
    End Function
End Class
