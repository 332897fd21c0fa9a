Imports System.Reflection

''' <summary>Cadastro Sat (FormCadastroSat): lista, escolha, alteração, novo aparelho e vínculo ao computador.</summary>
Public Class CadastroSatTests

    ''' <summary>Manda à lista a tecla ou o duplo clique, como o usuário faria.</summary>
    Private Shared Sub Escolher(lista As ListView, indice As Integer, Optional duploClique As Boolean = False)
        lista.SelectedItems.Clear()
        lista.Items(indice).Selected = True
        If duploClique Then
            GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lista, {EventArgs.Empty})
        Else
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lista, {New KeyEventArgs(Keys.Enter)})
        End If
    End Sub

    Private Shared Function Linhas(tabela As DataTable) As String()
        Return tabela.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Sub Cadastro_Sat_escolhe_altera_vincula_inclui_e_recusa_um_segundo_Sat_no_computador()
        Configurar()
        Telas.Form1 = Nothing
        Telas.Form1.ControleSat.Enabled = False
        Executar("delete from tblSat")
        ' Aparelhos gravados pelo SQL da loja, com SignAC e computador nulos.
        Executar("insert into tblSat (Codigo, NomeSat, NumeroSerie, Fabricante, SignAC, NomeComputador) values ('1', 'SAT A', '111', 'Kryptus', NULL, 'OUTROPC'), ('2', 'SAT B', '222', 'Elgin', 'SIGN2', NULL)")
        Dim tela = Telas.FormCadastroSat
        tela.Show()
        Try
            Assert.Equal({"1", "2"}, tela.lstSat.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())

            ' Enter escolhe o SAT B; com o vínculo marcado, Salvar o altera e o liga a este computador.
            Escolher(tela.lstSat, 1)
            Assert.Equal({"2", "SAT B", "222", "Elgin", "SIGN2"}, {tela.txtCodigoSat.Text, tela.txtNomeSat.Text, tela.txtNumeroSat.Text, tela.txtModeloSat.Text, tela.txtSignAC.Text})
            Assert.False(tela.cbxUsarSat.Checked)
            tela.txtNomeSat.Text = "SAT B2"
            tela.cbxUsarSat.Checked = True
            Assert.Empty(FecharCaixas(Sub() tela.btnSalvar.PerformClick()))
            Assert.Equal("2|SAT B2|222|Elgin|SIGN2|" & Environment.MachineName,
                         Linhas(Consultar("select Codigo, NomeSat, NumeroSerie, Fabricante, SignAC, NomeComputador from tblSat where Codigo = '2'"))(0))
            Assert.Equal({"2", "SAT B2", "Elgin"}, {Telas.Form1.lblCodigoSat.Text, Telas.Form1.lblNomeSat.Text, Telas.Form1.lblFabricante.Text})
            Assert.Equal("", tela.txtCodigoSat.Text)

            ' Um segundo SAT para este computador é recusado; sem o vínculo, é incluído com o próximo código.
            tela.txtNomeSat.Text = "SAT C"
            tela.txtNumeroSat.Text = "333"
            tela.txtModeloSat.Text = "Sefaz"
            tela.cbxUsarSat.Checked = True
            Assert.Equal({"Este computador já tem um sat ativo, para alterar o sat abra o cadatro do sat atual e desabilita o uso!"},
                         FecharCaixas(Sub() tela.btnSalvar.PerformClick()).ToArray())
            Assert.False(tela.cbxUsarSat.Checked)
            Assert.Equal("2", Valor("select count(*) from tblSat"))
            ' A consulta do SAT em uso devolve sua conexão (uma por gravação, que o pool não recupera).
            Assert.Equal(ConnectionState.Closed, CType(GetType(FormCadastroSat).GetField("con_Sat", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tela), SqlClient.SqlConnection).State)
            Assert.Empty(FecharCaixas(Sub() tela.btnSalvar.PerformClick()))
            Assert.Equal("3|SAT C|333|Sefaz|",
                         Linhas(Consultar("select Codigo, NomeSat, NumeroSerie, Fabricante, NomeComputador from tblSat where NomeSat = 'SAT C'"))(0))

            ' Duplo clique escolhe o SAT ligado a este computador, com o vínculo marcado.
            Dim indice = tela.lstSat.Items.Cast(Of ListViewItem).ToList().FindIndex(Function(i) i.SubItems(1).Text = "2")
            Escolher(tela.lstSat, indice, duploClique:=True)
            Assert.Equal("SAT B2", tela.txtNomeSat.Text)
            Assert.True(tela.cbxUsarSat.Checked)
        Finally
            tela.Dispose()
        End Try

        ' Sem o banco a tela abre e se recarrega (como depois de gravar) com a lista vazia e a
        ' falha registrada.
        Try
            SemBanco(Sub()
                         Using semBanco As New FormCadastroSat
                             semBanco.Show()
                             semBanco.iniciar()
                             Assert.Empty(semBanco.lstSat.Items)
                         End Using
                     End Sub)
            Assert.Contains("carregar_Sat_Cadastrado", Config.Sat_Ultima_Falha)
        Finally
            Telas.Form1 = Nothing
        End Try
    End Sub

    Private Shared Function Valor(sql As String) As String
        Return Consultar(sql).Rows(0)(0).ToString()
    End Function

End Class
