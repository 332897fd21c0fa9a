' Stand-in for SQL Server, for the development and tests of Sat BelsaRia only (not a product).
' TDS 7.4 server side of one client connection: PRELOGIN (no encryption), LOGIN7, SQL batches,
' RPC sp_executesql, attention. Replies with COLMETADATA/ROW/DONE/ERROR/ENVCHANGE/LOGINACK.
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

''' <summary>Builds a token stream (little-endian).</summary>
Public Class TokenBuffer
    Public ReadOnly Ms As New MemoryStream
    Public Sub B(v As Integer)
        Ms.WriteByte(CByte(v And &HFF))
    End Sub
    Public Sub U16(v As Integer)
        B(v) : B(v >> 8)
    End Sub
    Public Sub I32(v As Integer)
        Ms.Write(BitConverter.GetBytes(v), 0, 4)
    End Sub
    Public Sub I64(v As Long)
        Ms.Write(BitConverter.GetBytes(v), 0, 8)
    End Sub
    Public Sub Bytes(v As Byte())
        Ms.Write(v, 0, v.Length)
    End Sub
    Public Sub BVarChar(s As String)
        B(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub
    Public Sub UsVarChar(s As String)
        U16(s.Length) : Bytes(Encoding.Unicode.GetBytes(s))
    End Sub

    ''' <summary>ENVCHANGE with text values (database, language, packet size).</summary>
    Public Sub EnvChange(type As Integer, newValue As String, oldValue As String)
        B(&HE3) : U16(3 + 2 * (newValue.Length + oldValue.Length)) : B(type) : BVarChar(newValue) : BVarChar(oldValue)
    End Sub

    Public Sub Done(token As Integer, status As Integer, curCmd As Integer, count As Long)
        B(token) : U16(status) : U16(curCmd) : I64(count)
    End Sub

    Public Sub [Error](number As Integer, state As Integer, severity As Integer, message As String, Optional token As Integer = &HAA)
        ' The server name here is fixed and the line number written last is always 1, while SQL
        ' Server reports its own instance name and the batch line where the error arose.
        Dim server = "SATSTANDIN"
        B(token) : U16(4 + 1 + 1 + 2 + 2 * message.Length + 1 + 2 * server.Length + 1 + 4)
        I32(number) : B(state) : B(severity) : UsVarChar(message) : BVarChar(server) : BVarChar("") : I32(1)
    End Sub
End Class

