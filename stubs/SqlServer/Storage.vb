' Stand-in for SQL Server, for the development and tests of Sat BelsaRia only (not a product).
' Storage: each database is one SQLite file; T-SQL types, conversions and comparisons are
' imitated with SQLite declared types, functions, one collation and a few triggers.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Microsoft.Data.Sqlite

''' <summary>An error to hand to the client as a TDS ERROR token (SqlException there).</summary>
Public Class TSqlException
    Inherits Exception
    Public ReadOnly Number As Integer
    Public ReadOnly Severity As Byte
    Public Sub New(number As Integer, message As String, Optional severity As Byte = 16)
        MyBase.New(message)
        Me.Number = number
        Me.Severity = severity
    End Sub
End Class

''' <summary>Value conversions as SQL Server does them.</summary>
Public Module Conv
    Public ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Public ReadOnly BaseDate As New DateTime(1900, 1, 1)

    ''' <summary>Reads yyyy-MM-dd, yyyyMMdd or yyyy/MM/dd, optionally followed by a space or T and
    ''' HH:mm[:ss[.fffffff]]. Nothing else is a date here.</summary>
    Public Function TryParseDate(s As String, ByRef result As DateTime) As Boolean
        If s Is Nothing Then Return False
        s = s.Trim()
        If s.Length < 8 OrElse Not Char.IsDigit(s(0)) Then Return False
        Dim y, mo, d, pos As Integer
        ' Only these numeric layouts parse. SQL Server also reads forms such as "01/02/2020" or
        ' month names, which fail here with error 241.
        If s.Length >= 10 AndAlso (s(4) = "-"c OrElse s(4) = "/"c) AndAlso s(7) = s(4) Then
            If Not (Int(s, 0, 4, y) AndAlso Int(s, 5, 2, mo) AndAlso Int(s, 8, 2, d)) Then Return False
            pos = 10
        ElseIf Int(s, 0, 4, y) AndAlso Int(s, 4, 2, mo) AndAlso Int(s, 6, 2, d) Then
            pos = 8
        Else
            Return False
        End If
        If y < 1753 OrElse mo < 1 OrElse mo > 12 OrElse d < 1 OrElse d > DateTime.DaysInMonth(y, mo) Then Return False
        Dim h, mi, se As Integer, frac As Double
        If pos < s.Length Then
            If s(pos) <> " "c AndAlso s(pos) <> "T"c Then Return False
            Dim t = s.Substring(pos + 1).Trim()
            Dim parts = t.Split(":"c)
            If parts.Length < 2 OrElse parts.Length > 3 Then Return False
            If Not (Int(parts(0), 0, parts(0).Length, h) AndAlso Int(parts(1), 0, parts(1).Length, mi)) Then Return False
            If parts.Length = 3 Then
                Dim sec = parts(2).Split("."c)
                If sec.Length > 2 OrElse Not Int(sec(0), 0, sec(0).Length, se) Then Return False
                If sec.Length = 2 Then
                    If sec(1).Length = 0 OrElse Not sec(1).All(AddressOf Char.IsDigit) Then Return False
                    frac = Double.Parse("0." & sec(1), Inv)
                End If
            End If
            If h > 23 OrElse mi > 59 OrElse se > 59 Then Return False
        End If
        ' Fractions are rounded to the nearest millisecond. SQL Server datetime rounds to .000,
        ' .003 or .007, so "10:00:00.001" keeps .001 here but reads back as .000 there.
        result = New DateTime(y, mo, d, h, mi, se).AddMilliseconds(Math.Round(frac * 1000))
        Return True
    End Function

    Private Function Int(s As String, start As Integer, len As Integer, ByRef v As Integer) As Boolean
        If len < 1 OrElse start + len > s.Length Then Return False
        v = 0
        For i = start To start + len - 1
            If Not Char.IsDigit(s(i)) Then Return False
            v = v * 10 + AscW(s(i)) - 48
        Next
        Return True
    End Function

    ''' <summary>The one stored form of a datetime: sorts and compares in time order.</summary>
    Public Function Canonical(d As DateTime) As String
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", Inv)
    End Function

    Public Function IsNull(v As Object) As Boolean
        Return v Is Nothing OrElse TypeOf v Is DBNull
    End Function

    Public Function ToDate(v As Object) As Object
        If IsNull(v) Then Return Nothing
        If TypeOf v Is DateTime Then Return Canonical(CDate(v))
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return Canonical(BaseDate.AddDays(Convert.ToDouble(v)))
        Dim s = Convert.ToString(v, Inv)
        If s.Trim() = "" Then Return Canonical(BaseDate)
        Dim d As DateTime
        If Not TryParseDate(s, d) Then Throw New TSqlException(241, "Conversion failed when converting date and/or time from character string.")
        Return Canonical(d)
    End Function

    Public Function ToLong(v As Object, typeName As String) As Object
        If IsNull(v) Then Return Nothing
        If TypeOf v Is Long Then Return v
        If TypeOf v Is Double Then Return CLng(Math.Truncate(CDbl(v)))
        Dim s = Convert.ToString(v, Inv).Trim()
        If s = "" Then Return 0L
        Dim r As Long
        If Long.TryParse(s, NumberStyles.AllowLeadingSign, Inv, r) Then Return r
        Throw New TSqlException(245, $"Conversion failed when converting the nvarchar value '{v}' to data type {typeName}.")
    End Function

    Public Function ToDouble(v As Object) As Object
        If IsNull(v) Then Return Nothing
        If TypeOf v Is Long OrElse TypeOf v Is Double Then Return Convert.ToDouble(v)
        Dim r As Double
        If Double.TryParse(Convert.ToString(v, Inv).Trim(), NumberStyles.Float, Inv, r) Then Return r
        Throw New TSqlException(8114, $"Error converting data type nvarchar to numeric.")
    End Function

    Public Function ToText(v As Object) As Object
        If IsNull(v) Then Return Nothing
        ' A float becomes its round-trip text, so 1234567.0 gives "1234567". SQL Server's default
        ' CONVERT of a float keeps at most six digits and gives "1.23457e+006".
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", Inv)
        If TypeOf v Is Byte() Then Return Encoding.Unicode.GetString(CType(v, Byte()))
        Return Convert.ToString(v, Inv)
    End Function

    ''' <summary>Converts to a T-SQL type given by name, e.g. "int", "nvarchar(10)", "datetime".</summary>
    Public Function ConvertTo(typeName As String, v As Object, Optional style As Integer = -1) As Object
        Dim t = typeName.Trim().ToLowerInvariant()
        Dim len = -1
        Dim p = t.IndexOf("("c)
        If p > 0 Then
            Dim inner = t.Substring(p + 1).TrimEnd(")"c).Split(","c)(0).Trim()
            If inner <> "max" Then Integer.TryParse(inner, len)
            t = t.Substring(0, p).Trim()
        End If
        Select Case t
            Case "int", "bigint", "smallint", "tinyint" : Return ToLong(v, t)
            Case "bit"
                Dim n = ToLong(v, t) : Return If(n Is Nothing, Nothing, CObj(If(CLng(n) <> 0, 1L, 0L)))
            Case "float", "real" : Return ToDouble(v)
            Case "decimal", "numeric", "money", "smallmoney"
                Dim n = ToDouble(v)
                If n Is Nothing Then Return Nothing
                Dim scale = If(t.EndsWith("money"), 4, 0)
                If p > 0 Then
                    Dim parts = typeName.Substring(typeName.IndexOf("("c) + 1).TrimEnd(")"c).Split(","c)
                    If parts.Length > 1 Then Integer.TryParse(parts(1).Trim(), scale)
                End If
                ' There is no precision check. SQL Server raises an arithmetic overflow when the
                ' value has more integer digits than the precision allows; this stub only rounds
                ' to the scale.
                Return Math.Round(CDbl(n), scale, MidpointRounding.AwayFromZero)
            Case "datetime", "smalldatetime", "datetime2"
                ' The style is ignored for dates. In SQL Server, CONVERT(datetime, '31/12/2020',
                ' 103) reads the day first; here that string fails with 241.
                If TypeOf v Is String AndAlso style >= 0 Then Return ToDate(v)
                Return ToDate(v)
            Case "date"
                Dim d = ToDate(v) : Return If(d Is Nothing, Nothing, CObj(CStr(d).Substring(0, 10)))
            Case Else ' character types
                Dim s = ToText(v)
                If s Is Nothing Then Return Nothing
                Dim str = CStr(s)
                If style >= 0 Then
                    Dim d As DateTime
                    If TryParseDate(str, d) Then
                        Select Case style
                            Case 103 : str = d.ToString("dd/MM/yyyy", Inv)
                            Case 112 : str = d.ToString("yyyyMMdd", Inv)
                            Case 108 : str = d.ToString("HH:mm:ss", Inv)
                            Case 120, 20 : str = d.ToString("yyyy-MM-dd HH:mm:ss", Inv)
                            Case 23 : str = d.ToString("yyyy-MM-dd", Inv)
                            Case Else : str = Canonical(d)
                        End Select
                    End If
                End If
                If len < 0 AndAlso p < 0 Then len = 30 ' CONVERT(varchar, x) is varchar(30)
                If len >= 0 AndAlso str.Length > len Then str = str.Substring(0, len)
                Return str
        End Select
    End Function

    ''' <summary>The server collation: case-insensitive, trailing blanks ignored; two texts that
    ''' both read as dates compare as dates (datetime columns are stored as text).</summary>
    Public Function Collate(a As String, b As String) As Integer
        Dim da, db As DateTime
        ' Any two texts that parse as dates compare by time, even in varchar columns, where SQL
        ' Server compares them as text.
        If a.Length >= 8 AndAlso b.Length >= 8 AndAlso Char.IsDigit(a(0)) AndAlso Char.IsDigit(b(0)) AndAlso
           TryParseDate(a, da) AndAlso TryParseDate(b, db) Then Return da.CompareTo(db)
        Return String.Compare(a.TrimEnd(" "c), b.TrimEnd(" "c), Inv, CompareOptions.IgnoreCase)
    End Function
