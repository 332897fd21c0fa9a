Imports System.Reflection
Imports System.Threading

''' <summary>
''' Os trabalhos do SAT (4, 6, 7, 8, 9, 10 e o cupom) pelo substituto do aparelho (libsat.so) e
''' pelo banco substituto, como o programa os chama.
''' </summary>
Public Class SatTests
    Implements IDisposable

    ''' <summary>
    ''' The SAT and terminal names are used only by this class, so its delete statements touch only
    ''' its own rows.
    ''' </summary>
    Private Const NomeSat As String = "SAT-TESTE-HSAT"
    Private Const Terminal1 As String = "PDV-HSAT-61"
    Private Const Terminal2 As String = "PDV-HSAT-62"
    ''' <summary>
    ''' Sale codes start at a random point in a high range, so repeated runs against the same
    ''' database do not reuse earlier codes. NovoCodigo increments from here.
    ''' </summary>
    Private Shared proximoCodigo As Long = 700000000L + New Random().Next(0, 90000000)
    ''' <summary>
    ''' This is the Form1 made by Preparar, kept so that Dispose can release it after each test.
    ''' </summary>
    Private aberta As Form1

    ''' <summary>Fecha o Form1 do teste: o próximo a usar Telas.Form1 recebe um novo.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The field is Nothing when the test never called Preparar.
        aberta?.Dispose()
    End Sub

    ' ---------------------------------------------------------------- apoio deste arquivo

    ''' <summary>
    ''' O que a loja tem e o que o programa carrega ao iniciar: o SAT deste computador, a software
    ''' house, os PDVs; Form1 aberto com o relógio parado, SAT e software house carregados.
    ''' </summary>
    Private Function Preparar() As Form1
        Configurar()
        ' Rows are deleted by machine name as well as SAT name, so that after the insert exactly
        ' one SAT row is tied to this computer.
        Executar("delete from tblSat where NomeComputador = @p0 or NomeSat = @p1", Environment.MachineName, NomeSat)
        Executar("insert into tblSat (Codigo, NomeSat, NumeroSerie, Fabricante, NomeComputador) values ('61', @p0, '900004019', 'Sefaz', @p1)", NomeSat, Environment.MachineName)
        Executar("delete from tblSoftwereHouse where Cod = '1'")
        Executar("insert into tblSoftwereHouse (Cod, CnpjEmpresa, signAC) values ('1', '16716114000172', 'SGR-SAT SISTEMA DE GESTAO E RETAGUARDA DO SAT')")
        Executar("delete from tblCadastroCaixa where NumeroPcTerminal in (@p0, @p1)", Terminal1, Terminal2)
        ' Terminal1 is monitored and bound to the test SAT, while Terminal2 is neither. The
        ' automatic-search test relies on this difference. Both names and the SAT name are bound
        ' as @p0, @p1 and @p2.
        Executar("insert into tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal, Monitorado, NomeSat) values ('61', @p0, 'Sim', @p2), ('62', @p1, '', '')", Terminal1, Terminal2, NomeSat)
        ' The restart hours and test mode are blanked and the daily copy is turned off, so the
        ' cycle does only what each test turns on.
        Config.HorasParaReiniciar = ""
        Config.Sat_HabilitarTeste = ""
        Config.salvarXmlDiariamente = "Não"
        ' Um Form1 criado antes da configuração do banco (ou deixado por outro teste) sai de cena.
        Telas.Form1.Dispose()
        Dim tela = Telas.Form1
        aberta = tela
        ' The timer is stopped so that only the test drives the cycle, through Passada.
        tela.ControleSat.Enabled = False
        tela.Show()
        tela.cbxBuscarAutomatico.Checked = False
        ' These calls load the XML paths, the SAT assigned to this machine and the software house,
        ' as happens at start-up.
        tela.localXml()
        tela.BuscarSatAtribuido()
        BuscarSoftwareHouse()
        ' Ao iniciar, o programa consulta o SAT (e registra a resposta) antes da primeira venda.
        Consultar_Situacao_sat()
        Return tela
    End Function

    Private Function NovoCodigo() As String
        ' The counter is shared across threads, so the increment is atomic. The first code is the
        ' seed plus one.
        Return CStr(Interlocked.Increment(proximoCodigo))
    End Function

    ''' <summary>O XML de venda que o PDV gera (CFe de entrada), um item por descrição.</summary>
    Private Function XmlVenda(ParamArray itens() As String) As String
        Dim det As New Text.StringBuilder
        Dim n = 0
        For Each item In itens
            n += 1
            ' Each item is 2 units at 3.25, worth 6.50. One item totals 6.50 and two items total
            ' 13.00, against a payment of 50.00. The product codes run 101, 102 and so on.
            det.Append("<det nItem=""" & n & """><prod><cProd>" & (100 + n) & "</cProd><xProd>" & item & "</xProd><CFOP>5102</CFOP><uCom>UN</uCom>" &
                       "<qCom>2.0000</qCom><vUnCom>3.25</vUnCom><indRegra>A</indRegra></prod>" &
                       "<imposto><ICMS><ICMS00><Orig>0</Orig><CST>00</CST><pICMS>18.00</pICMS></ICMS00></ICMS></imposto></det>")
        Next
        ' The CNPJ and signAC match the software-house row inserted by Preparar.
        Return "<CFe><infCFe versaoDadosEnt=""0.07""><ide><CNPJ>16716114000172</CNPJ><signAC>SGR-SAT SISTEMA DE GESTAO E RETAGUARDA DO SAT</signAC>" &
               "<numeroCaixa>061</numeroCaixa></ide><emit><CNPJ>08723218000186</CNPJ><IE>149626224113</IE><indRatISSQN>N</indRatISSQN></emit><dest/>" &
               det.ToString() & "<total/><pgto><MP><cMP>01</cMP><vMP>50.00</vMP></MP></pgto></infCFe></CFe>"
    End Function

    ''' <summary>Uma venda esperando o SAT, como o PDV a grava, num caixa (aberto) do terminal.</summary>
    Private Function InserirVenda(terminal As String, xml As String, Optional contador As Integer = 0,
                                  Optional minutos As Integer = 0, Optional caixa As String = "Aberto") As String
        Dim codigo = NovoCodigo()
        ' A sale needs three rows: the generated XML waiting for the SAT, the finished coupon, and
        ' the register opening that links it to the terminal and its state. DataHoraAtualizacao is
        ' set the given minutes in the past, and contador presets the number of send attempts.
        Executar("insert into tblGeradoXmlVenda (CodigoVenda, CodCaixa, ValorTotal, xmlGerado, Cpf_Cnpj, Sat, Situacao, ContadorEnvio, NomePc, DataHoraAtualizacao) " &
                 "values (@p0, '61', '13.00', @p1, '', 'Sim', 'Aguardando', @p2, @p3, @p4)",
                 codigo, xml, contador, terminal, Now.AddMinutes(-minutos).ToString("yyyy-MM-dd HH:mm:ss"))
        ' The opening number is the sale code prefixed with A, which joins the coupon to its
        ' opening row.
        Executar("insert into tblCupomVenda (CodigoVenda, NumeroAberturaCaixa, StatusVenda) values (@p0, @p1, 'Finalizada')", codigo, "A" & codigo)
        Executar("insert into tblAberturaCaixa (NumeroCaixa, NumeroPcTerminal, Situacao) values (@p0, @p1, @p2)", "A" & codigo, terminal, caixa)
        Return codigo
    End Function

    Private Function Valor(sql As String, ParamArray valores() As Object) As String
        Dim tabela = Consultar(sql, valores)
        ' The function returns Nothing when there are no rows, otherwise the first column of the
        ' first row as text.
        Return If(tabela.Rows.Count = 0, Nothing, tabela.Rows(0)(0).ToString())
    End Function

    ''' <summary>
    ''' Uma passada do ciclo, numa thread, como ControleSat_Tick a dispara. Espera também a
    ''' conferência da hora que a primeira passada dispara, como o segundo seguinte do relógio.
    ''' </summary>
    Private Sub Passada(tela As Form1)
        ' BuscarXml runs on a worker thread, as the timer would start it, but Join blocks until
        ' the pass ends.
        Dim trd As New Thread(AddressOf tela.BuscarXml)
        trd.IsBackground = True
        trd.Start()
        trd.Join()
        ' The private Hora_ thread is read by reflection and joined when it was started, so its
        ' effects are in place before the asserts. The null check covers passes that start no such
        ' thread.
        CType(GetType(Form1).GetField("Hora_", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tela), Thread)?.Join()
    End Sub

    ' ---------------------------------------------------------------- trabalho 4

    <Fact>
    Sub Iniciar_e_Testar_mostram_o_SAT_em_operacao_Parar_para_e_a_busca_automatica_fica_gravada()
        Dim tela = Preparar()
        ' Stopping from the stopped state leaves the status label empty.
        tela.btnParar.PerformClick()
        Assert.Equal("Parado", tela.lblAppSituacao.Text)
        Assert.Equal("", tela.lblStatus.Text)

        ' The colour is reset so the assertion proves that starting turned it blue.
        tela.lblStatus.ForeColor = Drawing.Color.Black
        tela.btnIniciar.PerformClick()
        Assert.Equal("Iniciado", tela.lblAppSituacao.Text)
        Assert.Equal("SAT em operação", tela.lblStatus.Text)
        Assert.Equal(Drawing.Color.Blue, tela.lblStatus.ForeColor)

        tela.btnParar.PerformClick()
        tela.lblStatus.ForeColor = Drawing.Color.Black
        ' Testing queries the SAT and shows its status without starting the cycle.
        tela.btnTestar.PerformClick()
        Assert.Equal("Parado", tela.lblAppSituacao.Text)
        Assert.Equal("SAT em operação", tela.lblStatus.Text)
        Assert.Equal(Drawing.Color.Blue, tela.lblStatus.ForeColor)

        ' Ticking the box saves 'Sim', and a newly built Form1 must read it back as checked.
        tela.cbxBuscarAutomatico.Checked = True
        Assert.Equal("Sim", Config.Sat_Busca_Automatica)
        Using outra As New Form1
            outra.ControleSat.Enabled = False
            outra.Show()
            Assert.True(outra.cbxBuscarAutomatico.Checked)
            outra.Close()
        End Using
        tela.cbxBuscarAutomatico.Checked = False
        ' Unticking saves 'Nao', spelled without an accent.
        Assert.Equal("Nao", Config.Sat_Busca_Automatica)
    End Sub

    ' ---------------------------------------------------------------- trabalho 6

    <Fact>
    Sub Ciclo_envia_as_vendas_dos_caixas_grava_o_CFe_e_a_copia_diaria_e_marca_a_recusada()
        Dim tela = Preparar()
        ' With the daily copy on, each confirmed CF-e must also be written to the month folder.
        Config.salvarXmlDiariamente = "Sim"
        Dim venda1 = InserirVenda(Terminal1, XmlVenda("Pão de queijo", "Café"))
        Dim venda2 = InserirVenda(Terminal1, XmlVenda("Água mineral"))
        ' A sale whose register is closed is still sent.
        Dim caixaFechado = InserirVenda(Terminal1, XmlVenda("Pão francês"), caixa:="fechado")
        ' This XML is cut short, so the SAT refuses it.
        Dim recusada = InserirVenda(Terminal1, "<CFe><infCFe versaoDadosEnt=""0.07""><ide>")

        Passada(tela)

        For Each codigo In {venda1, venda2, caixaFechado}
            Dim retorno = Consultar("select Situacao, ChaveConsulta, XmlRetorno from tblRetornoSatXml where CodigoVenda = @p0", codigo)
            Assert.Equal(1, retorno.Rows.Count)
            Assert.Equal("Confirmada", retorno.Rows(0)("Situacao"))
            Assert.Equal("Enviado", Valor("select Situacao from tblGeradoXmlVenda where CodigoVenda = @p0", codigo))
            ' A response containing 06000 marks an accepted sale.
            Assert.Contains("|06000|", Valor("select RetornoSat from tblSatMansagemRetorno where CodigoVenda = @p0", codigo))
            Dim chave = CStr(retorno.Rows(0)("ChaveConsulta"))
            ' The key is CFe followed by 44 digits.
            Assert.Matches("^CFe\d{44}$", chave)
            ' The month in the folder name is not zero-padded, so March gives Mes_3_de_ followed
            ' by the year.
            Dim copia = "C:\Taltedex_\XMLSatVendas\Mes_" & Now.Month & "_de_" & Now.Year & "\" & chave & ".xml"
            Assert.True(File.Exists(copia), copia)
        Next
        Assert.Contains("<xProd>Pão de queijo</xProd>", Valor("select XmlRetorno from tblRetornoSatXml where CodigoVenda = @p0", venda1))

        ' The refused sale gets a 06010 response, keeps waiting with Sat set to 'Falha' and its
        ' attempt counter at 0, and has no CF-e row.
        Assert.Contains("|06010|", Valor("select RetornoSat from tblSatMansagemRetorno where CodigoVenda = @p0", recusada))
        Dim linha = Consultar("select Situacao, Sat, ContadorEnvio from tblGeradoXmlVenda where CodigoVenda = @p0", recusada).Rows(0)
        Assert.Equal("Aguardando", linha("Situacao"))
        Assert.Equal("Falha", linha("Sat"))
        Assert.Equal(0, CInt(linha("ContadorEnvio")))
        Assert.Equal("0", Valor("select count(*) from tblRetornoSatXml where CodigoVenda = @p0", recusada))

        ' Antes de cada envio o programa consulta as respostas da venda; cada consulta devolve a
        ' sua conexão, e o dia de mais de cem vendas segue indo ao SAT.
        Dim nova = NovoCodigo()
        ' 120 calls go past one hundred, and every call must still return True.
        For i = 1 To 120
            Assert.True(BuscarSatMensagem(nova), "consulta " & i)
        Next

        ' Cada CF-e guardado devolve também a sua conexão, não só a da situação da venda, e mais de
        ' cem CF-e seguem sendo guardados.
        For i = 1 To 120
            ' Each call adds one row for the same sale, so the count equals the loop index: 1
            ' after the first call, 120 after the last.
            salvarXmlRetorno(nova, "CFe" & i, "", "", "<CFe/>", "1,00", i, "", Now.ToString("yyyy-MM-dd"), "10:00:00")
            Assert.Equal(CStr(i), Valor("select count(*) from tblRetornoSatXml where CodigoVenda = @p0", nova))
        Next
    End Sub

    ' ---------------------------------------------------------------- trabalho 7

    <Fact>
    Sub Cancelamento_cancela_a_ultima_venda_no_SAT_guarda_o_CFeCanc_e_cancela_a_venda_toda()
        Dim tela = Preparar()
        Dim antiga = InserirVenda(Terminal1, XmlVenda("Pão francês"))
        Dim ultima = InserirVenda(Terminal1, XmlVenda("Pão de queijo", "Café"))
        Dim chave As String
        ' O nome do emitente vem do SAT, e o desta loja tem acento.
        Dim config = Path.Combine(Environment.GetEnvironmentVariable("SAT_STATE_DIR"), "config.txt")
        Dim original = If(File.Exists(config), File.ReadAllText(config), Nothing)
        File.WriteAllText(config, original & vbLf & "xNome=PADARIA SÃO JOÃO LTDA" & vbLf)
        Try
            ' A venda antiga sai num computador com ponto decimal: o valor guardado é o mesmo.
            NaCultura("en-US", Sub() EnviarDadosVend(antiga, Valor("select xmlGerado from tblGeradoXmlVenda where CodigoVenda = @p0", antiga), "", tela.lblFabricante.Text))
            ' Two units at 3.25 give 6.5, and under en-US the decimal point must not change the
            ' stored value.
            Assert.Equal("6.5", Valor("select ValorCupom from tblRetornoSatXml where CodigoVenda = @p0", antiga))
            EnviarDadosVend(ultima, Valor("select xmlGerado from tblGeradoXmlVenda where CodigoVenda = @p0", ultima), "", tela.lblFabricante.Text)
            For Each codigo In {antiga, ultima}
                ' These product and payment rows are the ones the cancellation must mark
                ' 'Cancelado'.
                Executar("insert into tblProdVendido (CodigoVenda, Situacao) values (@p0, 'Vendido')", codigo)
                Executar("insert into tblRecebimento (CodigoVenda, Situacao) values (@p0, 'Recebido')", codigo)
            Next
            ' This is the key of the last sale, which the cancellation XML must quote in chCanc.
            chave = Valor("select ChaveConsulta from tblRetornoSatXml where CodigoVenda = @p0", ultima)
            ' Both sales are flagged for cancellation, but only the last one sent to the SAT is
            ' expected to go through.
            Executar("update tblGeradoXmlVenda set Sat = 'Canc' where CodigoVenda in (@p0, @p1)", antiga, ultima)

            Buscar_Cancelamento(tela.lblFabricante.Text)
            Telas.FormXMLSatPendente.Automatica_Atualizar_Cancelamento()
        Finally
            ' The file is deleted when it did not exist before, otherwise its saved content is
            ' written back.
            If original Is Nothing Then File.Delete(config) Else File.WriteAllText(config, original)
        End Try

        Dim canc = Consultar("select Situacao, XmlRetorno, ChaveConsulta from tblCancelamentoSatXml where CodigoVenda = @p0", ultima)
        Assert.Equal(1, canc.Rows.Count)
        Assert.Equal("Cancelada", canc.Rows(0)("Situacao"))
        Assert.Contains("chCanc=""" & chave & """", CStr(canc.Rows(0)("XmlRetorno")))
        Assert.Contains("PADARIA SÃO JOÃO LTDA", CStr(canc.Rows(0)("XmlRetorno")))
        ' The filter picks the cancellation response out of the sale's several responses.
        Assert.Contains("|07000|", Valor("select RetornoSat from tblSatMansagemRetorno where CodigoVenda = @p0 and RetornoSat like '%|07000|%'", ultima))
        For Each tabela In {"tblGeradoXmlVenda", "tblRetornoSatXml", "tblProdVendido", "tblRecebimento"}
            Assert.Equal("Cancelado", Valor("select Situacao from " & tabela & " where CodigoVenda = @p0", ultima))
        Next
        Assert.Equal("Cancelado", Valor("select StatusVenda from tblCupomVenda where CodigoVenda = @p0", ultima))

        ' A venda que não é a última do SAT é recusada e fica como estava, marcada como falha.
        Assert.Equal("0", Valor("select count(*) from tblCancelamentoSatXml where CodigoVenda = @p0", antiga))
        Assert.Equal("Confirmada", Valor("select Situacao from tblRetornoSatXml where CodigoVenda = @p0", antiga))
        Assert.Equal("Falha", Valor("select Sat from tblGeradoXmlVenda where CodigoVenda = @p0", antiga))
        Assert.Equal("Vendido", Valor("select Situacao from tblProdVendido where CodigoVenda = @p0", antiga))
    End Sub

    ' ---------------------------------------------------------------- trabalho 8

    <Fact>
    Sub Busca_automatica_reenvia_so_as_pendentes_dos_PDVs_monitorados_no_prazo()
        Dim tela = Preparar()
        ' The setting lists registers 61 and 63 joined by a quote, a comma and a quote.
        Config.Sat_PDVs_Monitorados = "61','63"
        Config.Sat_Dias_Pesquisas = "2"
        Config.Sat_MinutosPesquisa = "30"
        ' Pendentes que o envio normal já não pega (tentadas três vezes).
        Dim noPrazo = InserirVenda(Terminal1, XmlVenda("Pão de queijo"), 3, 40)
        Dim recente = InserirVenda(Terminal1, XmlVenda("Café"), 3, 5)
        ' 3 × 24 × 60 = 4320 minutes is three days, past the two-day window.
        Dim antiga = InserirVenda(Terminal1, XmlVenda("Café"), 3, 3 * 24 * 60)
        Dim outroPdv = InserirVenda(Terminal2, XmlVenda("Café"), 3, 40)
        Dim enviadas = Function() Consultar("select CodigoVenda from tblRetornoSatXml where CodigoVenda in (@p0, @p1, @p2, @p3)",
                                            noPrazo, recente, antiga, outroPdv).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()

        Passada(tela)
        ' With automatic search off, none of these sales is sent.
        Assert.Empty(enviadas())

        tela.cbxBuscarAutomatico.Checked = True
        Try
            Passada(tela)
        Finally
            ' The box is unticked in Finally because its value is saved and would carry into other
            ' tests.
            tela.cbxBuscarAutomatico.Checked = False
        End Try
        Assert.Equal({noPrazo}, enviadas())
        Assert.Equal("Enviado", Valor("select Situacao from tblGeradoXmlVenda where CodigoVenda = @p0", noPrazo))
        Assert.Equal("Aguardando", Valor("select Situacao from tblGeradoXmlVenda where CodigoVenda = @p0", recente))
    End Sub

    ' ---------------------------------------------------------------- trabalho 9

    ''' <summary>Venda emitida pelo SAT cujo XML não chegou a ser guardado (a gravação falhou).</summary>
    Private Function VendaPendente(tela As Form1, ParamArray itens() As String) As String
        ' The sale goes through the SAT, then its stored CF-e is deleted and the sale is set back
        ' to waiting. Only the SAT response remains.
        Dim codigo = InserirVenda(Terminal1, XmlVenda(itens))
        EnviarDadosVend(codigo, Valor("select xmlGerado from tblGeradoXmlVenda where CodigoVenda = @p0", codigo), "", tela.lblFabricante.Text)
        Executar("delete from tblRetornoSatXml where CodigoVenda = @p0", codigo)
        Executar("update tblGeradoXmlVenda set Situacao = 'Aguardando' where CodigoVenda = @p0", codigo)
        Return codigo
    End Function

    ''' <summary>Uma resposta 06000 do SAT que não se lê (campos a menos), de uma venda nova.</summary>
    Private Function RespostaIlegivel() As String
        Dim codigo = NovoCodigo()
        ' The response has four pipe-separated fields, while the key is read from the ninth.
        Executar("insert into tblSatMansagemRetorno (CodigoVenda, RetornoSat, NomeSat, NomePc, DataHoraAtualizacao) values (@p0, '123|06000|0000|Emitido com sucesso', 'Sefaz', 'PC', GETDATE())", codigo)
        Return codigo
    End Function

    Private Sub AssertGuardada(codigo As String, item As String)
        Dim resposta = Valor("select RetornoSat from tblSatMansagemRetorno where CodigoVenda = @p0", codigo)
        Dim linha = Consultar("select Situacao, ChaveConsulta, XmlRetorno from tblRetornoSatXml where CodigoVenda = @p0", codigo)
        Assert.Equal(1, linha.Rows.Count)
        Assert.Equal("Confirmada", linha.Rows(0)("Situacao"))
        ' The stored key must equal the ninth pipe-separated field of the SAT response.
        Assert.Equal(resposta.Split("|"c)(8), linha.Rows(0)("ChaveConsulta"))
        Assert.Contains("<xProd>" & item & "</xProd>", CStr(linha.Rows(0)("XmlRetorno")))
        Assert.Equal("Enviado", Valor("select Situacao from tblGeradoXmlVenda where CodigoVenda = @p0", codigo))
    End Sub

    <Fact>
    Sub XML_Pendente_lista_as_emitidas_sem_XML_e_as_guarda_com_duplo_clique_e_Atualizar()
        Dim tela = Preparar()
        Dim clicada = VendaPendente(tela, "Pão de queijo")
        ' Uma resposta 06000 que não se lê (campos a menos) fica antes da que Atualizar guarda.
        Dim ilegivel = RespostaIlegivel()
        Dim atualizada = VendaPendente(tela, "Café")
        Dim pendentes = Telas.FormXMLSatPendente
        pendentes.Show()
        Try
            pendentes.btnBuscar.PerformClick()
            ' Single also checks that the sale is listed only once.
            Dim item = pendentes.lstXMLPendentes.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = clicada)
            Assert.Contains(pendentes.lstXMLPendentes.Items.Cast(Of ListViewItem), Function(i) i.Text = atualizada)
            item.Selected = True
            ' OnDoubleClick is protected, so it is invoked by reflection to raise the list's
            ' double-click.
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pendentes.lstXMLPendentes, {EventArgs.Empty})
            AssertGuardada(clicada, "Pão de queijo")
            ' The double-click saves only the selected sale.
            Assert.Equal("0", Valor("select count(*) from tblRetornoSatXml where CodigoVenda = @p0", atualizada))

            pendentes.btnAtualizar.PerformClick()
            AssertGuardada(atualizada, "Café")
            Assert.Equal("Exportado xml para retorno sat!", pendentes.txtTela.Text)
            pendentes.btnBuscar.PerformClick()
            ' After saving, a new search lists neither sale.
            Assert.DoesNotContain(pendentes.lstXMLPendentes.Items.Cast(Of ListViewItem), Function(i) i.Text = clicada OrElse i.Text = atualizada)
            ' O duplo clique na ilegível só registra a falha.
            pendentes.lstXMLPendentes.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = ilegivel).Selected = True
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(pendentes.lstXMLPendentes, {EventArgs.Empty})
            Assert.Contains("Ler_Lote_XML " & ilegivel, Config.Sat_Ultima_Falha)
        Finally
            pendentes.Close()
            ' The illegible response is removed so later tests do not find it.
            Executar("delete from tblSatMansagemRetorno where CodigoVenda = @p0", ilegivel)
        End Try

        ' Sem o banco a tela abre e busca sem nada listar, e a falha fica registrada.
        SemBanco(Sub()
                     Using semBanco As New FormXMLSatPendente
                         semBanco.Show()
                         semBanco.btnBuscar.PerformClick()
                         ' Without a database the list stays empty instead of the screen failing
                         ' to open.
                         Assert.Empty(semBanco.lstXMLPendentes.Items)
                     End Using
                 End Sub)
        Assert.Contains("CarregarListaSatPendente", Config.Sat_Ultima_Falha)
    End Sub

    <Fact>
    Sub Ciclo_e_exportacao_recuperam_sozinhos_as_emitidas_sem_XML()
        Dim tela = Preparar()
        ' Uma resposta 06000 que não se lê vem antes: o ciclo a registra e segue.
        Dim ilegivel = RespostaIlegivel()
        Dim peloCiclo = VendaPendente(tela, "Pão de queijo")
        Try
            ' The pass must get past the illegible response and still save the pending sale.
            Passada(tela)
        Finally
            Executar("delete from tblSatMansagemRetorno where CodigoVenda = @p0", ilegivel)
        End Try
        AssertGuardada(peloCiclo, "Pão de queijo")

        ' A venda gerada sem Cpf_Cnpj (nulo) também é recuperada.
        Dim pelaExportacao = VendaPendente(tela, "Café")
        ' Cpf_Cnpj is set to NULL, not an empty string.
        Executar("update tblGeradoXmlVenda set Cpf_Cnpj = NULL where CodigoVenda = @p0", pelaExportacao)
        ' The range covers today only, where both pending sales were created.
        VerificarSatEmitidoENaoSalvoBanco(Today, Today)
        ' A recuperação abre a tela de espera, que a exportação fecha depois.
        Assert.Single(Application.OpenForms.OfType(Of FormAguarde))
        ' Closing the wait screen here stands in for the export that would close it.
        Aguarde_Em_Andamento.Finalizar_espera()
        Assert.Empty(Application.OpenForms.OfType(Of FormAguarde))
        AssertGuardada(pelaExportacao, "Café")
    End Sub

    ' ---------------------------------------------------------------- trabalho 10

    <Fact>
    Sub Teste_Sat_testa_consulta_o_status_gravando_a_conexao_e_a_data_hora()
        Dim tela = Preparar()
        ' A second SAT on another computer must keep DESCONHECIDO, while this machine's SAT,
        ' cleared first, must become CONECTADO.
        Executar("delete from tblSat where NomeSat = 'SAT-OUTRO-HSAT'")
        Executar("insert into tblSat (Codigo, NomeSat, Fabricante, NomeComputador, Situacao_Conexao) values ('62', 'SAT-OUTRO-HSAT', 'Sefaz', 'OUTRO-PC', 'DESCONHECIDO')")
        Executar("update tblSat set Situacao_Conexao = '' where NomeSat = @p0", NomeSat)
        Dim teste = Telas.FormMontagemSat
        teste.Show()
        Try
            teste.btnTestarSat.PerformClick()
            ' The response starts with the session number, code 08000 and the status text.
            Assert.StartsWith(NumSessao & "|08000|SAT em operação|", teste.txtRetornSat.Text)
            Assert.Equal("SAT em operação", teste.txtchaveAcesso.Text)

            ' Button2 queries the operating status, code 10000, and saves the connection state.
            teste.Button2.PerformClick()
            Assert.Contains("|10000|", teste.txtRetornSat.Text)
            Assert.Equal("CONECTADO", Valor("select Situacao_Conexao from tblSat where NomeSat = @p0", NomeSat))
            Assert.Equal("DESCONHECIDO", Valor("select Situacao_Conexao from tblSat where NomeSat = 'SAT-OUTRO-HSAT'"))

            ' The box is cleared so the next check reads only the date-and-time response.
            teste.txtRetornSat.Text = ""
            teste.btnDataHoraSat.PerformClick()
            ' The field at index 17 of the response starts with the SAT date as yyyyMMdd, which
            ' must be today.
            Assert.Equal(Now.ToString("yyyyMMdd"), teste.txtRetornSat.Text.Split("|"c)(17).Substring(0, 8))
        Finally
            teste.Close()
        End Try
    End Sub

    ' ---------------------------------------------------------------- cupom

    <Fact>
    Sub Cupom_da_venda_lista_itens_totais_e_chave_e_o_do_cancelamento_total_e_chave()
        Dim tela = Preparar()
        ' O consumidor se identifica pelo CPF, e cada item traz seus tributos aproximados (Lei 12.741).
        Dim xml = XmlVenda("Pão de queijo", "Café").Replace("<dest/>", "<dest><CPF>52998224725</CPF></dest>").Replace("<imposto>", "<imposto><vItem12741>1.50</vItem12741>")
        Dim codigo = InserirVenda(Terminal1, xml)
        EnviarDadosVend(codigo, Valor("select xmlGerado from tblGeradoXmlVenda where CodigoVenda = @p0", codigo), "", tela.lblFabricante.Text)
        Dim venda = Consultar("select ChaveConsulta, XmlRetorno from tblRetornoSatXml where CodigoVenda = @p0", codigo).Rows(0)

        ' O cupom mostrado é o arquivo que a impressão grava (por cima do anterior).
        Dim impressoes = Path.Combine(Environment.GetEnvironmentVariable("WINPATHS_ROOT"), "C", "Taltedex_", "Impressoes_")
        Directory.CreateDirectory(impressoes)
        ' Old content is written first, so equality proves that printing overwrote the file.
        File.WriteAllText(Path.Combine(impressoes, "VendaSat.txt"), "cupom antigo")
        File.WriteAllText(Path.Combine(impressoes, "SatCancelRetorno.txt"), "cupom antigo")

        ' The sale's stored XML is saved where the print routine reads it.
        XElement.Parse(CStr(venda("XmlRetorno"))).Save(Local_XML_Sat.localxmlSatVendaRetorno)
        Dim cupom = LerCupom(Sub() Telas.FormMontagemSat.BotaoImprimirCupom())
        Assert.Equal(File.ReadAllText(Path.Combine(impressoes, "VendaSat.txt")), cupom)
        Assert.Contains("Pão de queijo", cupom)
        Assert.Contains("Café", cupom)
        ' The total of 13.00 comes from two items of 2 × 3.25, and the change of 37.00 is the
        ' 50.00 paid minus 13.00.
        Assert.Matches("TOTAL A Receber R\$\s+13\.00", cupom)
        Assert.Matches("Troco R\$\s+37\.00", cupom)
        Assert.Contains("Valor aproximado dos tributos do CF-e-SAT - Lei 12.741/12    R$ 3.00", cupom)
        ' The coupon ends with the access key.
        Assert.EndsWith(CStr(venda("ChaveConsulta")), cupom.TrimEnd())

        ' Cancelling from register 61 stores the CFeCanc that the cancellation coupon prints.
        CancelarVendaSat("61", codigo, "", venda("ChaveConsulta"), tela.lblFabricante.Text)
        Dim canc = Consultar("select ChaveConsulta, XmlRetorno from tblCancelamentoSatXml where CodigoVenda = @p0", codigo).Rows(0)
        XElement.Parse(CStr(canc("XmlRetorno"))).Save(Local_XML_Sat.localxmlSatCancelRetorno)
        cupom = LerCupom(Sub() Telas.FormMontagemSat.impressaoCupomSatCancel())
        Assert.Equal(File.ReadAllText(Path.Combine(impressoes, "SatCancelRetorno.txt")), cupom)
        Assert.Contains("CANCELAMENTO", cupom)
        Assert.Contains("TOTAL: 13.00", cupom)
        ' The CPF placed in dest appears on the cancellation coupon.
        Assert.Contains("CPF/CNPJ do Consumidor: 52998224725", cupom)
        Assert.EndsWith(CStr(canc("ChaveConsulta")), cupom.TrimEnd())
    End Sub

End Class
