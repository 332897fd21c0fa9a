' Stand-in mail server for this program's development and tests. It is NOT a real mail server and
' never relays anything: it stands in for the SMTP host configured in tblEmails (SmtpServerHost /
' smtpServerPort) so that Envio_de_Email.EnviarEmailArquivosFiscaisSat, which uses
' System.Net.Mail.SmtpClient with EnableSsl = True (STARTTLS) and a NetworkCredential, can send to
' 127.0.0.1 and a test can read back what was sent.
'
' What it does:
'   * listens on 127.0.0.1:<port> (plain SMTP, STARTTLS offered, like a submission port 587);
'   * STARTTLS with a self-signed certificate for "localhost" / 127.0.0.1 / ::1, kept in PEM files
'     (created on first start if missing, reused afterwards so that it can be trusted once);
'   * AUTH PLAIN and AUTH LOGIN, only after STARTTLS, for the one account given on the command line;
'     any other user/password gets "535 authentication failed"; MAIL without AUTH gets 530;
'   * every accepted message is written verbatim (as received after DATA) to <out>/<name>.eml.
'
' Usage:
'   dotnet Smtp.dll --port 2525 --user USER --password PASS --out DIR --cert FILE.crt
'                   [--key FILE.key] [--tls tls10,tls11,tls12,tls13] [--cert-only]
'
'   --cert FILE   PEM certificate (public part, this is the file to trust); the private key is kept
'                 in --key (default: FILE with extension .key). Both are (re)created if either is missing.
'   --cert-only   only create/check the certificate files, print their paths and exit.
'   --tls         TLS versions offered after STARTTLS, comma list of tls10,tls11,tls12,tls13 or
'                 "system" (default tls10,tls11,tls12,tls13: Mono 6.8 SmtpClient needs TLS 1.0).
'
' On start it prints "LISTENING 127.0.0.1:<port>" on stdout; every saved message is reported as
' "SAVED <path>". Exit with Ctrl+C or SIGTERM.

Imports System.Buffers
Imports System.IO
Imports System.Net
Imports System.Security.Authentication
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports SmtpServer
Imports SmtpServer.Authentication
Imports SmtpServer.Protocol
Imports SmtpServer.Storage

Module Program

    Private Class Options
        Public Port As Integer = 2525
        Public User As String
        Public Password As String
        Public OutDir As String
        Public CertFile As String
        Public KeyFile As String
        ' TLS 1.0 is required by Mono 6.8's SmtpClient (see AllowOldTlsInOpenSsl).
#Disable Warning SYSLIB0039
        Public Tls As SslProtocols = SslProtocols.Tls Or SslProtocols.Tls11 Or SslProtocols.Tls12 Or SslProtocols.Tls13
