Imports System.Xml.Linq
Imports Ionic.Zip

''' <summary>
''' Checks the folders and files the program keeps under its C:\Taltedex_ tree: the six seed XML
''' files, the optional daily copy of a sale and the monthly export with its ZIP.
''' </summary>
Public Class ArquivosTests

    ''' <summary>
    ''' The program's C:\ paths are looked up below this folder, which combines the directory in
    ''' WINPATHS_ROOT with "C".
    ''' </summary>
    Private Shared ReadOnly Unidade As String = Path.Combine(Environment.GetEnvironmentVariable("WINPATHS_ROOT"), "C")

    ''' <summary>
    ''' A complete sale with one item (2 × 3.50 = 7.00), paid with 10.00 and given 3.00 change; it
    ''' serves as real content that must survive and as the daily copy.
    ''' </summary>
    Private Const Venda As String = "<CFe><infCFe Id=""CFe35261211222333000181590000000010000011234560""><ide><nCFe>000001</nCFe><dEmi>20261215</dEmi><hEmi>101530</hEmi><nserieSAT>900000001</nserieSAT><assinaturaQRCODE>QR</assinaturaQRCODE></ide>" &
        "<emit><CNPJ>11222333000181</CNPJ><xNome>Loja Teste</xNome><IE>111111111111</IE></emit>" &
        "<det nItem=""1""><prod><cProd>7</cProd><xProd>Cafe</xProd><qCom>2.0000</qCom><vUnCom>3.50</vUnCom><vProd>7.00</vProd></prod></det>" &
        "<total><ICMSTot><vICMS>0.00</vICMS><vProd>7.00</vProd></ICMSTot><vCFe>7.00</vCFe></total>" &
        "<pgto><MP><cMP>01</cMP><vMP>10.00</vMP></MP><vTroco>3.00</vTroco></pgto></infCFe></CFe>"

    ''' <summary>Caminho real de um arquivo que o programa nomeia C:\Taltedex_\...</summary>
    Private Shared Function NoDisco(ParamArray partes() As String) As String
        ' Prepends Unidade and "Taltedex_" to the given parts, so NoDisco("Sat", "Xml") gives
        ' <Unidade>\Taltedex_\Sat\Xml.
        Return Path.Combine({Unidade, "Taltedex_"}.Concat(partes).ToArray())
    End Function

    <Fact>
    Sub Pasta_Xml_do_Sat_recebe_os_seis_arquivos_sem_perder_os_existentes()
        Configurar()
        ' Disabling ControleSat keeps Form1's timer from firing while the test calls localXml
        ' directly.
        Telas.Form1.ControleSat.Enabled = False
        Dim pasta = NoDisco("Sat", "Xml")
        ' Starting from a missing folder makes the first localXml call create both the folder and
        ' every seed file.
        If Directory.Exists(pasta) Then Directory.Delete(pasta, True)

        Telas.Form1.localXml()

        Dim sementes As New Dictionary(Of String, String) From {
            {"Sat.xml", "<CFe></CFe>"}, {"SatRetorno.xml", "<CFe></CFe>"}, {"SatVerDadosCupom.xml", "<CFe></CFe>"},
            {"CancelSat.xml", "<CFeCanc></CFeCanc>"}, {"SatCancelRetorno.xml", "<CFeCanc></CFeCanc>"}, {"SatVerDadosCancel.xml", "<CFeCanc></CFeCanc>"}}
        ' Both name lists are sorted so the file system's order does not matter; the folder must
        ' hold exactly these six files and nothing more.
        Assert.Equal(sementes.Keys.OrderBy(Function(n) n), Directory.GetFiles(pasta).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
        For Each semente In sementes
            Assert.Equal(semente.Value, File.ReadAllText(Path.Combine(pasta, semente.Key)))
        Next

        ' One seed is replaced with a real sale and another is deleted, so the second localXml
        ' call must recreate only the missing file and leave existing content alone.
        File.WriteAllText(Path.Combine(pasta, "SatRetorno.xml"), Venda)
        File.Delete(Path.Combine(pasta, "CancelSat.xml"))
        Telas.Form1.localXml()
        Assert.Equal(Venda, File.ReadAllText(Path.Combine(pasta, "SatRetorno.xml")))
        Assert.Equal("<CFeCanc></CFeCanc>", File.ReadAllText(Path.Combine(pasta, "CancelSat.xml")))
    End Sub

    ''' <summary>
    ''' The copy goes to XMLSatVendas\Mes_&lt;month&gt;_de_&lt;year&gt;\&lt;key&gt;.xml, with the
    ''' month not zero-padded (March gives Mes_3_de_ followed by the year).
    ''' </summary>
    <Fact>
    Sub Copia_diaria_do_xml_vai_para_a_pasta_do_mes_so_com_Sim()
        Configurar()
        Dim chave = "35261211222333000181590000000010000011234560"
        Dim arquivo = NoDisco("XMLSatVendas", "Mes_" & Now.Month & "_de_" & Now.Year, chave & ".xml")
        ' Removing an earlier copy makes the existence checks below reflect only this run.
        If File.Exists(arquivo) Then File.Delete(arquivo)
        Try
            Config.salvarXmlDiariamente = "Não"
            Assert.False(XmlVendaSatDiario(Venda, chave))
            Assert.False(File.Exists(arquivo))

            Config.salvarXmlDiariamente = "Sim"
            Assert.True(XmlVendaSatDiario(Venda, chave))
            ' Both sides are parsed and reprinted, so only the XML content has to match, not its
            ' spacing or indentation.
            Assert.Equal(XElement.Parse(Venda).ToString(), XElement.Load(arquivo).ToString())
        Finally
            ' The setting is shared by every test through My.Settings, so it goes back to "Não"
            ' even when an assertion fails.
            Config.salvarXmlDiariamente = "Não"
        End Try
    End Sub

    <Fact>
    Sub Processo_completo_exporta_e_compacta_o_mes_anterior()
        Configurar()
        ' Midnight on the first day of the previous month; in January, AddMonths(-1) lands on
        ' December of the previous year.
        Dim mes = New Date(Now.Year, Now.Month, 1).AddMonths(-1)
        Dim nomeMes = "Mes_" & mes.Month & "_de_" & mes.Year
        ' AND binds before OR, so this deletes the previous month's rows and also the CFeMesAtual
        ' row left by earlier runs, whatever its date.
        Executar("delete from tblRetornoSatXml where DataConfirmacao >= @p0 and DataConfirmacao < @p1 or ChaveConsulta = 'CFeMesAtual'", mes, mes.AddMonths(1))
        Executar("delete from tblCancelamentoSatXml where DataConfirmacao >= @p0 and DataConfirmacao < @p1", mes, mes.AddMonths(1))
        Dim Guardar = Sub(tabela As String, chave As String, situacao As String, data As Date)
                          Executar("insert into " & tabela & " (ChaveConsulta, XmlRetorno, Situacao, DataConfirmacao) values (@p0, @p1, @p2, @p3)",
                                   chave, "<CFe><infCFe Id=""" & chave & """/></CFe>", situacao, data)
                      End Sub
        ' Rows at the first instant and the last minute of the month, a cancellation in the middle
        ' and one at the exact start of the next month, which the export must leave out.
        Guardar("tblRetornoSatXml", "CFePrimeiroDia", "Confirmada", mes)
        Guardar("tblRetornoSatXml", "CFeUltimoDia", "Cancelado", mes.AddMonths(1).AddMinutes(-1))
        Guardar("tblCancelamentoSatXml", "CFeCancelamento", "Cancelada", mes.AddDays(10))
        Guardar("tblRetornoSatXml", "CFeMesAtual", "Confirmada", mes.AddMonths(1))
        Dim pasta = NoDisco("XMLSatVendas", nomeMes)
        Directory.CreateDirectory(pasta)
        ' A stale file already in the folder; the expected list below leaves it out, so after the
        ' process the folder holds only what was exported.
        File.WriteAllText(Path.Combine(pasta, "CFeVelho.xml"), "<CFe/>")

        Dim tela = Telas.FormArquivoXmlSatFiscal
        tela.Show()
        Try
            tela.cbxSituacao.Text = "Todas"
            tela.btnProcessoCompleto.PerformClick()
            ' The click runs the whole process synchronously; no wait form may still be open
            ' afterwards.
            Assert.Empty(Application.OpenForms.OfType(Of FormAguarde)())

            Dim esperados = {"CFeCancelamento.xml", "CFePrimeiroDia.xml", "CFeUltimoDia.xml"}
            Assert.Equal(esperados, Directory.GetFiles(pasta, "*.xml").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(n) n))
            ' The ZIP is named after the month folder and holds the same three files as the
            ' folder.
            Using zip = ZipFile.Read(Path.Combine(pasta, nomeMes & ".zip"))
                Assert.Equal(esperados, zip.Entries.Select(Function(e) e.FileName).OrderBy(Function(n) n))
            End Using

            ' Limpar deixa as situações para escolher. Refeito o mês sem o cancelamento, que saiu do
            ' banco, o ZIP leva só o que esta exportação achou.
            tela.btnLimpar.PerformClick()
            ' After Limpar, "Todas" is picked from the combo's items rather than typed as text.
            tela.cbxSituacao.SelectedIndex = tela.cbxSituacao.Items.IndexOf("Todas")
            ' Even with the start date moved to today, the assertions below still expect the
            ' previous month's folder.
            tela.dtpInicio.Value = Today
            ' With the cancellation gone from the database, the second ZIP proves it carries only
            ' this export's files and not the earlier ones.
            Executar("delete from tblCancelamentoSatXml where ChaveConsulta = 'CFeCancelamento'")
            tela.btnProcessoCompleto.PerformClick()
            Dim restantes = {"CFePrimeiroDia.xml", "CFeUltimoDia.xml"}
            Using zip = ZipFile.Read(Path.Combine(pasta, nomeMes & ".zip"))
                Assert.Equal(restantes, zip.Entries.Select(Function(e) e.FileName).OrderBy(Function(n) n))
            End Using

            ' Seleção automática: os XML da pasta do mês da data inicial.
            Dim antes = tela.lbArquivos.Items.Count
            ' The button is found by name through the nested controls.
            CType(tela.Controls.Find("btnSelecionarAutomatico", True)(0), Button).PerformClick()
            ' Only items added by this click are compared, and each name is cut after its last \
            ' or /, so either separator works.
            Assert.Equal(restantes, tela.lbArquivos.Items.Cast(Of String).Skip(antes).Select(Function(f) f.Substring(f.LastIndexOfAny({"\"c, "/"c}) + 1)).OrderBy(Function(n) n))
        Finally
            ' Disposing makes the next Telas.FormArquivoXmlSatFiscal read return a new form for
            ' other tests.
            tela.Dispose()
        End Try
    End Sub

End Class
