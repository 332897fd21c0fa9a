Imports System.Reflection
Imports System.Xml.Linq

''' <summary>
''' Detalhes xml Sat (FormDetalhesXML): separar lotes em vendas e cancelamentos, abrir um XML,
''' Salvar BD, buscar o XML guardado por período com as faltas e o cupom, corrigir as datas.
''' </summary>
Public Class DetalhesXmlTests

    <Fact>
    Sub Separar_lote_lista_soma_salva_os_arquivos_e_aponta_a_falta()
        ' Each test gets its tab through AbrirTela, which resets configuration and shows the form
        ' held by Telas.
        Dim tela = AbrirTela()
        tela.TabControl1.SelectedTab = tela.TabPage3
        ' Clearing the folder field first makes the later assertion on it prove that the cancelled
        ' folder chooser left it empty.
        tela.txtLocalSalvarXmlSeparado.Text = ""
        ' Sem pasta: o programa avisa e abre a escolha de pasta (aqui cancelada).
        Dim caixas = FecharCaixas(Sub() Responder(Sub() BotaoSelecionar(tela).PerformClick()))
        Assert.Equal({"É obrigatorio selecionar a pasta onde sera salvo os arquivos separados!"}, caixas)
        Assert.Equal("", tela.txtLocalSalvarXmlSeparado.Text)

        ' The GUID suffix gives each run a new folder, so files written in earlier runs do not
        ' change the file list checked below.
        Dim pasta = "C:\Dados\Lote" & Guid.NewGuid().ToString("N")
        tela.txtLocalSalvarXmlSeparado.Text = pasta
        ' O lote do SAT: a venda 1, seu cancelamento (2), as vendas 3 e 5; falta a 4.
        Dim k1 = Chave("000001", "110001"), k2 = Chave("000002", "110002"), k3 = Chave("000003", "110003"), k5 = Chave("000005", "110005")
        ' The lote is a .txt file wrapping four CF-e documents in envCFe/LoteCFe, with sales and a
        ' cancellation mixed in one stream.
        Dim lote = NovoArquivo("lote", ".txt", "<envCFe versao=""0.07""><tpAmb>2</tpAmb><idLote>1</idLote><LoteCFe>" &
            Venda(k1, "000001", "20190601", "080000", "10.00") & Cancelamento(k2, k1, "000002", "20190601", "080100", "10.00") &
            Venda(k3, "000003", "20190601", "090000", "5.25") & Venda(k5, "000005", "20190601", "100000", "1.50") & "</LoteCFe></envCFe>")
        ' This time the dialog is answered with the lote path, so the selection proceeds to split
        ' and save the documents.
        Responder(Sub() BotaoSelecionar(tela).PerformClick(), lote)

        ' Column 3 of each list holds the extract number, so the cancellation 000002 appears only
        ' in the cancelled list.
        Assert.Equal({"000001", "000003", "000005"}, Coluna(tela.lstSepararVenda, 3))
        Assert.Equal({"000002"}, Coluna(tela.LstSeparadoCancelados, 3))
        ' The totals use a comma decimal separator, so 10.00 + 5.25 + 1.50 is shown as "16,75" and
        ' the one cancellation as "10,00".
        Assert.Equal({"3", "16,75", "1", "10,00"}, {tela.lblQtdCupomVenda.Text, tela.lblValorTotalVenda.Text, tela.lblQtdVendaCancelado.Text, tela.lblValorCancelado.Text})
        ' None of these keys was inserted into the database beforehand, so all 3 sales and the 1
        ' cancellation count as not found and the save button becomes visible.
        Assert.Equal({"3", "1"}, {tela.lblQtdNEncontradoBD.Text, tela.lblCancNencBD.Text})
        Assert.True(tela.btnSalvarEmBD.Visible)
        ' The assertion expects writes under C:\Dados to appear beneath the folder named by
        ' WINPATHS_ROOT; Substring(9) drops the nine characters of "C:\Dados\" and leaves "Lote"
        ' plus the GUID.
        Dim salvos = Path.Combine(Environment.GetEnvironmentVariable("WINPATHS_ROOT"), "C", "Dados", pasta.Substring(9))
        ' Every document, sale or cancellation, is written as "CFe" plus its 44-character key plus
        ' ".xml"; both sides are sorted so directory order does not matter.
        Assert.Equal({k1, k2, k3, k5}.Select(Function(k) "CFe" & k & ".xml").OrderBy(Function(n) n), Directory.GetFiles(salvos).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        ' The cancellation file keeps its own root element, so the split writes each document as
        ' it came rather than rewrapping it.
        Assert.Equal("CFeCanc", XElement.Load(Path.Combine(salvos, "CFe" & k2 & ".xml")).Name.LocalName)
        ' O 2 está entre os cancelamentos: só o 4 falta.
        Assert.Equal(" INICIO: 000001 -----  Falta: 000004," & vbNewLine & " FINAL: 5. ", tela.txtFaltaSeparado.Text)
        ' The missing count matches the single gap listed in txtFaltaSeparado.
        Assert.Equal("1", tela.lblQtdFaltaseparado.Text)
    End Sub

    <Fact>
    Sub Abrir_um_xml_mostra_a_arvore_e_o_fonte()
        Dim tela = AbrirTela()
        tela.TabControl1.SelectedTab = tela.TabPage5
        ' The declaration and the LF line ending are part of the expected source text, so the
        ' viewer must show the file byte for byte, without normalising line endings.
        Dim conteudo = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbLf & Venda(Chave("000777", "120777"), "000777", "20190801", "093005", "4.20")
        Dim arquivo = NovoArquivo("cupom", ".xml", conteudo)

        ' mnuOpen raises a file dialog, and Responder fills it in with the written file path.
        Responder(Sub() tela.mnuOpen.PerformClick(), arquivo)

        Assert.Equal(conteudo, tela.rtbXmlSource.Text)
        Assert.Equal(arquivo, tela.lblFileName.Text)
        ' Single requires exactly one root node in the tree.
        Dim raiz = tela.trvNodes.Nodes.Cast(Of TreeNode).Single()
        Assert.Equal("CFe", raiz.Text)
        ' Nodes(0) is infCFe, whose children follow the element order that Venda writes.
        Assert.Equal({"ide", "emit", "dest", "det", "total", "pgto"}, raiz.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Sub

    <Fact>
    Sub Importar_separa_venda_de_cancelamento()
        ' The form is only opened for configuration; the import is called directly, not through
        ' the form.
        AbrirTela()
        Dim kv = Chave("000301", "130301"), kc = Chave("000302", "130302")
        Dim caixas = FecharCaixas(
            Sub()
                ' A cancellation document imports successfully, while a retornoSAT wrapper with an
                ' empty CFeCancelado is refused and shows no message box, which is why only one
                ' message is collected.
                Assert.True(Importar_Xml_ParaSistema.Importar_Xml(Cancelamento(kc, kv, "000302", "20190901", "100000", "3.00")))
                Assert.False(Importar_Xml_ParaSistema.Importar_Xml("<retornoSAT><CFeCancelado/></retornoSAT>"))
            End Sub)

        Assert.Equal({"Xml Cancelamento incluido com sucesso!"}, caixas)
        ' Keys are stored with the "CFe" prefix, so the lookup rebuilds it.
        Assert.Equal(1, Consultar("select ChaveConsulta from tblCancelamentoSatXml where ChaveConsulta = @p0", "CFe" & kc).Rows.Count)
        ' A cancellation must not also land in the sales table.
        Assert.Equal(0, Consultar("select ChaveConsulta from tblRetornoSatXml where ChaveConsulta = @p0", "CFe" & kc).Rows.Count)

        ' Num computador com ponto decimal, venda e cancelamento guardam o mesmo valor.
        Dim kv2 = Chave("000303", "130303"), kc2 = Chave("000304", "130304")
        ' Running under en-US checks that the stored value does not depend on the machine's
        ' decimal separator.
        FecharCaixas(Sub() NaCultura("en-US",
            Sub()
                Importar_Xml_ParaSistema.Importar_Xml(Venda(kv2, "000303", "20190901", "101500", "7.90"))
                Importar_Xml_ParaSistema.Importar_Xml(Cancelamento(kc2, kv2, "000304", "20190901", "102000", "7.90"))
            End Sub))
        ' "7.90" is stored as "7.9" in both tables, so sale and cancellation compare equal as
        ' text.
        Assert.Equal("7.9", Consultar("select ValorCupom from tblRetornoSatXml where ChaveConsulta = @p0", "CFe" & kv2).Rows(0)(0))
        Assert.Equal("7.9", Consultar("select ValorCupom from tblCancelamentoSatXml where ChaveConsulta = @p0", "CFe" & kc2).Rows(0)(0))
    End Sub

    <Fact>
    Sub Salvar_BD_guarda_so_o_que_falta_uma_vez()
        Dim tela = AbrirTela()
        tela.TabControl1.SelectedTab = tela.TabPage3
        ' A temp folder is used here because this test only checks the database, not where the
        ' files land.
        tela.txtLocalSalvarXmlSeparado.Text = Path.Combine(Path.GetTempPath(), "lote" & Guid.NewGuid().ToString("N"))
        Dim k1 = Chave("000601", "140601"), k2 = Chave("000602", "140602"), k3 = Chave("000603", "140603"), k4 = Chave("000604", "140604")
        ' A venda 601 já está no banco; a 602, seu cancelamento (603) e a 604, emitida às 00:05:12, não.
        Executar("insert into tblRetornoSatXml (NumeroExtrato, ChaveConsulta, ValorCupom, XmlRetorno, Situacao, DataConfirmacao, DataHoraAtualizacao) values ('000601', @p0, '10.0', @p1, 'Confirmada', '2019-07-01', '2019-07-01 08:30:00')",
                 "CFe" & k1, Venda(k1, "000601", "20190701", "083000", "10.00"))
        Dim lote = NovoArquivo("lote", ".txt", "<envCFe><LoteCFe>" & Venda(k1, "000601", "20190701", "083000", "10.00") &
            Venda(k2, "000602", "20190701", "141500", "7.90") & Cancelamento(k3, k2, "000603", "20190701", "005900", "7.90") &
            Venda(k4, "000604", "20190701", "000512", "3.00") & "</LoteCFe></envCFe>")
        ' Of the four documents, 602 and 604 are sales missing from the database and 603 is a
        ' missing cancellation, giving the 2 and 1 checked next.
        Responder(Sub() BotaoSelecionar(tela).PerformClick(), lote)
        Assert.Equal({"2", "1"}, {tela.lblQtdNEncontradoBD.Text, tela.lblCancNencBD.Text})

        ' Save is clicked twice; only the first click may insert, and its single success message
        ' for the cancellation is all the two clicks together may show.
        Dim caixas = FecharCaixas(Sub() tela.btnSalvarEmBD.PerformClick())
        SemAguarde(tela)
        ' AddRange merges the second click's boxes, so any message or duplicate from it would
        ' break the equality below.
        caixas.AddRange(FecharCaixas(Sub() tela.btnSalvarEmBD.PerformClick()))
        SemAguarde(tela)

        Assert.Equal({"Xml Cancelamento incluido com sucesso!"}, caixas)
        ' Ordering by NumeroExtrato puts 601, 602 and 604 at rows 0, 1 and 2.
        Dim vendas = Consultar("select NumeroExtrato, ValorCupom, DataConfirmacao, DataHoraAtualizacao from tblRetornoSatXml where ChaveConsulta in (@p0, @p1, @p2) order by NumeroExtrato", "CFe" & k1, "CFe" & k2, "CFe" & k4)
        Assert.Equal(3, vendas.Rows.Count)
        ' NumeroExtrato comes back as a number, the value as "7.9", DataConfirmacao as the
        ' emission date at midnight, and DataHoraAtualizacao as dEmi plus hEmi, so 20190701 and
        ' 141500 become 14:15:00.
        Assert.Equal({602, "7.9", New Date(2019, 7, 1), New Date(2019, 7, 1, 14, 15, 0)}, vendas.Rows(1).ItemArray)
        ' hEmi "000512" keeps its leading zeros and becomes 00:05:12, not a time shifted by the
        ' missing hour digits.
        Assert.Equal(New Date(2019, 7, 1, 0, 5, 12), vendas.Rows(2)("DataHoraAtualizacao"))
        ' Exactly one row with 00:59:00 proves the second click did not insert the cancellation
        ' again.
        Assert.Equal({New Date(2019, 7, 1, 0, 59, 0)}, Consultar("select DataHoraAtualizacao from tblCancelamentoSatXml where ChaveConsulta = @p0", "CFe" & k3).Rows.Cast(Of DataRow).Select(Function(r) CDate(r(0))))

        ' Separado de novo, o lote já está todo no banco.
        Responder(Sub() BotaoSelecionar(tela).PerformClick(), lote)
        ' With every key now stored, both not-found counters drop to zero.
        Assert.Equal({"0", "0"}, {tela.lblQtdNEncontradoBD.Text, tela.lblCancNencBD.Text})
        ' The save button is hidden again when nothing is missing.
        Assert.False(tela.btnSalvarEmBD.Visible)
    End Sub

    <Fact>
    Sub Buscar_por_periodo_lista_aponta_a_falta_e_imprime_o_cupom()
        Dim tela = AbrirTela()
        tela.TabControl1.SelectedTab = tela.TabPage1
        ' Clearing May 2019 in both tables keeps rows left by other runs out of the counts and
        ' totals checked below.
        Executar("delete from tblRetornoSatXml where DataHoraAtualizacao >= '2019-05-01' and DataHoraAtualizacao < '2019-06-01'")
        Executar("delete from tblCancelamentoSatXml where DataHoraAtualizacao >= '2019-05-01' and DataHoraAtualizacao < '2019-06-01'")
        Dim chaves As New List(Of String)
        For Each n In {"000001", "000002", "000004"}
            ' The cNF is "15" plus the last four digits of the extract, so "000001" gives
            ' "150001".
            chaves.Add(Chave(n, "15" & n.Substring(2)))
            Executar("insert into tblRetornoSatXml (NumeroExtrato, ChaveConsulta, ValorCupom, XmlRetorno, Situacao, DataConfirmacao, DataHoraAtualizacao) values (@p0, @p1, '12.5', @p2, 'Confirmada', '2019-05-10', '2019-05-10 10:00:00')",
                     n, "CFe" & chaves.Last, Venda(chaves.Last, n, "20190510", "100000", "12.50"))
        Next
        Dim kc = Chave("000005", "150005")
        ' The cancellation 000005 points at the last sale, 000004, which fills position 5 of the
        ' sequence.
        Executar("insert into tblCancelamentoSatXml (NumeroExtrato, ChaveConsulta, ValorCupom, XmlRetorno, Situacao, DataConfirmacao, DataHoraAtualizacao) values ('000005', @p0, '12.5', @p1, 'Cancelada', '2019-05-10', '2019-05-10 10:05:00')",
                 "CFe" & kc, Cancelamento(kc, chaves.Last, "000005", "20190510", "100500", "12.50"))
        tela.dtpInicioXmlBD.Value = New Date(2019, 5, 1)
        tela.dtpFimXmlBD.Value = New Date(2019, 5, 31)
        ' Sem escolher o tipo: o programa avisa e marca Todos.
        tela.ckbXmlTodos.Checked = False : tela.ckbXmlVenda.Checked = False : tela.ckbXmlCancelado.Checked = False
        Assert.Equal({"Selecione: Todos(Venda e cancelado) ou Venda ou Cancelado. Automaticamente será selecionado Todos!"}, FecharCaixas(Sub() tela.btnBuscarXmlBD.PerformClick()))
        Assert.True(tela.ckbXmlTodos.Checked)
        ' The first click must not leave an Aguarde window open or the form disabled.
        SemAguarde(tela)

        tela.btnBuscarXmlBD.PerformClick()
        SemAguarde(tela)

        ' Column 1 holds the prefixed keys; sales come first in insertion order, then the
        ' cancellation.
        Assert.Equal(chaves.Concat({kc}).Select(Function(k) "CFe" & k), Coluna(tela.lstXmlBD, 1))
        ' Three sales of 12.5 give "37,50"; the one cancellation gives "12,50".
        Assert.Equal({"3", "37,50", "1", "12,50"}, {tela.lblQtdVenda.Text, tela.lblVlrVenda.Text, tela.lblQtdCancelamento.Text, tela.lblVlrCancelamento.Text})
        ' Extracts 1, 2, 4 and 5 are present across both tables, so only 000003 is reported
        ' missing between 000001 and 5.
        Assert.Equal(" INICIO: 000001 -----  Falta: 000003," & vbNewLine & " FINAL: 5. ", tela.txtExtratosFaltando.Text)
        Assert.Equal("1", tela.lblQtdFaltaXmlSql.Text)

        ' Duplo clique: o cupom da venda e o do cancelamento.
        tela.lstXmlBD.Items(1).Selected = True
        ' DuploClique raises the list's double-click handler, and the coupon text it produces is
        ' read back as a string.
        Dim cupom = LerCupom(Sub() DuploClique(tela.lstXmlBD))
        Assert.Contains("Extrato No 000002", cupom)
        Assert.Contains("CAFE TORRADO 500G", cupom)
        ' The coupon ends with the prefixed key followed by a line break.
        Assert.EndsWith("CFe" & chaves(1) & Environment.NewLine, cupom)
        ' The form must be enabled again after printing.
        Assert.True(tela.Enabled)
        ' Only one item is selected at a time, so the earlier selection is cleared before picking
        ' the cancellation at index 3.
        tela.lstXmlBD.Items(1).Selected = False
        tela.lstXmlBD.Items(3).Selected = True
        cupom = LerCupom(Sub() DuploClique(tela.lstXmlBD))
        ' A cancellation coupon opens with the extract number, the SAT title and a CANCELAMENTO
        ' line, in that order.
        Assert.StartsWith(String.Join(Environment.NewLine, "Extrato No 000005", "CUPOM FISCAL ELETRONICO - SAT", "CANCELAMENTO"), cupom)
        ' The total is printed as written in the XML, with a dot.
        Assert.Contains("TOTAL: 12.50", cupom)
    End Sub

    <Fact>
    Sub Buscar_Data_Xml_corrige_as_datas_pelo_xml()
        Dim tela = AbrirTela()
        tela.TabControl1.SelectedTab = tela.TabPage2
        Dim kv = Chave("970001", "160001"), kc = Chave("970002", "160002")
        ' Guardados com a data do computador (3/8), emitidos em 1/8.
        Executar("insert into tblRetornoSatXml (NumeroExtrato, ChaveConsulta, ValorCupom, XmlRetorno, Situacao, DataConfirmacao, DataHoraAtualizacao) values ('970001', @p0, '4.2', @p1, 'Confirmada', '2019-08-03', '2019-08-03 12:00:00')",
                 "CFe" & kv, Venda(kv, "970001", "20190801", "093005", "4.20"))
        ' The stored dates (3/8) differ from the XML's dEmi/hEmi (1/8), so a correction has
        ' something to change.
        Executar("insert into tblCancelamentoSatXml (NumeroExtrato, ChaveConsulta, ValorCupom, XmlRetorno, Situacao, DataConfirmacao, DataHoraAtualizacao) values ('970002', @p0, '4.2', @p1, 'Cancelada', '2019-08-03', '2019-08-03 12:01:00')",
                 "CFe" & kc, Cancelamento(kc, kv, "970002", "20190801", "094000", "4.20"))
        tela.dtpCorrecaoInicio.Value = New Date(2019, 8, 3)
        tela.dtpCorrecaoFim.Value = New Date(2019, 8, 3)

        ' The search runs on the stored date, 3/8, so both rows are listed before correction.
        tela.btnBuscarDataXml.PerformClick()
        Assert.Equal({"CFe" & kv, "CFe" & kc}, Coluna(tela.lstDataAtualizada, 1))
        ' The correction rewrites both date columns from each XML's dEmi and hEmi.
        tela.btnCorrecaoDataXML.PerformClick()

        ' dEmi 20190801 and hEmi 093005 become 2019-08-01 and 09:30:05.
        Assert.Equal({New Date(2019, 8, 1), New Date(2019, 8, 1, 9, 30, 5)}, Consultar("select DataConfirmacao, DataHoraAtualizacao from tblRetornoSatXml where ChaveConsulta = @p0", "CFe" & kv).Rows(0).ItemArray)
        Assert.Equal({New Date(2019, 8, 1), New Date(2019, 8, 1, 9, 40, 0)}, Consultar("select DataConfirmacao, DataHoraAtualizacao from tblCancelamentoSatXml where ChaveConsulta = @p0", "CFe" & kc).Rows(0).ItemArray)
    End Sub

    ' ----------------------------------------------------------------------------------------

    ''' <summary>
    ''' A tela como o Menu a abre, com os caminhos do XML que o programa define ao iniciar e o
    ''' ciclo do Form1 parado.
    ''' </summary>
    Private Function AbrirTela() As FormDetalhesXML
        Configurar()
        ' ControleSat is disabled before any form is shown, so it cannot act while the test runs.
        Telas.Form1.ControleSat.Enabled = False
        Telas.Form1.localXml()
        Dim tela = Telas.FormDetalhesXML
        tela.Show()
        Return tela
    End Function

    ''' <summary>O trabalho terminou sem deixar a janela "Aguarde" aberta, e a tela responde.</summary>
    Private Sub SemAguarde(tela As Form)
        ' An Aguarde form still open after a task means the wait screen was not closed on that
        ' path.
        Assert.Empty(Application.OpenForms.OfType(Of FormAguarde)())
        Assert.True(tela.Enabled)
    End Sub

    Private Function BotaoSelecionar(tela As FormDetalhesXML) As Button
        ' The search is recursive because the button sits inside a tab page, not directly on the
        ' form.
        Return CType(tela.Controls.Find("btnSelecionaArquivos", True)(0), Button)
    End Function

    Private Function Coluna(lista As ListView, indice As Integer) As String()
        ' SubItems(0) is the item text itself, so index 1 is the first added column.
        Return lista.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(indice).Text).ToArray()
    End Function

    Private Function NovoArquivo(nome As String, extensao As String, conteudo As String) As String
        ' The GUID keeps files from concurrent or repeated runs from overwriting each other.
        Dim caminho = Path.Combine(Path.GetTempPath(), nome & Guid.NewGuid().ToString("N") & extensao)
        File.WriteAllText(caminho, conteudo)
        Return caminho
    End Function

    Private Sub DuploClique(lista As ListView)
        ' OnDoubleClick is protected, so reflection is the only way to raise DoubleClick on the
        ' list without a real mouse.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lista, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Roda a ação respondendo às janelas de escolha que ela abrir, como um usuário: com um
    ''' arquivo, digita o nome e clica Abrir; sem, cancela.
    ''' </summary>
    Private Sub Responder(acao As Action, Optional arquivo As String = Nothing)
        ComUsuario(acao,
            Sub()
                ' ToList takes a snapshot because clicking Abrir or setting DialogResult closes
                ' the form and changes OpenForms during the loop.
                For Each janela In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "DialogForm" AndAlso f.Visible).ToList()
                    ' The editable combo box (DropDown style) is taken as the file-name field.
                    Dim nome = janela.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                    If arquivo IsNot Nothing AndAlso nome IsNot Nothing Then
                        nome.Text = arquivo
                        ' AcceptButton is the dialog's Abrir button; clicking it confirms the
                        ' typed name.
                        CType(janela.AcceptButton, Button).PerformClick()
                    Else
                        ' Without a file or a name field, the dialog is cancelled.
                        janela.DialogResult = DialogResult.Cancel
                    End If
                Next
            End Sub)
        ' Every answered action must also finish with no wait window and the form enabled.
        SemAguarde(Telas.FormDetalhesXML)
    End Sub

    ' Dados: CF-e no leiaute do SAT (como o substituto do aparelho os emite), reduzidos.

    Private Function Chave(nCFe As String, cNF As String) As String
        ' The fixed prefix is 31 characters, so nCFe fills positions 31 to 36, cNF 37 to 42, and
        ' the final "0" makes 44.
        Return "3519051420016600016659900004019" & nCFe & cNF & "0"
    End Function

    Private Function Venda(chave44 As String, nCFe As String, dEmi As String, hEmi As String, valor As String) As String
        ' Substring(37, 6) takes the cNF back out of the key; vUnCom appends a zero, so "4.20"
        ' becomes "4.200".
        Return "<CFe><infCFe Id=""CFe" & chave44 & """ versao=""0.07"" versaoDadosEnt=""0.07"" versaoSB=""010000""><ide><cUF>35</cUF><cNF>" & chave44.Substring(37, 6) &
            "</cNF><mod>59</mod><nserieSAT>900004019</nserieSAT><nCFe>" & nCFe & "</nCFe><dEmi>" & dEmi & "</dEmi><hEmi>" & hEmi &
            "</hEmi><cDV>0</cDV><tpAmb>2</tpAmb><CNPJ>16716114000172</CNPJ><signAC>SGR-SAT</signAC><assinaturaQRCODE>jz0kDO3tZl8xn9Vc</assinaturaQRCODE><numeroCaixa>001</numeroCaixa></ide>" &
            "<emit><CNPJ>14200166000166</CNPJ><xNome>BELSARIA COMERCIO DE TESTE LTDA</xNome><xFant>BELSARIA</xFant><enderEmit><xLgr>RUA DE TESTE</xLgr><nro>100</nro><xMun>SAO PAULO</xMun></enderEmit><IE>111111111111</IE><cRegTrib>3</cRegTrib><indRatISSQN>N</indRatISSQN></emit><dest/>" &
            "<det nItem=""1""><prod><cProd>7891000100103</cProd><xProd>CAFE TORRADO 500G</xProd><CFOP>5102</CFOP><uCom>UN</uCom><qCom>1.0000</qCom><vUnCom>" & valor & "0</vUnCom><vProd>" & valor & "</vProd><indRegra>A</indRegra><vItem>" & valor & "</vItem></prod></det>" &
            "<total><ICMSTot><vICMS>0.00</vICMS><vProd>" & valor & "</vProd><vDesc>0.00</vDesc><vPIS>0.00</vPIS><vCOFINS>0.00</vCOFINS><vPISST>0.00</vPISST><vCOFINSST>0.00</vCOFINSST><vOutro>0.00</vOutro></ICMSTot><vCFe>" & valor & "</vCFe></total>" &
            "<pgto><MP><cMP>01</cMP><vMP>" & valor & "</vMP></MP><vTroco>0.00</vTroco></pgto></infCFe></CFe>"
    End Function

    Private Function Cancelamento(chave44 As String, chaveVenda As String, nCFe As String, dEmi As String, hEmi As String, valor As String) As String
        ' chCanc links the cancellation to its sale's prefixed key; dEmi and hEmi appear both
        ' before ide and inside it.
        Return "<CFeCanc><infCFe Id=""CFe" & chave44 & """ versao=""0.07"" chCanc=""CFe" & chaveVenda & """><dEmi>" & dEmi & "</dEmi><hEmi>" & hEmi & "</hEmi>" &
            "<ide><cUF>35</cUF><cNF>" & chave44.Substring(37, 6) & "</cNF><mod>59</mod><nserieSAT>900004019</nserieSAT><nCFe>" & nCFe & "</nCFe><dEmi>" & dEmi & "</dEmi><hEmi>" & hEmi &
            "</hEmi><cDV>0</cDV><numeroCaixa>001</numeroCaixa><CNPJ>16716114000172</CNPJ><signAC>SGR-SAT</signAC><assinaturaQRCODE>dD52KE9zfgAHn</assinaturaQRCODE></ide>" &
            "<emit><CNPJ>14200166000166</CNPJ><xNome>BELSARIA COMERCIO DE TESTE LTDA</xNome><IE>111111111111</IE></emit><dest/><total><vCFe>" & valor & "</vCFe></total><infAdic/></infCFe></CFeCanc>"
    End Function

End Class