#Enable Warning SYSLIB0039
        Public CertOnly As Boolean
    End Class

    Function Main(args As String()) As Integer
        Dim opt As Options
        Try
            opt = ParseArgs(args)
        Catch ex As ArgumentException
            Console.Error.WriteLine("smtp stub: " & ex.Message)
            Console.Error.WriteLine("usage: Smtp --port 2525 --user USER --password PASS --out DIR --cert FILE.crt [--key FILE.key] [--tls tls10,tls11,tls12,tls13] [--cert-only]")
            Return 2
        End Try

        ' Must run before the first use of any crypto (OpenSSL reads its config once, on first use).
        Dim opensslConf = AllowOldTlsInOpenSsl(opt)

        Dim cert As X509Certificate2
        Try
            cert = LoadOrCreateCertificate(opt.CertFile, opt.KeyFile)
        Catch ex As Exception
            Console.Error.WriteLine("smtp stub: certificate error: " & ex.Message)
            Return 3
        Finally
            ' OpenSSL has read its configuration by now (loading the certificate initialised it).
            If opensslConf IsNot Nothing Then File.Delete(opensslConf)
        End Try
        Console.WriteLine("CERT " & Path.GetFullPath(opt.CertFile) & " (key " & Path.GetFullPath(opt.KeyFile) & ") sha1 " & cert.Thumbprint & " valid until " & cert.NotAfter.ToString("yyyy-MM-dd"))
        If opt.CertOnly Then Return 0

        Directory.CreateDirectory(opt.OutDir)

        Dim options = New SmtpServerOptionsBuilder() _
            .ServerName("localhost") _
            .MaxAuthenticationAttempts(1) _
            .Endpoint(Sub(b) b.Endpoint(New IPEndPoint(IPAddress.Loopback, opt.Port)) _
                              .IsSecure(False) _
                              .Certificate(cert) _
                              .SupportedSslProtocols(opt.Tls) _
                              .AuthenticationRequired(True) _
                              .AllowUnsecureAuthentication(False)) _
            .Build()

        Dim services As New SmtpServer.ComponentModel.ServiceProvider()
        services.Add(New SingleUserAuthenticator(opt.User, opt.Password))
        services.Add(New EmlFolderStore(opt.OutDir))
        ' "LISTENING" is printed only once the socket is bound, so a script can wait for that line.
        Dim listeners As New SmtpServer.Net.EndpointListenerFactory()
        AddHandler listeners.EndpointStarted,
            Sub(s, e)
                Console.WriteLine("LISTENING " & e.LocalEndPoint.ToString() & " user " & opt.User & " out " & Path.GetFullPath(opt.OutDir) & " tls " & opt.Tls.ToString())
                Console.Out.Flush()
            End Sub
        services.Add(listeners)

        Dim server As New SmtpServer.SmtpServer(options, services)
        AddHandler server.SessionCreated, Sub(s, e) Log("session " & e.Context.SessionId.ToString("N").Substring(0, 8) & " opened")
        AddHandler server.SessionCompleted, Sub(s, e) Log("session " & e.Context.SessionId.ToString("N").Substring(0, 8) & " closed")
        AddHandler server.SessionFaulted, Sub(s, e) Log("session " & e.Context.SessionId.ToString("N").Substring(0, 8) & " faulted: " & Describe(e.Exception))
        AddHandler server.SessionCreated,
            Sub(s, e)
                AddHandler e.Context.CommandExecuting,
                    Sub(s2, c)
                        Dim auth = TryCast(c.Command, AuthCommand)
                        Log("session " & e.Context.SessionId.ToString("N").Substring(0, 8) & " < " & c.Command.Name & If(auth IsNot Nothing, " " & auth.Method.ToString().ToUpperInvariant(), ""))
                    End Sub
            End Sub

        Dim cts As New CancellationTokenSource()
        AddHandler Console.CancelKeyPress, Sub(s, e)
                                               e.Cancel = True
                                               cts.Cancel()
                                           End Sub
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub(s, e) cts.Cancel()

        Try
            server.StartAsync(cts.Token).GetAwaiter().GetResult()
        Catch ex As OperationCanceledException
        Catch ex As Exception
            Console.Error.WriteLine("smtp stub: " & ex.ToString())
            Return 1
        End Try
        Return 0
    End Function

    Private Function ParseArgs(args As String()) As Options
        Dim o As New Options()
        Dim i = 0
        While i < args.Length
            Dim name = args(i)
            If name = "--cert-only" Then
                o.CertOnly = True : i += 1 : Continue While
            End If
            If i + 1 >= args.Length Then Throw New ArgumentException("missing value for " & name)
            Dim value = args(i + 1)
            Select Case name
                Case "--port"
                    If Not Integer.TryParse(value, o.Port) OrElse o.Port < 1 OrElse o.Port > 65535 Then Throw New ArgumentException("bad --port " & value)
                Case "--user" : o.User = value
                Case "--password" : o.Password = value
                Case "--out" : o.OutDir = value
                Case "--cert" : o.CertFile = value
                Case "--key" : o.KeyFile = value
                Case "--tls" : o.Tls = ParseTls(value)
                Case Else : Throw New ArgumentException("unknown argument " & name)
            End Select
            i += 2
        End While
        If String.IsNullOrEmpty(o.CertFile) Then Throw New ArgumentException("--cert is required")
        If String.IsNullOrEmpty(o.KeyFile) Then o.KeyFile = Path.ChangeExtension(o.CertFile, ".key")
        If Path.GetFullPath(o.KeyFile) = Path.GetFullPath(o.CertFile) Then Throw New ArgumentException("--key must differ from --cert")
        If Not o.CertOnly Then
            If String.IsNullOrEmpty(o.User) Then Throw New ArgumentException("--user is required")
            If o.Password Is Nothing Then Throw New ArgumentException("--password is required")
            If String.IsNullOrEmpty(o.OutDir) Then Throw New ArgumentException("--out is required")
        End If
        Return o
    End Function

    <System.Runtime.InteropServices.DllImport("libc")>
    Private Function setenv(<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPUTF8Str)> name As String,
                            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPUTF8Str)> value As String,
                            overwrite As Integer) As Integer
    End Function

    ''' <summary>
    ''' Mono 6.8's SmtpClient hard-codes SslProtocols.Default (SSL 3.0 | TLS 1.0) for STARTTLS, so
    ''' the program can only talk TLS 1.0 to us. .NET on Linux uses OpenSSL 3, which refuses TLS 1.0
    ''' at its default security level ("no shared cipher"). Unless OPENSSL_CONF is already set, point
    ''' it (in this process only) at a small config with MinProtocol TLSv1 and SECLEVEL=0.
    ''' </summary>
    Private Function AllowOldTlsInOpenSsl(opt As Options) As String
