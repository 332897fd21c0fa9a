''' <summary>
''' Banco de Dados (formBancoDados), a carga depois do início (Form1.iniciar), Salvar dos PDVs,
''' Log Sat e o SQL em que esses trabalhos se apoiam (situação das vendas, contador de envios,
''' código do e-mail), pelo código do programa e pelo substituto do SQL Server.
''' </summary>
Public Class BancoDadosTests

    ''' <summary>Uma Form1 nova, com a conexão montada das configurações de teste e o relógio parado.</summary>
    Private Shared Function NovaForm1() As Form1
        ' Configurar runs first, so the new form builds its connection from the test settings.
        Configurar()
        ' Setting a My.Forms default instance to Nothing disposes it, so the read below creates a
        ' fresh Form1.
        Telas.Form1 = Nothing
        Dim tela = Telas.Form1
        ' The form's timer is stopped so it does not act between the test's own calls.
        tela.ControleSat.Enabled = False
        Return tela
    End Function

    ''' <summary>As configurações de agora, para devolvê-las no fim do teste (o programa as lê do banco e do arquivo).</summary>
    Private Shared Function Guardar() As Dictionary(Of String, Object)
        ' Takes a snapshot of every settings property, by name, as the program may change any of
        ' them.
        Return Config.PropertyValues.Cast(Of Configuration.SettingsPropertyValue)().ToDictionary(Function(v) v.Name, Function(v) v.PropertyValue)
    End Function

    ''' <summary>
    ''' Writes every saved value back and saves, so the settings file also returns to its earlier
    ''' state.
    ''' </summary>
    Private Shared Sub Restaurar(antes As Dictionary(Of String, Object))
        For Each par In antes
            Config(par.Key) = par.Value
        Next
        Config.Save()
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when there are no rows; a NULL comes
    ''' back as "" because DBNull.ToString is empty.
    ''' </summary>
    Private Shared Function Valor(sql As String, ParamArray valores() As Object) As String
        Dim tabela = Consultar(sql, valores)
        Return If(tabela.Rows.Count = 0, Nothing, tabela.Rows(0)(0).ToString())
    End Function

    <Fact>
    Sub Testar_conecta_ao_banco_e_com_senha_errada_mostra_a_caixa_de_erro()
        Configurar()
        Dim tela = Telas.formBancoDados
        tela.Show()
        Try
            ' With the correct settings the click shows exactly one box, naming the configured
            ' database.
            Assert.Equal({"Conexão Com Banco " & Config.Sat_Nome_Banco & " realizada com sucesso!"},
                         FecharCaixas(Sub() tela.Button1.PerformClick()).ToArray())

            ' Only the text box changes, so the failure shows the click takes the password from
            ' the form, not from the settings.
            tela.txbSenhaBancoDados.Text = "senha errada"
            Dim caixas = FecharCaixas(Sub() tela.Button1.PerformClick())
            Assert.Single(caixas)
            ' Only the prefix is checked, as the rest is the SqlClient error message.
            Assert.StartsWith("Não foi possivel conectar ao banco de dados, erro: ", caixas(0))
        Finally
            tela.Dispose()
        End Try
    End Sub

    <Fact>
    Sub Gravar_guarda_configuracoes_arquivo_cifrado_e_tblConfiguracaoSat_que_voltam_ao_ler()
        Configurar()
        Dim antes = Guardar()
        ' The table starts with one key holding Definicao 9 and Obs "antes", so Gravar must update
        ' that row and insert the rest.
        Executar("delete from tblConfiguracaoSat")
        Executar("insert into tblConfiguracaoSat (Descricao, Definicao, Obs) values ('Sat_Dias_Pesquisas', '9', 'antes')")
        ' An empty value is written as an empty line in the file and must be read back as empty.
        Config.Sat_HabilitarTeste = ""
        Config.salvarXmlDiariamente = "Sim"
        Config.EnviarEmailXmlMensal = "Sim"
        Dim arquivo = Path.Combine(Environment.GetEnvironmentVariable("WINPATHS_ROOT"), "C", "Hermes_", "Banco", "AcessoBancoDadosSat.txt")
        ' Deleting the access file makes every line checked below come from this Gravar.
        If File.Exists(arquivo) Then File.Delete(arquivo)
        Dim tela = Telas.formBancoDados
        Try
            tela.Show()
            tela.cbxDiasBuscas.Text = "3"
            tela.cbxMinutosPesquisa.Text = "10"
            tela.cbxSegundosIniciar.Text = "20"
            ' Não escolhido nas opções de XML é guardado, como o Sim.
            tela.cbxSalvarXmlDiaria.SelectedItem = "Não"
            tela.cbxEnviarEmailXml.SelectedItem = "Não"
            ' Choosing an item in these combos already writes the setting, before Gravar is
            ' clicked.
            Assert.Equal({"Não", "Não"}, {Config.salvarXmlDiariamente, Config.EnviarEmailXmlMensal})
            ' Gravar reports through lblInforme instead of a message box.
            Assert.Empty(FecharCaixas(Sub() tela.btnGravar.PerformClick()))
            Assert.Equal("Novo banco Gravado com sucesso! Click Reiniciar.", tela.lblInforme.Text)
            ' The three combos map to Sat_Dias_Pesquisas, Sat_MinutosPesquisa and SegundosIniciar.
            Assert.Equal({"3", "10", "20"}, {Config.Sat_Dias_Pesquisas, Config.Sat_MinutosPesquisa, Config.SegundosIniciar})

            ' O arquivo cifrado: uma linha por configuração, na ordem que a leitura espera.
            Dim linhas = File.ReadAllLines(arquivo).Select(Function(l) CriptografiaDoSistema.Descriptografar(l)).ToArray()
            ' Eleven lines, each encrypted on its own; minutes ("10") come before days ("3"), and
            ' the empty test flag keeps its own empty line.
            Assert.Equal({Config.Sat_Local_Servidor, Config.Sat_Nome_Banco, Config.Sat_Usuario_Banco, Config.Sat_Senha_Banco,
                          Config.MonitorarXmlMesAtual, Config.salvarXmlDiariamente, Config.EnviarEmailXmlMensal, "10", "3", "",
                          Config.Sat_LocalXmlSat}, linhas)

            ' A tabela: a chave que já existia é alterada (uma linha só), as outras são incluídas.
            Dim tabela = Consultar("select Descricao, Definicao, Obs from tblConfiguracaoSat order by id")
            ' Ten rows with ten distinct keys: the existing row is updated in place and nine are
            ' inserted, with no duplicates.
            Assert.Equal(10, tabela.Rows.Count)
            Assert.Equal(10, tabela.Rows.Cast(Of DataRow)().Select(Function(r) r("Descricao")).Distinct().Count())
            ' Ordered by id, the first row is the existing one: Definicao becomes 3 while Obs
            ' stays "antes", so the update changes only Definicao.
            Assert.Equal({"Sat_Dias_Pesquisas", "3", "antes"}, tabela.Rows(0).ItemArray.Select(Function(v) v.ToString()).ToArray())
            Assert.Equal("20", Valor("select Definicao from tblConfiguracaoSat where Descricao = 'SegundosIniciar'"))
            Assert.Equal("Não", Valor("select Definicao from tblConfiguracaoSat where Descricao = 'salvarXmlDiariamente'"))

            ' Lidos de volta: o arquivo e a tabela devolvem os valores às configurações, vazios inclusive.
            Config.Sat_Dias_Pesquisas = "7"
            ' Both values are changed so the read can be seen to overwrite them, the empty one
            ' included.
            Config.Sat_HabilitarTeste = "Sim"
            Assert.True(tela.DescriptografarAcessobancoDados())
            Assert.Equal({"3", ""}, {Config.Sat_Dias_Pesquisas, Config.Sat_HabilitarTeste})
            ' The password in the file is the one Configurar took from SAT_SQL_SENHA.
            Assert.Equal(Environment.GetEnvironmentVariable("SAT_SQL_SENHA"), Config.Sat_Senha_Banco)

            Config.Sat_Dias_Pesquisas = "7"
            Config.SegundosIniciar = "5"
            Config.Sat_HabilitarTeste = "Sim"
            ' Reading from tblConfiguracaoSat brings SegundosIniciar back from 5 to 20 and the
            ' test flag back to empty.
            Assert.True(tela.CarregarConfiguracoesTextBoxPDV())
            Assert.Equal({"3", "20", ""}, {Config.Sat_Dias_Pesquisas, Config.SegundosIniciar, Config.Sat_HabilitarTeste})
        Finally
            tela.Dispose()
            ' The table is emptied before the settings are restored, so no later test reads these
            ' values from it.
            Executar("delete from tblConfiguracaoSat")
            Restaurar(antes)
        End Try
    End Sub

    <Fact>
    Sub Carga_depois_do_inicio_mostra_conexao_PDVs_Sat_e_le_empresa_cartoes_e_configuracoes()
        Dim tela = NovaForm1()
        Dim antes = Guardar()
        Executar("delete from tblCadastroCaixa")
        ' Monitorado values "Sim", empty and NULL; only the first counts as monitored in the
        ' checks below.
        Executar("insert into tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal, Monitorado, NomeSat) values ('1', 'CAIXA01', 'Sim', 'SAT Loja'), ('2', 'CAIXA02', '', ''), ('3', 'CAIXA03', NULL, NULL)")
        Executar("delete from tblSat")
        ' Two SAT rows; the one whose NomeComputador is this machine's name (code 5) must be
        ' shown, not the first inserted.
        Executar("insert into tblSat (Codigo, NomeSat, NumeroSerie, Fabricante, SignAC, NomeComputador) values ('4', 'SAT Outro', '400', 'Elgin', 'S4', 'OUTROPC'), ('5', 'SAT Loja', '500', 'Kryptus', 'S5', @p0)", Environment.MachineName)
        Executar("delete from tblSoftwereHouse")
        ' Cod 2 is inserted first, yet the expected values are those of Cod 1.
        Executar("insert into tblSoftwereHouse (Cod, CnpjEmpresa, signAC) values ('2', '22222222000122', 'OUTRA'), ('1', '16716114000172', 'ASSINATURA AC')")
        Executar("delete from tblDadosEmpresa")
        Executar("insert into tblDadosEmpresa (CodigoEmpresa, RasaoSocial, NomeFantasia, CnpjEmpresa, IEEmpresa, IM, indRatISSQN, RegimeTributario, Endereco, NumEmpresa, CidEmpresa, EstEmpresa, CepEmpresa, TelEmpresa, CelEmpresa) values ('1', 'Loja BelsaRia Ltda', 'BelsaRia', '11111111000191', '111111111111', '123', 'N', '3', 'Rua das Flores', '100', 'São Paulo', 'SP', '01000-000', '(11) 5555-0100', '(11) 95555-0100')")
        Executar("delete from tblCartoes")
        ' The percentages use a comma as decimal separator.
        Executar("insert into tblCartoes (id, NomeCartao, TipoCartao, vezes, dias, porcentagem) values (1, 'Visa Crédito', 'Credito', '1', '30', '2,5'), (2, 'Elo Débito', 'Debito', '1', '1', '1,5')")
        Executar("delete from tblConfiguracaoSat")
        ' These table values must replace the settings; Sat_Dias_Pesquisas holds 4 here against 2
        ' in the settings.
        Executar("insert into tblConfiguracaoSat (Descricao, Definicao) values ('Sat_Dias_Pesquisas', '4'), ('SegundosIniciar', '10'), ('EnviarEmailXmlMensal', 'Não'), ('HorasParaReiniciar', '0')")
        Config.Sat_Dias_Pesquisas = "2"
        ' Emptied so the check below shows RasaoSocial filled from tblDadosEmpresa.
        Config.RasaoSocial = ""
        Try
            ' The whole start runs without opening any message box.
            Assert.Empty(FecharCaixas(Sub() tela.iniciar()))

            Assert.Equal("Conectado", tela.lblConexao.Text)
            Assert.Equal({"1", "2", "3"}, tela.lstPDVs.Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray())
            Assert.Equal({True, False, False}, tela.lstPDVs.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked).ToArray())
            ' Only caixa 1, the one marked "Sim", ends up in Sat_PDVs_Monitorados.
            Assert.Equal("1", Config.Sat_PDVs_Monitorados)
            Assert.Equal({"5", "SAT Loja", "Kryptus"}, {tela.lblCodigoSat.Text, tela.lblNomeSat.Text, tela.lblFabricante.Text})
            Assert.Equal({"16716114000172", "ASSINATURA AC"}, {CnpjSoftHouse, signAC})
            Assert.Equal({"11111111000191", "3"}, {CnpjEmpresa, cRegTrib})
            Assert.Equal("Loja BelsaRia Ltda", Config.RasaoSocial)
            ' The company header contains CNPJ and IE on one line, two spaces apart.
            Assert.Contains("CNPJ: 11111111000191  IE: 111111111111", Dados_Empresa.cadastro_Dados_Empresa)
            Assert.Equal("Debito", Telas.FormCartoes.BuscarTipo_Cartao("Elo Débito"))
            Assert.Equal("3", Telas.FormCartoes.BuscarTipo_Monetario("Visa Crédito"))
            ' Each value comes from tblConfiguracaoSat rather than from the earlier settings.
            Assert.Equal({"4", "10", "Não"}, {Config.Sat_Dias_Pesquisas, Config.SegundosIniciar, Config.EnviarEmailXmlMensal})
        Finally
            Telas.Form1 = Nothing
            Executar("delete from tblConfiguracaoSat")
            Restaurar(antes)
        End Try
    End Sub

    <Fact>
    Sub Inicio_sem_configuracoes_le_o_arquivo_de_acesso_e_carrega_o_Sat_deste_computador()
        Configurar()
        Dim antes = Guardar()
        Dim arquivo = Path.Combine(Environment.GetEnvironmentVariable("WINPATHS_ROOT"), "C", "Hermes_", "Banco", "AcessoBancoDadosSat.txt")
        Directory.CreateDirectory(Path.GetDirectoryName(arquivo))
        ' The access file is written in the order and cipher Gravar uses, one encrypted line per
        ' value, from the settings before they are blanked.
        File.WriteAllLines(arquivo, {Config.Sat_Local_Servidor, Config.Sat_Nome_Banco, Config.Sat_Usuario_Banco, Config.Sat_Senha_Banco,
                                     Config.MonitorarXmlMesAtual, Config.salvarXmlDiariamente, Config.EnviarEmailXmlMensal,
                                     Config.Sat_MinutosPesquisa, Config.Sat_Dias_Pesquisas, Config.Sat_HabilitarTeste, Config.Sat_LocalXmlSat}.
                                   Select(Function(v) CriptografiaDoSistema.CriptografarArquivo(v)))
        Executar("delete from tblSat")
        Executar("insert into tblSat (Codigo, NomeSat, Fabricante, NomeComputador) values ('6', 'SAT Caixa', 'Kryptus', @p0)", Environment.MachineName)
        ' With the connection settings blank, only the access file can supply them.
        Config.Sat_Local_Servidor = ""
        Config.Sat_Nome_Banco = ""
        Config.Sat_Usuario_Banco = ""
        Config.Sat_Senha_Banco = ""
        Dim tela = NovaForm1()
        Try
            ' Como o relógio faz: iniciar lê o arquivo; a volta seguinte acha o banco e carrega.
            tela.iniciar()
            ' After iniciar the server comes back from the file; conexaoBanco, called next as the
            ' timer's following turn, then reaches the database.
            Assert.Equal(Environment.GetEnvironmentVariable("SAT_SQL_SERVIDOR"), Config.Sat_Local_Servidor)
            Assert.Empty(FecharCaixas(Sub() tela.conexaoBanco()))
            Assert.Equal("Conectado", tela.lblConexao.Text)
            ' The SAT loaded is the one registered for this machine's name.
            Assert.Equal({"6", "SAT Caixa", "Kryptus"}, {tela.lblCodigoSat.Text, tela.lblNomeSat.Text, tela.lblFabricante.Text})
        Finally
            Telas.Form1 = Nothing
            Restaurar(antes)
        End Try
    End Sub

    <Fact>
    Sub Inicio_com_o_SQL_Server_fora_do_ar_mostra_o_aviso()
        ' The snapshot is taken before SemBanco changes the password.
        Dim antes = Guardar()
        Dim aviso As String = Nothing
        Try
            ' Configurar already ran, so NovaForm1 does not overwrite the wrong password that
            ' SemBanco set.
            SemBanco(Sub()
                         Dim tela = NovaForm1()
                         ComUsuario(Sub() tela.iniciar(),
                             Sub()
                                 ' The timer presses Não on the visible warning and keeps its
                                 ' text; the check waits until after cleanup.
                                 For Each alerta In Application.OpenForms.OfType(Of ResultadoMensagem)().Where(Function(f) f.Visible).ToList()
                                     aviso = alerta.txtTela.Text
                                     alerta.btnNao.PerformClick()
                                 Next
                             End Sub)
                     End Sub)
        Finally
            Telas.Form1 = Nothing
            Restaurar(antes)
        End Try
        ' If no warning appeared, aviso stays Nothing and this check fails.
        Assert.StartsWith("O Microsoft SQL Server não iniciou ao iniciar o Windows.", aviso)
    End Sub

    <Fact>
    Sub Salvar_torna_monitorados_so_os_PDVs_marcados()
        Dim tela = NovaForm1()
        Dim antes = Guardar()
        Executar("delete from tblCadastroCaixa")
        Executar("insert into tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal, Monitorado, NomeSat) values ('1', 'CAIXA01', 'Sim', 'SAT Velho'), ('2', 'CAIXA02', '', ''), ('3', 'CAIXA03', NULL, NULL)")
        Executar("delete from tblSat")
        Executar("insert into tblSat (Codigo, NomeSat, Fabricante, NomeComputador) values ('5', 'SAT Loja', 'Kryptus', @p0)", Environment.MachineName)
        ' Each caixa becomes "number|Monitorado|NomeSat"; NULLs join as empty text, giving "1||".
        Dim caixas = Function() Consultar("select NumCadCaixa, Monitorado, NomeSat from tblCadastroCaixa order by NumCadCaixa").Rows.Cast(Of DataRow)().
                                    Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
        Try
            tela.Show()
            ' The list and the SAT are loaded before the checks change, so Salvar has both to work
            ' with.
            tela.carregarListaCaixas()
            tela.BuscarSatAtribuido()
            tela.lstPDVs.Items(0).Checked = False
            tela.lstPDVs.Items(1).Checked = True
            tela.lstPDVs.Items(2).Checked = True

            ' The single box shows the checked numbers joined by "','", as "2','3".
            Assert.Equal({"2','3"}, FecharCaixas(Sub() tela.btnSalvar.PerformClick()).ToArray())

            ' Checked caixas get "Sim" and this machine's SAT name; the unchecked one loses both.
            Assert.Equal({"1||", "2|Sim|SAT Loja", "3|Sim|SAT Loja"}, caixas())
            ' The check marks stay as the user left them after saving.
            Assert.Equal({False, True, True}, tela.lstPDVs.Items.Cast(Of ListViewItem).Select(Function(i) i.Checked).ToArray())

            ' Todos desmarcados: nenhum PDV fica monitorado, no banco e nas configurações.
            For Each item As ListViewItem In tela.lstPDVs.Items
                item.Checked = False
            Next
            ' With nothing checked, the box shows an empty list.
            Assert.Equal({""}, FecharCaixas(Sub() tela.btnSalvar.PerformClick()).ToArray())
            Assert.Equal({"1||", "2||", "3||"}, caixas())
            Assert.Equal("", Config.Sat_PDVs_Monitorados)
        Finally
            Telas.Form1 = Nothing
            Restaurar(antes)
        End Try
    End Sub

    <Fact>
    Sub Log_Sat_lista_as_respostas_entre_as_duas_datas()
        Configurar()
        Executar("delete from tblSatMansagemRetorno")
        ' Rows one second before the start, at the start, 30 seconds before the end day closes and
        ' one second after it, so the range covers the whole end day.
        Executar("insert into tblSatMansagemRetorno (RetornoSat, DataHoraAtualizacao) values ('antes', '2026-03-09 23:59:59'), ('inicio', '2026-03-10 00:00:00'), ('fim', '2026-03-12 23:59:30'), ('depois', '2026-03-13 00:00:01')")
        Dim tela = Telas.Log_Sat
        tela.Show()
        Try
            tela.dtpInicio.Value = New Date(2026, 3, 10)
            tela.dtpFim.Value = New Date(2026, 3, 12)
            tela.btnBuscar.PerformClick()
            ' Column 1 holds the returned text.
            Assert.Equal({"inicio", "fim"}, tela.lstLog.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
        Finally
            tela.Dispose()
        End Try
    End Sub

    <Fact>
    Sub CorrigirSituacaoEnvio_passa_a_Enviado_so_a_venda_com_retorno_confirmado()
        Configurar()
        Executar("delete from tblGeradoXmlVenda where CodigoVenda in ('9101', '9102', '9103')")
        Executar("delete from tblRetornoSatXml where CodigoVenda in ('9101', '9102', '9103')")
        Executar("insert into tblGeradoXmlVenda (CodigoVenda, Situacao, Sat) values ('9101', 'Aguardando', 'Sim'), ('9102', 'Aguardando', 'Sim'), ('9103', 'Aguardando', 'Sim')")
        ' 9101 has a confirmed return, 9103 a cancelled one and 9102 none.
        Executar("insert into tblRetornoSatXml (CodigoVenda, Situacao) values ('9101', 'Confirmada'), ('9103', 'Cancelado')")

        ' Only 9101, whose return is Confirmada, becomes Enviado; the other two stay Aguardando.
        Assert.True(CorrigirSituacaoEnvio())

        Dim situacoes = Consultar("select CodigoVenda, Situacao from tblGeradoXmlVenda where CodigoVenda in ('9101', '9102', '9103') order by CodigoVenda")
        Assert.Equal({"9101|Enviado", "9102|Aguardando", "9103|Aguardando"},
                     situacoes.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
    End Sub

    <Fact>
    Sub alterarStatusCupomSat_decide_Enviado_Falha_ou_Erro_pelo_retorno_e_pela_falha_anterior()
        Configurar()
        Executar("delete from tblGeradoXmlVenda where CodigoVenda in ('9201', '9202', '9203')")
        Executar("delete from tblRetornoSatXml where CodigoVenda in ('9201', '9202', '9203')")
        ' 9201 and 9202 start with Sat "Sim" and counter 2; 9203 starts with Sat "Falha" and a
        ' NULL counter.
        Executar("insert into tblGeradoXmlVenda (CodigoVenda, Situacao, Sat, ContadorEnvio) values ('9201', 'Aguardando', 'Sim', 2), ('9202', 'Aguardando', 'Sim', 2), ('9203', 'Aguardando', 'Falha', NULL)")
        Executar("insert into tblRetornoSatXml (CodigoVenda, Situacao) values ('9201', 'Confirmada'), ('9203', 'Cancelado')")

        For Each codigo In {"9201", "9202", "9203"}
            Salvando_xmlRetornoSat.alterarStatusCupomSat(codigo)
        Next

        Dim vendas = Consultar("select CodigoVenda, Situacao, Sat, ContadorEnvio from tblGeradoXmlVenda where CodigoVenda in ('9201', '9202', '9203') order by CodigoVenda")
        ' A confirmed return gives Enviado with the counter at 0; no return gives Sat "Falha" with
        ' 0; a cancelled return after an earlier "Falha" gives Sat "Erro" with counter 1.
        Assert.Equal({"9201|Enviado|Sim|0", "9202|Aguardando|Falha|0", "9203|Aguardando|Erro|1"},
                     vendas.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray())
    End Sub

    <Fact>
    Sub Vendas_de_caixa_aberto_vao_ao_Sat_na_primeira_volta_tambem_com_contador_nulo()
        ' Called only to configure and to get a fresh Form1 with its timer stopped; the form is
        ' not used.
        NovaForm1()
        Executar("delete from tblGeradoXmlVenda where CodigoVenda in ('9301', '9302', '9303', '9304')")
        Executar("delete from tblSatMansagemRetorno where CodigoVenda in (9301, 9302, 9303, 9304)")
        Executar("insert into tblSatMansagemRetorno (CodigoVenda, RetornoSat, DataHoraAtualizacao) values (0, '1|08000|SAT em operação||', GETDATE())")
        Executar("delete from tblCupomVenda where CodigoVenda in ('9301', '9302', '9303', '9304')")
        Executar("delete from tblAberturaCaixa where NumeroCaixa in ('930', '931')")
        Executar("delete from tblCadastroCaixa where NumeroPcTerminal in ('CAIXA93A', 'CAIXA93F')")
        Executar("insert into tblCadastroCaixa (NumCadCaixa, NumeroPcTerminal) values ('93', 'CAIXA93A'), ('94', 'CAIXA93F')")
        ' Caixa 930 is open and 931 is "fechado"; 9302 belongs to the closed one, the other sales
        ' to the open one.
        Executar("insert into tblAberturaCaixa (NumeroCaixa, NumeroPcTerminal, Situacao) values ('930', 'CAIXA93A', 'Aberto'), ('931', 'CAIXA93F', 'fechado')")
        Executar("insert into tblCupomVenda (CodigoVenda, NumeroAberturaCaixa) values ('9301', '930'), ('9302', '931'), ('9303', '930'), ('9304', '930')")
        ' 9301 e 9302 sem documento do consumidor (Cpf_Cnpj nulo), como o PDV grava a venda sem CPF.
        Executar("insert into tblGeradoXmlVenda (CodigoVenda, xmlGerado, Cpf_Cnpj, Sat, Situacao, ContadorEnvio) values ('9301', '<CFe/>', NULL, 'Sim', 'Aguardando', NULL), ('9302', '<CFe/>', NULL, 'Sim', 'Aguardando', NULL), ('9303', '<CFe/>', '', 'Sim', 'Aguardando', 3), ('9304', '<CFe/>', '', 'Sim', 'Aguardando', NULL)")
        ' A sale counts as sent once it has a row in the return log.
        Dim enviadas = Function() Consultar("select distinct CodigoVenda from tblSatMansagemRetorno where CodigoVenda in (9301, 9302, 9303, 9304) order by CodigoVenda").
                                      Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray()
        Try
            ' FecharCaixas closes any box the sending opens, so the search runs without stopping.
            FecharCaixas(Sub() BuscarVendaSat.Buscar_Vendas_Aberto("Kryptus"))

            ' Só as vendas do caixa aberto, ainda sem envios, chegam ao aparelho (a resposta fica no log).
            Assert.Equal({"9301", "9304"}, enviadas())
            ' The NULL counter reads as "", so 9302 was not touched by the open-caixa search.
            Assert.Equal("", Valor("select ContadorEnvio from tblGeradoXmlVenda where CodigoVenda = '9302'"))
            Assert.Equal("3", Valor("select ContadorEnvio from tblGeradoXmlVenda where CodigoVenda = '9303'"))

            ' A do caixa fechado vai na busca dos caixas fechados.
            FecharCaixas(Sub() BuscarVendaSat.Buscar_Vendas_Fechado("Kryptus"))
            ' The closed-caixa search adds 9302, whose counter was also NULL.
            Assert.Equal({"9301", "9302", "9304"}, enviadas())
        Finally
            Telas.Form1 = Nothing
        End Try
    End Sub

    <Fact>
    Sub Novo_email_recebe_o_proximo_codigo_tambem_com_a_tabela_vazia()
        Configurar()
        ' An empty table checks that the first e-mail still gets a code.
        Executar("delete from tblEmails")
        Dim tela = Telas.Configuracao
        tela.Show()
        Try
            ' O código do e-mail aceita algarismos, vírgula e Backspace; letras não.
            Dim recusada = Function(tecla As Char)
                               Dim evento As New KeyPressEventArgs(tecla)
                               ' The protected OnKeyPress is invoked so the form's KeyPress
                               ' handlers run as for a real key; Handled True means the key was
                               ' refused.
                               GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tela.txtCodEmail, {evento})
                               Return evento.Handled
                           End Function
            ' A digit, Backspace (ChrW(8)) and a comma are accepted; a letter is refused.
            Assert.Equal({False, False, False, True}, {"5"c, ChrW(8), ","c, "a"c}.Select(recusada).ToArray())

            tela.TabControl1.SelectedTab = tela.TabPage2
            For Each email In {"arquivofiscal@loja.test", "vendas@loja.test"}
                tela.txtEmail.Text = email
                tela.txtSenha.Text = "Fiscal2026"
                tela.txtHost.Text = "localhost"
                tela.txtPorta.Text = "2525"
                ' Only the first address is marked ArquivoFiscal, which selecionarEmailXML looks
                ' for below.
                tela.cbxPadrao.Text = If(email.StartsWith("arquivo"), "ArquivoFiscal", "Outro")
                Assert.Equal({"E-mail salvo com sucesso!"}, FecharCaixas(Sub() tela.btnSalvarEmail.PerformClick()).ToArray())
            Next
            ' The empty table gives code 1, and the next save gets one more.
            Assert.Equal({"1|arquivofiscal@loja.test", "2|vendas@loja.test"},
                         Consultar("select Cod, Email from tblEmails order by Email").Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray())

            ' O remetente do envio mensal é achado pelo código gravado.
            Envio_de_Email.EmailRemetenteII = ""
            tela.selecionarEmailXML()
            Assert.Equal("arquivofiscal@loja.test", Envio_de_Email.EmailRemetenteII)

            ' Reaberta, a tela lista cada e-mail uma vez, também depois de o envio mensal prepará-la.
            tela.Dispose()
            ' After Dispose, this read creates a new Configuracao form.
            tela = Telas.Configuracao
            tela.Show()
            ' iniciarFuncoes runs again after Show, and the list must still show each e-mail once,
            ' with an empty last column.
            FecharCaixas(Sub() tela.iniciarFuncoes())
            Assert.Equal({"1|arquivofiscal@loja.test|localhost|2525|", "2|vendas@loja.test|localhost|2525|"},
                         tela.lstEmails.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(c) c.Text))).ToArray())
        Finally
            ' Disposes the form tela holds now, which is the reopened one.
            tela.Dispose()
        End Try
    End Sub

End Class