Public Class TdsConnection
    ' SQL_Latin1_General_CP1_CI_AS
    Private Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    ''' <summary>
    ''' Only this one login name and password are accepted in this stub, unlike SQL Server, which
    ''' checks the credentials against its configured logins.
    ''' </summary>
    Public Shared Login As String = "sa", Password As String = ""

    Private ReadOnly client As TcpClient
    Private ReadOnly net As NetworkStream
    Private packetSize As Integer = 4096
    Private db As Database
    Private ReadOnly id As Integer

    Public Sub New(client As TcpClient, id As Integer)
        Me.client = client : Me.id = id
        net = client.GetStream()
    End Sub

    Public Sub Run()
        Try
            While True
                Dim type As Integer, status As Integer
                Dim msg = ReadMessage(type, status)
                If msg Is Nothing Then Exit While
                Select Case type
                    Case &H12 : SendPrelogin()
                    Case &H10 : If Not DoLogin(msg) Then Exit While
                    Case &H1 : Execute(Encoding.Unicode.GetString(msg, SkipHeaders(msg), msg.Length - SkipHeaders(msg)), Nothing, False)
                    Case &H3 : DoRpc(msg)
                    Case &H6
                        Dim t As New TokenBuffer
                        t.Done(&HFD, &H20, 0, 0) ' attention acknowledged
                        Send(t)
                    ' SQL Server begins, commits or rolls back a transaction on this request and
                    ' answers with a transaction ENVCHANGE, while this stub only sends DONE.
                    Case &HE
                        Dim t As New TokenBuffer ' transaction manager request: nothing to do
                        t.Done(&HFD, 0, 0, 0)
                        Send(t)
                    Case Else
                        Exit While
                End Select
            End While
        Catch ex As IOException
        Catch ex As Exception
            Console.WriteLine($"[{id}] connection error: {ex}")
        Finally
            client.Close()
        End Try
    End Sub

    ''' <summary>Reads one message (its packets up to end-of-message). Nothing at end of stream.</summary>
    Private Function ReadMessage(ByRef type As Integer, ByRef status As Integer) As Byte()
        Dim result As New MemoryStream, first = True
        While True
            Dim h = ReadExact(8)
            If h Is Nothing Then Return Nothing
            If first Then type = h(0) : status = h(1) : first = False
            Dim len = (CInt(h(2)) << 8) Or h(3)
            Dim body = ReadExact(len - 8)
            If body Is Nothing Then Return Nothing
            result.Write(body, 0, body.Length)
            If (h(1) And 1) <> 0 Then Exit While
        End While
        Return result.ToArray()
    End Function

    Private Function ReadExact(n As Integer) As Byte()
        Dim buf(n - 1) As Byte, got = 0
        While got < n
            Dim r = net.Read(buf, got, n - got)
            If r <= 0 Then Return Nothing
            got += r
        End While
        Return buf
    End Function

    Private Sub Send(t As TokenBuffer, Optional type As Byte = 4)
        Dim data = t.Ms.ToArray()
        Dim max = packetSize - 8, pos = 0, packetId = 1
        Do
            Dim n = Math.Min(max, data.Length - pos)
            Dim last = pos + n >= data.Length
            Dim h As Byte() = {type, CByte(If(last, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And &HFF), 0, CByte(id And &HFF), CByte(packetId And &HFF), 0}
            net.Write(h, 0, 8)
            net.Write(data, pos, n)
            pos += n : packetId += 1
        Loop While pos < data.Length
        net.Flush()
    End Sub

    Private Sub SendPrelogin()
        Dim t As New TokenBuffer
        ' option, offset, length; data after the 0xFF terminator (26 bytes of header)
        Dim opts = {(0, 6), (1, 1), (2, 1), (3, 4), (4, 1)}
        Dim offset = opts.Length * 5 + 1
        For Each o In opts
            t.B(o.Item1) : t.B(offset >> 8) : t.B(offset And &HFF) : t.B(0) : t.B(o.Item2)
            offset += o.Item2
        Next
        t.B(&HFF)
        t.Bytes({15, 0, &H7, &HD0, 0, 0}) ' version 15.0.2000
        t.B(2)                             ' encryption not supported
        t.B(0)                             ' instance ok
        t.I32(id)                          ' thread id
        t.B(0)                             ' no MARS
        Send(t)
    End Sub

    Private Shared Function Utf16(msg As Byte(), fieldOffset As Integer) As String
        Dim ib = BitConverter.ToUInt16(msg, fieldOffset), cch = BitConverter.ToUInt16(msg, fieldOffset + 2)
        Return Encoding.Unicode.GetString(msg, ib, cch * 2)
    End Function

    Private Function DoLogin(msg As Byte()) As Boolean
        Dim requested = BitConverter.ToInt32(msg, 8)
        Dim user = Utf16(msg, 40)
        Dim pwBytes = New Byte(BitConverter.ToUInt16(msg, 46) * 2 - 1) {}
        Dim ib = BitConverter.ToUInt16(msg, 44)
        For i = 0 To pwBytes.Length - 1
            Dim b = msg(ib + i) Xor &HA5
            pwBytes(i) = CByte(((b << 4) Or (b >> 4)) And &HFF)
        Next
        Dim pw = Encoding.Unicode.GetString(pwBytes)
        Dim dbName = Utf16(msg, 68)
        Dim t As New TokenBuffer
        If Not user.Equals(Login, StringComparison.OrdinalIgnoreCase) OrElse pw <> Password Then
            Console.WriteLine($"[{id}] login failed for '{user}'")
            t.Error(18456, 1, 14, $"Login failed for user '{user}'.")
            t.Done(&HFD, 2, 0, 0)
            Send(t)
            Return False
        End If
        If dbName.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse dbName.Contains("..") Then
            t.Error(4060, 1, 11, $"Cannot open database ""{dbName}"" requested by the login. The login failed.")
            t.Done(&HFD, 2, 0, 0)
            Send(t)
            Return False
        End If
        db = Databases.Open(dbName)
        If requested >= 512 AndAlso requested <= 32767 Then packetSize = requested
        t.EnvChange(1, db.Name, "master")
        t.B(&HE3) : t.U16(3 + Collation.Length) : t.B(7) : t.B(Collation.Length) : t.Bytes(Collation) : t.B(0)
        t.EnvChange(2, "us_english", "")
        Dim prog = "Microsoft SQL Server"
        ' LOGINACK always reports TDS 7.4, the same program name and version 15.0.2000, while SQL
        ' Server reports its actual build.
        t.B(&HAD) : t.U16(1 + 4 + 1 + 2 * prog.Length + 4) : t.B(1) : t.Bytes({&H74, 0, 0, 4}) : t.BVarChar(prog) : t.Bytes({15, 0, &H7, &HD0})
        t.EnvChange(4, packetSize.ToString(), "4096")
        t.Done(&HFD, 0, 0, 0)
        Send(t)
        Console.WriteLine($"[{id}] login '{user}' to {db.Name}")
        Return True
    End Function

    ''' <summary>Length of the ALL_HEADERS block at the start of batch and RPC requests.</summary>
    Private Shared Function SkipHeaders(msg As Byte()) As Integer
        If msg.Length < 4 Then Return 0
        Dim total = BitConverter.ToInt32(msg, 0)
        Return If(total >= 4 AndAlso total <= msg.Length AndAlso total < 1000, total, 0)
    End Function

    Private Sub DoRpc(msg As Byte())
        Dim r As New RpcReader(msg, SkipHeaders(msg))
        Dim procName As String
        Dim nameLen = r.U16()
        If nameLen = &HFFFF Then
            Dim procId = r.U16()
            procName = If(procId = 10, "sp_executesql", "#" & procId)
        Else
            procName = r.Chars(nameLen)
        End If
        r.U16() ' option flags
        Dim params As New List(Of (Name As String, Type As String, Value As Object))
        Try
            While r.Pos < msg.Length AndAlso msg(r.Pos) <> &HFF AndAlso msg(r.Pos) <> &H80
                params.Add(r.Param())
            End While
        Catch ex As TSqlException
            Dim t As New TokenBuffer
            t.Error(ex.Number, 1, ex.Severity, ex.Message)
            t.Done(&HFE, 2, 0, 0)
            Send(t)
            Return
        End Try
        ' Only sp_executesql is run here; any other procedure gets error 2812, including system
        ' procedures such as sp_prepare or sp_execute that SQL Server provides.
        If Not procName.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) OrElse params.Count < 1 Then
            Dim t As New TokenBuffer
            t.Error(2812, 62, 16, $"Could not find stored procedure '{procName}'.")
            t.Done(&HFE, 2, 0, 0)
            Send(t)
            Return
        End If
        ' The declaration text in the second parameter is dropped without being parsed, so each
        ' later parameter keeps the type read from the wire; SQL Server checks the values against
        ' that declaration and converts them to the declared types.
        Execute(CStr(params(0).Value), params.Skip(2).ToList(), True)
    End Sub

    ''' <summary>Runs a batch (or sp_executesql) and sends its results.</summary>
    Private Sub Execute(sql As String, params As List(Of (Name As String, Type As String, Value As Object)), isRpc As Boolean)
        Dim interp As New Interpreter(db)
        Dim failure As TSqlException = Nothing
        Try
            If params IsNot Nothing Then
                For Each p In params
                    interp.Vars(p.Name) = New Variable With {.TypeName = p.Type, .Value = p.Value}
                Next
            End If
            interp.Run(sql)
        Catch ex As TSqlException
            failure = ex
        Catch ex As Microsoft.Data.Sqlite.SqliteException
            failure = MapError(ex)
        Catch ex As Exception
            failure = New TSqlException(50000, ex.Message)
        End Try
        If failure IsNot Nothing Then Console.WriteLine($"[{id}] error {failure.Number}: {failure.Message}{vbLf}    in: {sql.Trim()}")
        Dim t As New TokenBuffer
        Dim doneToken = If(isRpc, &HFF, &HFD)
        For Each e In interp.Events
            If TypeOf e Is ResultSet Then
                WriteResult(t, CType(e, ResultSet))
            Else
                Dim d = CType(e, DoneInfo)
                t.Done(doneToken, &H11, d.CurCmd, d.Count) ' MORE | COUNT
            End If
        Next
        If failure IsNot Nothing Then t.Error(failure.Number, 1, failure.Severity, failure.Message)
        If isRpc Then
            t.B(&H79) : t.I32(If(failure Is Nothing, 0, -6)) ' RETURNSTATUS
            t.Done(&HFE, If(failure Is Nothing, 0, 2), &HE0, 0)
        Else
            t.Done(&HFD, If(failure Is Nothing, 0, 2), 0, 0)
        End If
        Send(t)
    End Sub

    ''' <summary>
    ''' Errors here come from SQLite and are matched by message text onto a few SQL Server error
    ''' numbers, with everything else as 50000. The number and wording can therefore differ from
    ''' what SQL Server raises for the same statement.
    ''' </summary>
    Private Shared Function MapError(ex As Microsoft.Data.Sqlite.SqliteException) As TSqlException
        If Database.FunctionError IsNot Nothing Then
            Dim f = Database.FunctionError
            Database.FunctionError = Nothing
            Return f
        End If
        Dim m = ex.Message
        Dim text = If(m.IndexOf("'"c) >= 0, m.Substring(m.IndexOf("'"c) + 1).TrimEnd("."c, "'"c), m)
        Dim after = Function(prefix As String) text.Substring(text.IndexOf(prefix) + prefix.Length).Trim()
        If text.Contains("no such table:") Then Return New TSqlException(208, $"Invalid object name '{after("no such table:")}'.")
        If text.Contains("no such column:") Then Return New TSqlException(207, $"Invalid column name '{after("no such column:")}'.")
        If text.Contains("ambiguous column name:") Then Return New TSqlException(209, $"Ambiguous column name '{after("ambiguous column name:")}'.")
        If text.Contains("syntax error") Then Return New TSqlException(102, "Incorrect syntax (stand-in: " & text & ").", 15)
        Return New TSqlException(50000, text)
    End Function

    Private Shared Sub WriteResult(t As TokenBuffer, rs As ResultSet)
        t.B(&H81) : t.U16(rs.Columns.Count)
        For Each c In rs.Columns
            ' Every column is sent with user type 0 and only the nullable flag, while SQL Server
            ' sends each column's real nullability and its other flags.
            t.I32(0) : t.U16(1) ' user type, flags: nullable
            Select Case c.Type
                Case "int" : t.B(&H26) : t.B(4)
                Case "bigint" : t.B(&H26) : t.B(8)
                Case "bit" : t.B(&H68) : t.B(1)
                Case "float" : t.B(&H6D) : t.B(8)
                Case "datetime" : t.B(&H6F) : t.B(8)
                Case "decimal" : t.B(&H6A) : t.B(17) : t.B(c.Precision) : t.B(c.Scale)
                Case Else
                    t.B(&HE7) : t.U16(If(c.Length < 0, &HFFFF, Math.Max(2, c.Length * 2))) : t.Bytes(Collation)
            End Select
            t.BVarChar(c.Name)
        Next
        For Each row In rs.Rows
            t.B(&HD1)
            For i = 0 To rs.Columns.Count - 1
                WriteValue(t, rs.Columns(i), row(i))
            Next
        Next
    End Sub

    Private Shared Sub WriteValue(t As TokenBuffer, c As ColumnInfo, v As Object)
        Select Case c.Type
            Case "int", "bigint", "bit"
                Dim n = ConvertTo("bigint", v)
                If n Is Nothing Then t.B(0) : Return
                If c.Type = "bit" Then t.B(1) : t.B(If(CLng(n) <> 0, 1, 0)) : Return
                If c.Type = "int" Then
                    If CLng(n) > Integer.MaxValue OrElse CLng(n) < Integer.MinValue Then Throw New TSqlException(8115, "Arithmetic overflow error converting expression to data type int.")
                    t.B(4) : t.I32(CInt(n))
                Else
                    t.B(8) : t.I64(CLng(n))
                End If
            Case "float"
                Dim d = ConvertTo("float", v)
                If d Is Nothing Then t.B(0) : Return
                t.B(8) : t.Bytes(BitConverter.GetBytes(CDbl(d)))
            Case "datetime"
                Dim s = ConvertTo("datetime", v)
                If s Is Nothing Then t.B(0) : Return
                Dim dt = DateTime.ParseExact(CStr(s), "yyyy-MM-dd HH:mm:ss.fff", Inv)
                t.B(8) : t.I32(CInt((dt.Date - BaseDate).TotalDays))
                t.I32(CInt(Math.Round(dt.TimeOfDay.TotalMilliseconds * 0.3)))
            Case "decimal"
                ' Decimal values pass through Double here, so digits beyond double precision are
                ' lost, while SQL Server sends the exact stored decimal.
                Dim d = ConvertTo("float", v)
                If d Is Nothing Then t.B(0) : Return
                Dim value = Math.Round(CDec(d), c.Scale)
                Dim scaled = Decimal.Truncate(Math.Abs(value) * CDec(Math.Pow(10, c.Scale)))
                Dim bits = Decimal.GetBits(scaled)
                t.B(17) : t.B(If(value < 0, 0, 1))
                t.I32(bits(0)) : t.I32(bits(1)) : t.I32(bits(2)) : t.I32(0)
            Case Else
                Dim s = ToText(v)
                If c.Length < 0 Then
                    If s Is Nothing Then t.I64(-1) : Return
                    Dim b = Encoding.Unicode.GetBytes(CStr(s))
                    t.I64(b.Length)
                    If b.Length > 0 Then t.I32(b.Length) : t.Bytes(b)
                    t.I32(0)
                Else
                    If s Is Nothing Then t.U16(&HFFFF) : Return
                    Dim b = Encoding.Unicode.GetBytes(CStr(s))
                    t.U16(b.Length) : t.Bytes(b)
                End If
        End Select
    End Sub