#Disable Warning SYSLIB0039
        Dim wantsOld = (opt.Tls And (SslProtocols.Tls Or SslProtocols.Tls11)) <> SslProtocols.None
#Enable Warning SYSLIB0039
        If opt.CertOnly OrElse Not wantsOld OrElse Not OperatingSystem.IsLinux() Then Return Nothing
        Dim existing = Environment.GetEnvironmentVariable("OPENSSL_CONF")
        If Not String.IsNullOrEmpty(existing) Then
            Console.WriteLine("OPENSSL_CONF already set (" & existing & "); TLS 1.0 works only if it allows it (CipherString DEFAULT@SECLEVEL=0)")
            Return Nothing
        End If
        Dim conf = Path.Combine(Path.GetTempPath(), "smtp-stub-openssl-" & Environment.ProcessId & ".cnf")
        File.WriteAllText(conf,
            "# Written by the stand-in mail server (stubs/smtp) for this program's development and tests." & vbLf &
            "# Lets OpenSSL 3 accept TLS 1.0/1.1, which Mono 6.8's SmtpClient needs. Used by that process only." & vbLf &
            "openssl_conf = openssl_init" & vbLf &
            "[openssl_init]" & vbLf & "ssl_conf = ssl_sect" & vbLf &
            "[ssl_sect]" & vbLf & "system_default = system_default_sect" & vbLf &
            "[system_default_sect]" & vbLf & "MinProtocol = TLSv1" & vbLf & "CipherString = DEFAULT@SECLEVEL=0" & vbLf)
        setenv("OPENSSL_CONF", conf, 1)
        Return conf
    End Function

    Private Function ParseTls(value As String) As SslProtocols
        Dim result = SslProtocols.None
        For Each part In value.ToLowerInvariant().Split(","c)
            Select Case part.Trim()
#Disable Warning SYSLIB0039 ' TLS 1.0/1.1 are obsolete, but Mono 6.8's SmtpClient offers nothing else.
                Case "tls10" : result = result Or SslProtocols.Tls
                Case "tls11" : result = result Or SslProtocols.Tls11
