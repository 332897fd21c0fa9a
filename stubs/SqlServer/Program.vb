' Stand-in for SQL Server, for the development and tests of Sat BelsaRia only (not a product).
' Usage: SqlServer [--port 1433] [--user sa] [--password X] [--data DIR] [--schema FILE]
' Listens on 127.0.0.1 only. Each database is DIR/<name>.db (SQLite); a database named at login
' that does not exist is created from the schema script (default: src/Banco/Schema.sql, looked up
' from the current folder and from the folders above the program).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program
    Function Main(args As String()) As Integer
        Dim port = 1433
        Dim data = "sqlserver-data"
        Dim schema As String = Nothing
        Dim i = 0
        While i < args.Length
            Dim value = If(i + 1 < args.Length, args(i + 1), Nothing)
            Select Case args(i).ToLowerInvariant()
                Case "--port" : port = Integer.Parse(value)
                Case "--user" : TdsConnection.Login = value
                Case "--password" : TdsConnection.Password = value
                Case "--data" : data = value
                Case "--schema" : schema = value
                Case Else
                    Console.Error.WriteLine("usage: SqlServer [--port 1433] [--user sa] [--password X] [--data DIR] [--schema Schema.sql]")
                    Return 2
            End Select
            i += 2
        End While
        If args.Length Mod 2 <> 0 Then Console.Error.WriteLine("an option is missing its value") : Return 2
        schema = If(schema, FindSchema())
        If schema Is Nothing OrElse Not File.Exists(schema) Then
            Console.Error.WriteLine("Schema.sql not found; give it with --schema")
            Return 2
        End If
        Directory.CreateDirectory(data)
        Databases.DataFolder = Path.GetFullPath(data)
        Databases.SchemaPath = Path.GetFullPath(schema)

        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine($"SQL Server stand-in on 127.0.0.1:{port}, login '{TdsConnection.Login}', data {Databases.DataFolder}, schema {Databases.SchemaPath}")
        Dim n = 0
        While True
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            n += 1
            Dim conn As New TdsConnection(client, n)
            Dim th As New Thread(AddressOf conn.Run) With {.IsBackground = True}
            th.Start()
        End While
        Return 0
    End Function


    ''' <summary>src/Banco/Schema.sql from the current folder or any folder above the program.</summary>
    Private Function FindSchema() As String
        For Each start In {Directory.GetCurrentDirectory(), AppContext.BaseDirectory}
            Dim dir = New DirectoryInfo(start)
            While dir IsNot Nothing
                Dim candidate = Path.Combine(dir.FullName, "src", "Banco", "Schema.sql")
                If File.Exists(candidate) Then Return candidate
                dir = dir.Parent
            End While
        Next
        Return Nothing
    End Function
End Module