End Class

''' <summary>Reads the parameters of an RPC request.</summary>
Public Class RpcReader
    Private ReadOnly m As Byte()
    Public Pos As Integer

    Public Sub New(msg As Byte(), start As Integer)
        m = msg : Pos = start
    End Sub

    Public Function B() As Integer
        Pos += 1 : Return m(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2 : Return BitConverter.ToUInt16(m, Pos - 2)
    End Function
    Public Function Chars(n As Integer) As String
        Pos += 2 * n : Return Encoding.Unicode.GetString(m, Pos - 2 * n, 2 * n)
    End Function
    Private Function Take(n As Integer) As Byte()
        Dim r = New Byte(n - 1) {}
        Array.Copy(m, Pos, r, 0, n) : Pos += n
        Return r
    End Function

    ''' <summary>One parameter: name, T-SQL type and value (Long, Double, String or Nothing;
    ''' dates as the stored datetime text).</summary>
    Public Function Param() As (Name As String, Type As String, Value As Object)
        Dim name = Chars(B())
        B() ' status flags
        Dim type = B()
        Select Case type
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN BITN FLTN MONEYN DATETIMN GUID
                B() ' max length
                Dim len = B()
                If len = 0 Then Return (name, TypeName(type, len), Nothing)
                Dim d = Take(len)
                Select Case type
                    Case &H26, &H68
                        Dim v As Long = If(len = 1, d(0), If(len = 2, BitConverter.ToInt16(d, 0), If(len = 4, BitConverter.ToInt32(d, 0), BitConverter.ToInt64(d, 0))))
                        Return (name, If(type = &H68, "bit", If(len = 8, "bigint", "int")), v)
                    Case &H6D
                        Return (name, "float", If(len = 4, CDbl(BitConverter.ToSingle(d, 0)), BitConverter.ToDouble(d, 0)))
                    Case &H6E
                        Dim raw As Long = If(len = 4, BitConverter.ToInt32(d, 0), (CLng(BitConverter.ToInt32(d, 0)) << 32) Or BitConverter.ToUInt32(d, 4))
                        Return (name, "money", raw / 10000.0)
                    Case &H6F
                        Dim dt As DateTime
                        If len = 4 Then
                            dt = BaseDate.AddDays(BitConverter.ToUInt16(d, 0)).AddMinutes(BitConverter.ToUInt16(d, 2))
                        Else
                            dt = BaseDate.AddDays(BitConverter.ToInt32(d, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(d, 4) / 0.3))
                        End If
                        Return (name, "datetime", Canonical(dt))
                    Case Else
                        Return (name, "nvarchar(36)", New Guid(d).ToString())
                End Select
            Case &H6A, &H6C ' DECIMALN NUMERICN
                B()
                Dim prec = B(), scale = B()
                Dim len = B()
                If len = 0 Then Return (name, $"decimal({prec},{scale})", Nothing)
                Dim sign = B()
                Dim mag = Take(len - 1)
                Dim bits(3) As Integer
                For i = 0 To Math.Min(3, mag.Length \ 4 - 1) : bits(i) = BitConverter.ToInt32(mag, i * 4) : Next
                Dim v = New Decimal(bits(0), bits(1), bits(2), sign = 0, CByte(scale))
                ' DECIMAL, NUMERIC and MONEY parameters are turned into Double in this stub, so
                ' large or very precise values lose digits, while SQL Server keeps them exact.
                Return (name, $"decimal({prec},{scale})", CDbl(v))
            Case &H28 ' DATEN
                Dim len = B()
                If len = 0 Then Return (name, "date", Nothing)
                Dim d = Take(3)
                Return (name, "date", Canonical(New DateTime(1, 1, 1).AddDays(d(0) Or (d(1) << 8) Or (d(2) << 16))))
            Case &H2A ' DATETIME2N
                Dim scale = B()
                Dim len = B()
                If len = 0 Then Return (name, "datetime", Nothing)
                Dim d = Take(len)
                Dim tlen = len - 3, ticks As Long = 0
                For i = tlen - 1 To 0 Step -1 : ticks = (ticks << 8) Or d(i) : Next
                Dim days = d(tlen) Or (d(tlen + 1) << 8) Or (d(tlen + 2) << 16)
                Dim dt = New DateTime(1, 1, 1).AddDays(days).AddTicks(ticks * CLng(Math.Pow(10, 7 - scale)))
                Return (name, "datetime", Canonical(dt))
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' NVARCHAR NCHAR VARCHAR CHAR VARBINARY BINARY
                Dim maxLen = U16()
                Dim isChar = type <> &HA5 AndAlso type <> &HAD
                If isChar Then Take(5) ' collation
                Dim data As Byte()
                If maxLen = &HFFFF Then
                    Dim total = BitConverter.ToUInt64(m, Pos) : Pos += 8
                    If total = ULong.MaxValue Then Return (name, "nvarchar(max)", Nothing)
                    Dim ms As New MemoryStream
                    Do
                        Dim chunk = BitConverter.ToInt32(m, Pos) : Pos += 4
                        If chunk = 0 Then Exit Do
                        ms.Write(m, Pos, chunk) : Pos += chunk
                    Loop
                    data = ms.ToArray()
                Else
                    Dim len = U16()
                    If len = &HFFFF Then Return (name, "nvarchar(max)", Nothing)
                    data = Take(len)
                End If
                If Not isChar Then Return (name, "varbinary(max)", data)
                Dim s = If(type = &HE7 OrElse type = &HEF, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data))
                Return (name, "nvarchar(max)", s)
            Case &H63, &H23 ' NTEXT TEXT (a long @stmt of sp_executesql)
                Pos += 4 : Take(5)
                Dim len = BitConverter.ToInt32(m, Pos) : Pos += 4
                If len = -1 Then Return (name, "nvarchar(max)", Nothing)
                Dim data = Take(len)
                Return (name, "nvarchar(max)", If(type = &H63, Encoding.Unicode.GetString(data), Encoding.Latin1.GetString(data)))
            Case &H30, &H34, &H38, &H7F ' fixed ints
                Dim len = If(type = &H30, 1, If(type = &H34, 2, If(type = &H38, 4, 8)))
                Dim d = Take(len)
                Dim v As Long = If(len = 1, d(0), If(len = 2, BitConverter.ToInt16(d, 0), If(len = 4, BitConverter.ToInt32(d, 0), BitConverter.ToInt64(d, 0))))
                Return (name, If(len = 8, "bigint", "int"), v)
            Case &H1F ' NULLTYPE
                Return (name, "int", Nothing)
            Case Else
                ' Parameter types not listed above, such as time, datetimeoffset, xml or
                ' table-valued parameters, are refused here with 8009, while SQL Server accepts
                ' them.
                Throw New TSqlException(8009, $"The stand-in does not read parameter type 0x{type:X2} of '{name}'.")
        End Select
    End Function

    Private Shared Function TypeName(type As Integer, len As Integer) As String
        Select Case type
            Case &H68 : Return "bit"
            Case &H6D : Return "float"
            Case &H6E : Return "money"
            Case &H6F : Return "datetime"
            Case &H24 : Return "nvarchar(36)"
            Case Else : Return "int"
        End Select
    End Function
End Class