End Module

''' <summary>One database: a SQLite connection used by one batch at a time.</summary>
Public Class Database
    Public ReadOnly Name As String
    Public ReadOnly Conn As SqliteConnection
    Public ReadOnly Gate As New Object
    <ThreadStatic> Public Shared FunctionError As TSqlException

    Public Sub New(name As String, dataSource As String)
        Me.Name = name
        Conn = New SqliteConnection("Data Source=" & dataSource)
        Conn.Open()
        RegisterFunctions(Conn)
    End Sub

    Private Shared Sub Fn(c As SqliteConnection, name As String, f As Func(Of Object(), Object))
        c.CreateFunction(Of Object)(name, Function(args As Object()) As Object
                                              Dim args2 = args.Select(Function(a) If(TypeOf a Is DBNull, Nothing, a)).ToArray()
                                              Try
                                                  Return If(f(args2), DBNull.Value)
                                              Catch ex As TSqlException
                                                  FunctionError = ex ' SQLite keeps only the message
                                                  Throw
                                              End Try
                                          End Function, False)
    End Sub

    Private Shared Function Str(v As Object) As String
        Return CStr(ToText(v))
    End Function

    Public Shared Sub RegisterFunctions(c As SqliteConnection)
        c.CreateCollation("TSQL", AddressOf Collate)
        Fn(c, "tsql_convert", Function(a) ConvertTo(Str(a(0)), a(1), If(a.Length > 2 AndAlso a(2) IsNot Nothing, CInt(ToLong(a(2), "int")), -1)))
        Fn(c, "tsql_store", Function(a) ConvertTo(Str(a(0)), a(1)))
        Fn(c, "tsql_num", Function(a) If(TypeOf a(0) Is String, Numeric(CStr(a(0))), a(0)))
        Fn(c, "tsql_getdate", Function(a) Canonical(DateTime.Now))
        Fn(c, "tsql_len", Function(a) If(a(0) Is Nothing, Nothing, CObj(CLng(Str(a(0)).TrimEnd(" "c).Length))))
        Fn(c, "tsql_left", Function(a)
                               If a(0) Is Nothing OrElse a(1) Is Nothing Then Return Nothing
                               Dim s = Str(a(0)), n = CInt(ToLong(a(1), "int"))
                               If n < 0 Then Throw New TSqlException(536, "Invalid length parameter passed to the left function.")
                               Return s.Substring(0, Math.Min(n, s.Length))
                           End Function)
        Fn(c, "tsql_right", Function(a)
                                If a(0) Is Nothing OrElse a(1) Is Nothing Then Return Nothing
                                Dim s = Str(a(0)), n = CInt(ToLong(a(1), "int"))
                                If n < 0 Then Throw New TSqlException(536, "Invalid length parameter passed to the right function.")
                                Return s.Substring(s.Length - Math.Min(n, s.Length))
                            End Function)
        Fn(c, "tsql_charindex", Function(a)
                                    If a(0) Is Nothing OrElse a(1) Is Nothing Then Return Nothing
                                    Dim start = If(a.Length > 2 AndAlso a(2) IsNot Nothing, Math.Max(1, CInt(ToLong(a(2), "int"))), 1)
                                    Dim s = Str(a(1))
                                    If start > s.Length Then Return 0L
                                    Return CLng(s.IndexOf(Str(a(0)), start - 1, StringComparison.OrdinalIgnoreCase) + 1)
                                End Function)
        Fn(c, "tsql_substring", Function(a)
                                    If a(0) Is Nothing OrElse a(1) Is Nothing OrElse a(2) Is Nothing Then Return Nothing
                                    Dim s = Str(a(0)), st = CLng(ToLong(a(1), "int")), n = CLng(ToLong(a(2), "int"))
                                    ' A negative length gives "" here, while SQL Server raises an
                                    ' invalid length error for SUBSTRING.
                                    Dim e = Math.Min(st + n, s.Length + 1) : st = Math.Max(st, 1)
                                    If e <= st Then Return ""
                                    Return s.Substring(CInt(st - 1), CInt(e - st))
                                End Function)
        Fn(c, "tsql_add", Function(a)
                              If a(0) Is Nothing OrElse a(1) Is Nothing Then Return Nothing
                              If TypeOf a(0) Is String AndAlso TypeOf a(1) Is String Then Return CStr(a(0)) & CStr(a(1))
                              ' A string next to a number may become a double here, so '1.5' + 1
                              ' gives 2.5. SQL Server converts the string to int and fails.
                              Dim x = If(TypeOf a(0) Is String, Numeric(CStr(a(0))), a(0))
                              Dim y = If(TypeOf a(1) Is String, Numeric(CStr(a(1))), a(1))
                              If TypeOf x Is Long AndAlso TypeOf y Is Long Then Return CLng(x) + CLng(y)
                              Return Convert.ToDouble(x) + Convert.ToDouble(y)
                          End Function)
        Fn(c, "tsql_dateadd", Function(a)
                                  If a(1) Is Nothing OrElse a(2) Is Nothing Then Return Nothing
                                  Dim d = DateTime.Parse(CStr(ToDate(a(2))), Inv)
                                  Dim n = CInt(ToLong(a(1), "int"))
                                  Select Case Str(a(0)).ToLowerInvariant()
                                      Case "year", "yy", "yyyy" : d = d.AddYears(n)
                                      Case "month", "mm", "m" : d = d.AddMonths(n)
                                      Case "day", "dd", "d", "dayofyear", "dy", "y" : d = d.AddDays(n)
                                      Case "week", "wk", "ww" : d = d.AddDays(7 * n)
                                      Case "hour", "hh" : d = d.AddHours(n)
                                      Case "minute", "mi", "n" : d = d.AddMinutes(n)
                                      Case "second", "ss", "s" : d = d.AddSeconds(n)
                                      ' An unlisted datepart, such as quarter, is added as
                                      ' milliseconds here. SQL Server adds quarters and rejects a
                                      ' name it does not know.
                                      Case Else : d = d.AddMilliseconds(n)
                                  End Select
                                  Return Canonical(d)
                              End Function)
        Fn(c, "tsql_datediff", Function(a)
                                   If a(1) Is Nothing OrElse a(2) Is Nothing Then Return Nothing
                                   Dim d1 = DateTime.Parse(CStr(ToDate(a(1))), Inv), d2 = DateTime.Parse(CStr(ToDate(a(2))), Inv)
                                   Select Case Str(a(0)).ToLowerInvariant()
                                       Case "year", "yy", "yyyy" : Return CLng(d2.Year - d1.Year)
                                       Case "month", "mm", "m" : Return CLng((d2.Year - d1.Year) * 12 + d2.Month - d1.Month)
                                       Case "day", "dd", "d" : Return CLng((d2.Date - d1.Date).TotalDays)
                                       Case "hour", "hh" : Return CLng((d2.Date.AddHours(d2.Hour) - d1.Date.AddHours(d1.Hour)).TotalHours)
                                       ' Minutes and seconds count whole elapsed units, so
                                       ' 10:00:59 to 10:01:00 gives 0. SQL Server counts the
                                       ' boundaries crossed and gives 1. Week, quarter and other
                                       ' unlisted parts fall through to milliseconds.
                                       Case "minute", "mi", "n" : Return CLng(Math.Floor((d2 - d1).TotalMinutes))
                                       Case "second", "ss", "s" : Return CLng(Math.Floor((d2 - d1).TotalSeconds))
                                       Case Else : Return CLng((d2 - d1).TotalMilliseconds)
                                   End Select
                               End Function)
        Fn(c, "tsql_datepart", Function(a)
                                   If a(1) Is Nothing Then Return Nothing
                                   Dim d = DateTime.Parse(CStr(ToDate(a(1))), Inv)
                                   Select Case Str(a(0)).ToLowerInvariant()
                                       Case "year", "yy", "yyyy" : Return CLng(d.Year)
                                       Case "month", "mm", "m" : Return CLng(d.Month)
                                       Case "hour", "hh" : Return CLng(d.Hour)
                                       Case "minute", "mi", "n" : Return CLng(d.Minute)
                                       Case "second", "ss", "s" : Return CLng(d.Second)
                                       ' Every part not listed, including weekday, dayofyear and
                                       ' quarter, returns the day of the month here.
                                       Case Else : Return CLng(d.Day)
                                   End Select
                               End Function)
    End Sub

    Private Shared Function Numeric(s As String) As Object
        Dim l As Long, d As Double
        If s.Trim() = "" Then Return 0L
        If Long.TryParse(s.Trim(), NumberStyles.AllowLeadingSign, Inv, l) Then Return l
        If Double.TryParse(s.Trim(), NumberStyles.Float, Inv, d) Then Return d
        Throw New TSqlException(245, $"Conversion failed when converting the nvarchar value '{s}' to data type int.")
    End Function

    ''' <summary>Runs a SQL Server schema script (CREATE TABLE ... batches separated by GO) as the
    ''' SQLite tables it stands for.</summary>
    Public Sub RunSchema(script As String)
        ' Only CREATE TABLE statements are acted on; indexes, views, procedures and any other
        ' statement in the script are skipped.
        Dim batches = RegularExpressions.Regex.Split(script, "^\s*GO\s*$", RegularExpressions.RegexOptions.Multiline Or RegularExpressions.RegexOptions.IgnoreCase)
        Using tx = Conn.BeginTransaction()
            For Each b In batches
                Dim toks = Tokenizer.Tokenize(b)
                Dim i = 0
                While i < toks.Count
                    If toks(i).Is("CREATE") AndAlso i + 1 < toks.Count AndAlso toks(i + 1).Is("TABLE") Then
                        i = CreateTable(toks, i + 2, tx)
                    Else
                        i += 1
                    End If
                End While
            Next
            tx.Commit()
        End Using
    End Sub

    ''' <summary>Maps a T-SQL column type to the SQLite declared type that carries it. The name
    ''' keeps the affinity right (TEXT for dates) and tells the TDS side what to send.</summary>
    Public Shared Function DeclType(t As String) As String
        Dim s = t.ToUpperInvariant().Replace(" ", "")
        If s.StartsWith("DATETIME") OrElse s = "SMALLDATETIME" Then Return "DATETIME_TEXT"
        If s = "DATE" Then Return "DATE_TEXT"
        If s.StartsWith("NVARCHAR") OrElse s.StartsWith("VARCHAR") OrElse s.StartsWith("NCHAR") OrElse s.StartsWith("CHAR") OrElse s = "NTEXT" OrElse s = "TEXT" Then
            Dim p = s.IndexOf("("c)
            ' A character type without a length becomes length 30 here; in a SQL Server column
            ' definition it is length 1.
            Return "NVARCHAR_" & If(p < 0, If(s.Contains("TEXT"), "MAX", "30"), s.Substring(p + 1).TrimEnd(")"c))
        End If
        If s.StartsWith("DECIMAL") OrElse s.StartsWith("NUMERIC") Then
            Dim p = s.IndexOf("("c)
            Return "DECIMAL_" & If(p < 0, "18_0", s.Substring(p + 1).TrimEnd(")"c).Replace(","c, "_"c))
        End If
        If s = "MONEY" OrElse s = "SMALLMONEY" Then Return "DECIMAL_19_4"
        If s = "REAL" Then Return "FLOAT"
        Return s ' INT, BIGINT, SMALLINT, TINYINT, BIT, FLOAT
    End Function

    Private Function CreateTable(toks As List(Of Token), i As Integer, tx As SqliteTransaction) As Integer
        Dim name = toks(i).Value
        i += 1
        If toks(i).Text = "." Then name = toks(i + 1).Value : i += 2
        i += 1 ' (
        Dim cols As New List(Of String), conv As New List(Of String), identity As String = Nothing
        While toks(i).Text <> ")"
            Dim col = toks(i).Value
            i += 1
            Dim typ = toks(i).Value
            i += 1
            If toks(i).Text = "(" Then
                typ &= "("
                i += 1
                While toks(i).Text <> ")" : typ &= toks(i).Text : i += 1 : End While
                typ &= ")"
                i += 1
            End If
            Dim isIdentity = False
            ' Only IDENTITY is read from the column options. NOT NULL, PRIMARY KEY, DEFAULT and
            ' CHECK are skipped, so none of them is enforced, unlike in SQL Server.
            While toks(i).Text <> "," AndAlso toks(i).Text <> ")"
                If toks(i).Is("IDENTITY") Then isIdentity = True
                If toks(i).Text = "(" Then
                    While toks(i).Text <> ")" : i += 1 : End While
                End If
                i += 1
            End While
            If toks(i).Text = "," Then i += 1
            Dim dt = DeclType(typ)
            Dim isText = dt.StartsWith("NVARCHAR") OrElse dt.EndsWith("_TEXT")
            cols.Add($"""{col}"" {dt}" & If(isText, " COLLATE TSQL", ""))
            ' Text columns get no store conversion, so a value longer than the declared length is
            ' kept whole; SQL Server rejects it with a truncation error.
            If Not dt.StartsWith("NVARCHAR") Then conv.Add($"""{col}"" = tsql_store('{typ}', ""{col}"")")
            If isIdentity Then identity = col
        End While
        Exec($"CREATE TABLE ""{name}"" ({String.Join(", ", cols)})", tx)
        ' The stored value of each typed column is converted as SQL Server would convert it.
        If conv.Count > 0 OrElse identity IsNot Nothing Then
            ' The identity value is max + 1, and an explicitly supplied value is accepted. SQL
            ' Server keeps its own counter, so a deleted top value is not reused, and it rejects
            ' explicit values without IDENTITY_INSERT.
            If identity IsNot Nothing Then conv.Add($"""{identity}"" = ifnull(""{identity}"", (SELECT ifnull(max(""{identity}""), 0) + 1 FROM ""{name}""))")
            Dim body = $"UPDATE ""{name}"" SET {String.Join(", ", conv)} WHERE rowid = NEW.rowid;"
            Exec($"CREATE TRIGGER ""{name}_ins"" AFTER INSERT ON ""{name}"" BEGIN {body} END", tx)
            Exec($"CREATE TRIGGER ""{name}_upd"" AFTER UPDATE ON ""{name}"" BEGIN {body} END", tx)
        End If
        Return i + 1
    End Function

    Private Sub Exec(sql As String, tx As SqliteTransaction)
        Using cmd = Conn.CreateCommand()
            cmd.Transaction = tx
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
    End Sub
End Class

''' <summary>The databases of the data folder, opened on first use.</summary>
Public Module Databases
    Public DataFolder As String
    Public SchemaPath As String
    Public ReadOnly SystemNames As String() = {"master", "tempdb", "model", "msdb"}
    Private ReadOnly Opened As New Dictionary(Of String, Database)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Existing user databases, by file name in the data folder.</summary>
    Public Function UserDatabaseNames() As List(Of String)
        Return Directory.GetFiles(DataFolder, "*.db").Select(Function(f) Path.GetFileNameWithoutExtension(f)).OrderBy(Function(n) n).ToList()
    End Function

    ''' <summary>Opens a database; one that does not exist is created from the schema script.</summary>
    Public Function Open(name As String) As Database
        If String.IsNullOrWhiteSpace(name) Then name = "master"
        SyncLock Opened
            Dim db As Database = Nothing
            If Opened.TryGetValue(name, db) Then Return db
            If SystemNames.Contains(name, StringComparer.OrdinalIgnoreCase) Then
                ' System databases are empty in-memory ones here, holding none of SQL Server's
                ' system tables or views.
                db = New Database(name.ToLowerInvariant(), ":memory:")
            Else
                Dim existing = UserDatabaseNames().FirstOrDefault(Function(n) n.Equals(name, StringComparison.OrdinalIgnoreCase))
                Dim file = Path.Combine(DataFolder, If(existing, name) & ".db")
                Dim isNew = existing Is Nothing
                db = New Database(If(existing, name), file)
                If isNew Then
                    Console.WriteLine($"Creating database {name} from {SchemaPath}")
                    db.RunSchema(System.IO.File.ReadAllText(SchemaPath))
                End If
            End If
            Opened(name) = db
            Return db
        End SyncLock
    End Function
End Module