#Enable Warning SYSLIB0039
                Case "tls12" : result = result Or SslProtocols.Tls12
                Case "tls13" : result = result Or SslProtocols.Tls13
                Case "system", "none", "default" : result = result Or SslProtocols.None
                Case Else : Throw New ArgumentException("bad --tls " & value & " (comma list of tls10, tls11, tls12, tls13, or system)")
            End Select
        Next
        Return result
    End Function

    ''' <summary>
    ''' Reuses certFile/keyFile (PEM) when both exist, otherwise creates a new self-signed RSA 2048 /
    ''' SHA-256 certificate for CN=localhost, SAN DNS localhost and 127.0.0.1, IP 127.0.0.1 and ::1,
    ''' CA:TRUE (self-signed trust anchor), valid 5 years, and
    ''' writes the certificate (public, to be trusted) and the PKCS#8 key (mode 600 where possible).
    ''' </summary>
    Private Function LoadOrCreateCertificate(certFile As String, keyFile As String) As X509Certificate2
        If Not (File.Exists(certFile) AndAlso File.Exists(keyFile)) Then
            Using rsa = System.Security.Cryptography.RSA.Create(2048)
                ' The OU makes every generated certificate's subject (and so its OpenSSL subject hash,
                ' the file name in Mono's btls store) unique. cert-sync removes the old certificate by
                ' that file name, so a regenerated certificate with the same subject would be deleted
                ' again right after being added.
                Dim subject = "CN=localhost, OU=generated " & DateTime.UtcNow.ToString("yyyy-MM-ddTHH:mm:ss.fffZ") & ", O=CydeNia SMTP stand-in (tests only)"
                Dim req As New CertificateRequest(subject, rsa, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
                Dim san As New SubjectAlternativeNameBuilder()
                san.AddDnsName("localhost")
                san.AddIpAddress(IPAddress.Loopback)
                ' Mono's btls checks an IP host name only against dNSName entries, so a host of
                ' "127.0.0.1" in tblEmails needs this (non-standard) DNS entry as well.
                san.AddDnsName("127.0.0.1")
                san.AddIpAddress(IPAddress.IPv6Loopback)
                req.CertificateExtensions.Add(san.Build())
                ' CA:TRUE and keyCertSign are needed: Mono's BoringSSL (btls) only accepts a self-signed
                ' certificate as its own trust anchor if it may sign certificates; without them the
                ' chain stays "PartialChain" even when the certificate is in the Mono Trust store.
                req.CertificateExtensions.Add(New X509BasicConstraintsExtension(True, True, 0, True))
                req.CertificateExtensions.Add(New X509KeyUsageExtension(X509KeyUsageFlags.DigitalSignature Or X509KeyUsageFlags.KeyEncipherment Or X509KeyUsageFlags.KeyCertSign, True))
                req.CertificateExtensions.Add(New X509EnhancedKeyUsageExtension(New OidCollection From {New Oid("1.3.6.1.5.5.7.3.1")}, False))
                req.CertificateExtensions.Add(New X509SubjectKeyIdentifierExtension(req.PublicKey, False))
                Dim serial(15) As Byte
                RandomNumberGenerator.Fill(serial)
                serial(0) = CByte(serial(0) And &H7F)
                Dim notBefore = DateTimeOffset.UtcNow.AddDays(-1)
                Using created = req.Create(req.SubjectName, X509SignatureGenerator.CreateForRSA(rsa, RSASignaturePadding.Pkcs1), notBefore, notBefore.AddYears(5), serial)
                    Dim certDir = Path.GetDirectoryName(Path.GetFullPath(certFile))
                    Dim keyDir = Path.GetDirectoryName(Path.GetFullPath(keyFile))
                    Directory.CreateDirectory(certDir)
                    Directory.CreateDirectory(keyDir)
                    File.WriteAllText(keyFile, rsa.ExportPkcs8PrivateKeyPem() & vbLf)
                    If Not OperatingSystem.IsWindows() Then File.SetUnixFileMode(keyFile, UnixFileMode.UserRead Or UnixFileMode.UserWrite)
                    File.WriteAllText(certFile, created.ExportCertificatePem() & vbLf)
                End Using
            End Using
            Console.WriteLine("CREATED new self-signed certificate " & Path.GetFullPath(certFile))
        End If

        ' Round-trip through PKCS#12 so that the private key is usable by SslStream on every platform.
        Using pem = X509Certificate2.CreateFromPemFile(certFile, keyFile)
            Dim cert = X509CertificateLoader.LoadPkcs12(pem.Export(X509ContentType.Pkcs12), Nothing)
            If cert.NotAfter < DateTime.Now Then
                Console.Error.WriteLine("smtp stub: WARNING certificate expired " & cert.NotAfter.ToString("yyyy-MM-dd") & "; delete " & certFile & " and " & keyFile & " to make a new one (and trust it again)")
            End If
            Return cert
        End Using
    End Function

    Private Function Describe(ex As Exception) As String
        Dim text = ex.GetType().Name & ": " & ex.Message
        Dim inner = ex.InnerException
        While inner IsNot Nothing
            text &= " <- " & inner.GetType().Name & ": " & inner.Message
            inner = inner.InnerException
        End While
        Return text
    End Function

    Private Sub Log(message As String)
        Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") & " " & message)
    End Sub

    ''' <summary>Accepts exactly one user name and password (ordinal comparison); everything else gets 535.</summary>
    Private NotInheritable Class SingleUserAuthenticator
        Implements IUserAuthenticator

        Private ReadOnly _user As String
        Private ReadOnly _password As String

        Public Sub New(user As String, password As String)
            _user = user
            _password = password
        End Sub

        Public Function AuthenticateAsync(context As ISessionContext, user As String, password As String, cancellationToken As CancellationToken) As Task(Of Boolean) Implements IUserAuthenticator.AuthenticateAsync
            Dim ok = String.Equals(user, _user, StringComparison.Ordinal) AndAlso String.Equals(password, _password, StringComparison.Ordinal)
            Log("session " & context.SessionId.ToString("N").Substring(0, 8) & " AUTH user '" & user & "' " & If(ok, "accepted", "REFUSED (535)"))
            Return Task.FromResult(ok)
        End Function
    End Class

    ''' <summary>Writes each message (bytes after DATA, dot-unstuffed) to a new .eml file in the folder.</summary>
    Private NotInheritable Class EmlFolderStore
        Inherits MessageStore

        Private ReadOnly _folder As String
        Private Shared _counter As Integer

        Public Sub New(folder As String)
            _folder = folder
        End Sub

        Public Overrides Async Function SaveAsync(context As ISessionContext, transaction As IMessageTransaction, buffer As ReadOnlySequence(Of Byte), cancellationToken As CancellationToken) As Task(Of SmtpResponse)
            Dim n = Interlocked.Increment(_counter)
            Dim name = DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & n.ToString("D4") & "-" & context.SessionId.ToString("N").Substring(0, 8) & ".eml"
            Dim target = Path.Combine(_folder, name)
            Dim temp = target & ".part"
            ' Written under a temporary name and renamed, so a test polling for *.eml never sees half a file.
            Using fs As New FileStream(temp, FileMode.CreateNew, FileAccess.Write)
                For Each segment In buffer
                    Await fs.WriteAsync(segment, cancellationToken)
                Next
            End Using
            File.Move(temp, target)
            Dim rcpt = String.Join(", ", transaction.To.Select(Function(m) m.User & "@" & m.Host))
            Console.WriteLine("SAVED " & Path.GetFullPath(target) & " (" & buffer.Length & " bytes, from " & transaction.From.User & "@" & transaction.From.Host & " to " & rcpt & ")")
            Console.Out.Flush()
            Return SmtpResponse.Ok
        End Function
    End Class

End Module
