Imports System.Text.RegularExpressions
Imports System.Threading
Imports Ionic.Zip

''' <summary>
''' Checks that last month's confirmed SAT XML files are e-mailed to the company's accountant once a
''' month. Each test rebuilds last month's sales, the sender account and the company record with
''' PrepararMesPassado. It runs consultar_Envios_Arquivo_Sat on a separate thread through NoCiclo,
''' then inspects the .eml files the substitute mail server writes and the send log at Registro. The
''' log is the state the runs share: a line with today's date marks the month as sent, and no file
''' after a failure means the next cycle tries again. Every test follows the same order: prepare,
''' note the existing messages, run, compare.
''' </summary>
Public Class EmailTests

    ''' <summary>
    ''' The send log holds one date per line in dd/MM/yyyy. It is built under the WINPATHS_ROOT
    ''' folder rather than at a fixed drive.
    ''' </summary>
    Private Shared ReadOnly Registro As String = Path.Combine(Environment.GetEnvironmentVariable("WINPATHS_ROOT"), "C", "Taltedex_", "XMLSatVendas", "EnvioArquivoSat.txt")
    ''' <summary>
    ''' The substitute mail server drops each message it receives here as an .eml file, and
    ''' Mensagens lists them.
    ''' </summary>
    Private Shared ReadOnly Correio As String = Environment.GetEnvironmentVariable("SAT_SMTP_PASTA")
    Private Const Contador As String = "contador@escritorio.test"

    ''' <summary>
    ''' O mês passado com duas vendas confirmadas e uma cancelada, o remetente 'ArquivoFiscal' no
    ''' servidor de correio substituto com a senha dada e o contador da empresa 1.
    ''' </summary>
    Private Shared Sub PrepararMesPassado(senha As String, vendas As Boolean)
        Configurar()
        ' This is day 1 of the previous month at midnight. In January, AddMonths(-1) crosses into
        ' December of the year before.
        Dim mes = New Date(Now.Year, Now.Month, 1).AddMonths(-1)
        ' Only last month's rows are cleared, so rows left by an earlier run cannot be counted and
        ' other months stay untouched.
        Executar("delete from tblRetornoSatXml where DataConfirmacao >= @p0 and DataConfirmacao < @p1", mes, mes.AddMonths(1))
        If vendas Then
            ' The second sale sits one second before the month ends, which tests the upper edge of
            ' the window. The cancelled sale must stay out of the ZIP.
            For Each venda In {Tuple.Create("CFeVendaUm", "Confirmada", mes.AddDays(2)), Tuple.Create("CFeVendaDois", "Confirmada", mes.AddMonths(1).AddSeconds(-1)),
                               Tuple.Create("CFeVendaCancelada", "Cancelado", mes.AddDays(5))}
                Executar("insert into tblRetornoSatXml (ChaveConsulta, XmlRetorno, Situacao, DataConfirmacao) values (@p0, @p1, @p2, @p3)",
                         venda.Item1, "<CFe><infCFe Id=""" & venda.Item1 & """/></CFe>", venda.Item2, venda.Item3)
            Next
        End If
        ' The 'ArquivoFiscal' sender is replaced so that the send uses the password passed in. The
        ' wrong-password case depends on this.
        Executar("delete from tblEmails where Padrao = 'ArquivoFiscal'")
        Executar("insert into tblEmails (Cod, Email, Remetente, Senha, SmtpServerHost, smtpServerPort, CodUsuario, Padrao, POP_Server_Host, POP_Server_Port) " &
                 "values (90, @p0, @p0, @p1, 'localhost', @p2, '1', 'ArquivoFiscal', '', '')",
                 Environment.GetEnvironmentVariable("SAT_SMTP_USUARIO"), senha, Environment.GetEnvironmentVariable("SAT_SMTP_PORTA"))
        ' The company record is rewritten so its accountant address is Contador, which the tests
        ' later change to an empty or malformed value.
        Executar("delete from tblDadosEmpresa where CodigoEmpresa = '1'")
        Executar("insert into tblDadosEmpresa (CodigoEmpresa, RasaoSocial, CnpjEmpresa, NomeContador, EmailContador) values ('1', 'Loja Teste', '11222333000181', 'Contador', @p0)", Contador)
        Directory.CreateDirectory(Path.GetDirectoryName(Registro))
        ' With no log file, last month looks unsent, so the code under test will try to send.
        If File.Exists(Registro) Then File.Delete(Registro)
    End Sub

    ''' <summary>Roda a ação numa linha própria, como o ciclo do Form1 (BuscarXml) roda a checagem diária.</summary>
    Private Shared Sub NoCiclo(acao As Action)
        ' The thread is a background thread, so a send that never ends cannot keep the test
        ' process alive. The loop below waits by polling Esperar every 50 ms until the action
        ' returns.
        Dim linha As New Thread(Sub() acao()) With {.IsBackground = True}
        linha.Start()
        While linha.IsAlive
            Esperar(50)
        End While
    End Sub

    Private Shared Function Mensagens() As String()
        ' Only .eml files count, and tests compare these lists before and after a run to find the
        ' new messages.
        Return Directory.GetFiles(Correio, "*.eml")
    End Function

    ''' <summary>Os nomes dos arquivos dentro do ZIP anexado à mensagem.</summary>
    Private Shared Function ArquivosDoZipAnexado(eml As String) As String()
        ' The pattern takes the base64 block after the blank line that follows an attachment
        ' header. The character class stops at the first character outside base64 and line breaks,
        ' such as the dashes of the next MIME boundary.
        Dim anexo = Regex.Match(File.ReadAllText(eml), "content-disposition: attachment[^\r\n]*\r?\n\r?\n([A-Za-z0-9+/=\r\n]+)", RegexOptions.IgnoreCase)
        Assert.True(anexo.Success, "sem anexo")
        Using zip = ZipFile.Read(New MemoryStream(Convert.FromBase64String(anexo.Groups(1).Value)))
            ' Names are sorted so the comparison does not depend on the order of entries in the
            ' archive.
            Return zip.Entries.Select(Function(e) e.FileName).OrderBy(Function(n) n).ToArray()
        End Using
    End Function

    <Fact>
    Sub Xml_do_mes_passado_vai_ao_contador_uma_vez_no_mes()
        PrepararMesPassado(Environment.GetEnvironmentVariable("SAT_SMTP_SENHA"), True)
        ' A log whose only line is a date a month back makes the current month look unsent.
        Dim mesAnterior = Now.AddMonths(-1).ToString("dd/MM/yyyy")
        File.WriteAllText(Registro, mesAnterior & vbCrLf)
        Dim antes = Mensagens()

        NoCiclo(Sub() consultar_Envios_Arquivo_Sat())
        ' The wait screen must be closed once the cycle ends.
        Assert.Empty(Application.OpenForms.OfType(Of FormAguarde)())

        Dim novas = Mensagens().Except(antes).ToArray()
        Assert.Single(novas)
        Assert.Matches("(?m)^To: " & Contador & "\r?$", File.ReadAllText(novas(0)))
        ' Only the two confirmed sales, each named by its key, are zipped.
        Assert.Equal({"CFeVendaDois.xml", "CFeVendaUm.xml"}, ArquivosDoZipAnexado(novas(0)))
        ' A successful send appends today's date under the existing line.
        Assert.Equal({mesAnterior, Now.ToString("dd/MM/yyyy")}, File.ReadAllLines(Registro))

        ' A second cycle in the same month must neither send again nor add a log line.
        NoCiclo(Sub() consultar_Envios_Arquivo_Sat())
        Assert.Equal(antes.Length + 1, Mensagens().Length)
        Assert.Equal(2, File.ReadAllLines(Registro).Length)
    End Sub

    <Fact>
    Sub Sem_envio_o_mes_fica_sem_registro()
        ' Senha recusada pelo servidor: a tela de configuração mostra a falha.
        PrepararMesPassado("SenhaErrada", True)
        Dim antes = Mensagens().Length
        Dim situacao As String = Nothing
        NoCiclo(Sub()
                    consultar_Envios_Arquivo_Sat()
                    situacao = Telas.Configuracao.lblStatusEnvio.Text
                End Sub)
        Assert.Equal("Falha ao enviar E-mail", situacao)
        Assert.Equal(antes, Mensagens().Length)
        ' A failed send leaves no log file, so the month is retried on the next cycle.
        Assert.False(File.Exists(Registro))

        ' Destinatário com uma entrada vazia (vírgula sobrando): a falha aparece e fica registrada.
        PrepararMesPassado(Environment.GetEnvironmentVariable("SAT_SMTP_SENHA"), True)
        ' The trailing comma leaves an empty entry in the recipient list.
        Executar("update tblDadosEmpresa set EmailContador = @p0 where CodigoEmpresa = '1'", Contador & ",")
        ' The setting is cleared so the assertion below sees only the failure from this run.
        Config.Sat_Ultima_Falha = ""
        NoCiclo(Sub()
                    consultar_Envios_Arquivo_Sat()
                    situacao = Telas.Configuracao.lblStatusEnvio.Text
                End Sub)
        Assert.Equal("Falha ao enviar E-mail", situacao)
        Assert.Contains("EnviarEmailArquivosFiscaisSat", Config.Sat_Ultima_Falha)
        Assert.Equal(antes, Mensagens().Length)
        Assert.False(File.Exists(Registro))

        ' Contador sem e-mail: o programa avisa e não manda.
        PrepararMesPassado(Environment.GetEnvironmentVariable("SAT_SMTP_SENHA"), True)
        Executar("update tblDadosEmpresa set EmailContador = '' where CodigoEmpresa = '1'")
        ' The cycle runs inside FecharCaixas, and its result is compared with the single message
        ' the program must show.
        Dim caixas = FecharCaixas(Sub() NoCiclo(Sub() consultar_Envios_Arquivo_Sat()))
        Assert.Equal({"Ainda não foi cadastrado o email Do contador, para enviar arquivos fiscais"}, caixas)
        Assert.Equal(antes, Mensagens().Length)
        Assert.False(File.Exists(Registro), "contador sem e-mail")

        ' Nenhuma venda confirmada no mês passado: nada a mandar.
        PrepararMesPassado(Environment.GetEnvironmentVariable("SAT_SMTP_SENHA"), False)
        ' Without confirmed sales, nothing is sent and the log is never created.
        NoCiclo(Sub() consultar_Envios_Arquivo_Sat())
        Assert.Equal(antes, Mensagens().Length)
        Assert.False(File.Exists(Registro))
    End Sub

End Class
