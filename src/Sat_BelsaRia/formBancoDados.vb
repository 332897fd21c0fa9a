' Lets the user edit, test and store the SQL Server connection and the SAT XML options, and keeps
' three copies of them in step: My.Settings, an encrypted text file under C:\Hermes_\Banco, and
' rows of tblConfiguracaoSat keyed by Descricao. Loading fills the controls from My.Settings, and
' the combo and check box handlers write single settings as they change. btnGravar saves the
' connection fields, writes the encrypted file, then upserts ten settings rows through the
' connection it has just saved. DescriptografarAcessobancoDados and
' CarregarConfiguracoesTextBoxPDV go the other way, refilling My.Settings from the file or from
' the table. Writer and reader of the file are linked only by line order.
Imports System.Data.SqlClient
Imports System.IO
Imports Ionic.Zip
Imports System.ServiceProcess
Namespace Sat_BelsaRia
Public Class formBancoDados
    ''' <summary>
    ''' Shared by Button1_Click and SalvarConfiguracaoSat; each call replaces it with a new
    ''' connection and disposes it in its Finally block.
    ''' </summary>
    Dim con As SqlConnection
    Dim strCon As String = "server = " & LocalServidor & ";database = " & NomeBanco & "; uid = " & UsuarioBanco & "; pwd = " & SenhaBanco & ""
    ' Componentes necessários de acesso a dados
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    ''' <summary>
    ''' Reassigned by the same two methods as con, so it always belongs to the last connection
    ''' created.
    ''' </summary>
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim incluindo As Boolean
    Dim strCmdSalvar, teste, strConTeste As String
    ''' <summary>
    ''' Filled only by Button1_Click from the text boxes; the other methods build their connection
    ''' strings from My.Settings instead.
    ''' </summary>
    Dim LocalServidor, NomeBanco, UsuarioBanco, SenhaBanco, codigo As String
    Dim resultado As Microsoft.VisualBasic.MsgBoxResult
    ''' <summary>
    ''' Stays "" until formBancoDados_Load ends, so the two XML combo handlers ignore the Text
    ''' changes made while the form is being filled.
    ''' </summary>
    Dim permitirEditar As String = ""
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Tests the values typed in the boxes without saving them, by asking sys.databases whether the
    ''' typed database name exists on the server.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        LocalServidor = txbLocalServidor.Text
        NomeBanco = txbNomeBancoDados.Text
        UsuarioBanco = txbUsuarioBancoDados.Text
        SenhaBanco = txbSenhaBancoDados.Text
        teste = "server = " & txbLocalServidor.Text & ";database = " & txbNomeBancoDados.Text & "; uid = " & txbUsuarioBancoDados.Text & "; pwd = " & txbSenhaBancoDados.Text & ""
        ' Plain concatenation, so a server "srv01", database "Loja", user "sa" and password "x"
        ' give "server = srv01;database = Loja; uid = sa; pwd = x".
        strConTeste = "server = " & LocalServidor & ";database = " & NomeBanco & "; uid = " & UsuarioBanco & "; pwd = " & SenhaBanco & ""
        ' codigo is a String, so the integer 0 is stored as "0".
        codigo = 0

        Dim strCmdCmd As String = "SELECT name FROM sys.databases WHERE name = @name"
        con = New SqlConnection(strConTeste)
        ' Criar o comando para o SELECT
        Cmd = New SqlCommand(strCmdCmd, con)
        ' The name goes in as a parameter, so it is never spliced into the SQL text.
        Cmd.Parameters.AddWithValue("@name", NomeBanco)
        Try
            con.Open()
            dr = Cmd.ExecuteReader
            ' If the login works but no database has that name, no row is read and the method ends
            ' with no message at all.
            If dr.Read AndAlso dr("name") IsNot DBNull.Value Then
                Dim banco As String = dr("name").ToString
                If banco <> "" Then
                    MsgBox("Conexão Com Banco " & banco & " realizada com sucesso!")
                    ' Leaving here still runs the Finally block, so the connection is disposed on
                    ' success too.
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            ' Records the failure for the status screen before showing the full exception text to
            ' the user.
            Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao verificar conexão com banco de dados.", "formBancoDados")
            MsgBox("Não foi possivel conectar ao banco de dados, erro: " & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")

        Finally
            con.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Overwrites the file with eleven encrypted lines in a fixed order: server, database, user and
    ''' password taken from the text boxes, then seven values from My.Settings.
    ''' DescriptografarAcessobancoDados maps them back by line number, so any change to this order
    ''' must be made there too.
    ''' </summary>
    Private Sub RegistrarAcessoAoBanco()
        Dim sw As New StreamWriter("C:\Hermes_\Banco\AcessoBancoDadosSat.txt")
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(txbLocalServidor.Text))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(txbNomeBancoDados.Text))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(txbUsuarioBancoDados.Text))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(txbSenhaBancoDados.Text))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(My.Settings.MonitorarXmlMesAtual))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(My.Settings.salvarXmlDiariamente))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(My.Settings.EnviarEmailXmlMensal))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(My.Settings.Sat_MinutosPesquisa))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(My.Settings.Sat_Dias_Pesquisas))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(My.Settings.Sat_HabilitarTeste))
        sw.WriteLine(CriptografiaDoSistema.CriptografarArquivo(My.Settings.Sat_LocalXmlSat))
        sw.Close()
    End Sub
    Function DescriptografarAcessobancoDados()
        If File.Exists("C:\Hermes_\Banco\AcessoBancoDadosSat.txt") Then

            Dim sr As New StreamReader("C:\Hermes_\Banco\AcessoBancoDadosSat.txt")

            Dim txt As String = sr.ReadLine
            Dim indice As Integer = 0
            ' VB compares a String to Nothing as if it were "", so the loop stops at the first
            ' blank line as well as at end of file.
            Do Until txt = Nothing

                ' indice is the 1-based line number; lines after the eleventh are read but change
                ' nothing.
                indice += 1
                Dim valor As String = ""
                If txt <> "" Then
                    valor = CriptografiaDoSistema.Descriptografar(txt)
                End If

                If indice = 1 Then
                    My.Settings.Sat_Local_Servidor = valor
                End If
                If indice = 2 Then
                    My.Settings.Sat_Nome_Banco = valor
                End If
                If indice = 3 Then
                    My.Settings.Sat_Usuario_Banco = valor
                End If
                If indice = 4 Then
                    My.Settings.Sat_Senha_Banco = valor
                End If
                If indice = 5 Then
                    My.Settings.MonitorarXmlMesAtual = valor
                End If
                If indice = 6 Then
                    My.Settings.salvarXmlDiariamente = valor
                End If
                If indice = 7 Then
                    My.Settings.EnviarEmailXmlMensal = valor
                End If
                If indice = 8 Then
                    My.Settings.Sat_MinutosPesquisa = valor
                End If
                If indice = 9 Then
                    My.Settings.Sat_Dias_Pesquisas = valor
                End If

                If indice = 10 Then
                    My.Settings.Sat_HabilitarTeste = valor
                End If

                If indice = 11 Then
                    My.Settings.Sat_LocalXmlSat = valor
                End If
                txt = sr.ReadLine
            Loop
            ' Saves whatever lines were read, before the file is closed.
            My.Settings.Save()
            sr.Close()
            If indice > 0 Then
                Return True
            End If


        End If
        Return False

    End Function
    Private Sub formBancoDados_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' "p" is the value XML_Pasta writes when the box is checked. Setting Checked here fires
        ' cbxXMLPasta_CheckedChanged, which saves the same value again.
        If My.Settings.Sat_LocalXmlSat = "p" Then
            cbxXMLPasta.Checked = True
        Else
            cbxXMLPasta.Checked = False
        End If
        cbxDiasBuscas.Text = My.Settings.Sat_Dias_Pesquisas
        cbxMinutosPesquisa.Text = My.Settings.Sat_MinutosPesquisa
        txbLocalServidor.Text = My.Settings.Sat_Local_Servidor
        txbNomeBancoDados.Text = My.Settings.Sat_Nome_Banco
        txbUsuarioBancoDados.Text = My.Settings.Sat_Usuario_Banco
        txbSenhaBancoDados.Text = My.Settings.Sat_Senha_Banco

        cbxEnviarEmailXml.Text = My.Settings.EnviarEmailXmlMensal
        cbxSalvarXmlDiaria.Text = My.Settings.salvarXmlDiariamente
        cbxSegundosIniciar.Text = My.Settings.SegundosIniciar
        ' This assignment can fire CbxHorasReiniciarApp_SelectedIndexChanged, which writes the
        ' value back into the setting unchanged.
        CbxHorasReiniciarApp.Text = My.Settings.HorasParaReiniciar

        ' Set last, so the Text assignments above cannot trigger the Sim/Não exclusion between the
        ' two XML combos.
        permitirEditar = "Sim"

    End Sub
    ''' <summary>
    ''' The order matters: the connection settings are saved first because ListaConfiguracaoSat and
    ''' SalvarConfiguracaoSat read the server, database and login from My.Settings.
    ''' </summary>
    Private Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click
        My.Settings.Sat_Local_Servidor = txbLocalServidor.Text
        My.Settings.Sat_Nome_Banco = txbNomeBancoDados.Text
        My.Settings.Sat_Usuario_Banco = txbUsuarioBancoDados.Text
        My.Settings.Sat_Senha_Banco = txbSenhaBancoDados.Text
        My.Settings.SegundosIniciar = cbxSegundosIniciar.Text
        My.Settings.Save()

        ' If no day count is chosen this shows a message and saves neither days nor minutes, but
        ' btnGravar still goes on to write the file and the table with the older values.
        salvar_Dias()

        RegistrarAcessoAoBanco()
        ListaConfiguracaoSat()
        lblInforme.Visible = True
        ' The new connection is only used by the rest of the app after Form1.Restart, which
        ' btnReiniciar calls.
        lblInforme.Text = "Novo banco Gravado com sucesso! Click Reiniciar."

    End Sub

    ''' <summary>
    ''' Copies tblConfiguracaoSat rows into My.Settings by matching Descricao to a setting name and
    ''' taking Definicao as the value. Returns False if connecting or filling fails, and True
    ''' otherwise, even when the table is empty.
    ''' </summary>
    Function CarregarConfiguracoesTextBoxPDV()

        Dim strCmdCmd As String = ""
        Dim indice As Integer = 0
        ' NOLOCK lets the read go ahead without waiting for locks held by other sessions.
        strCmdCmd = "SELECT id, Descricao, Definicao FROM tblConfiguracaoSat (NOLOCK) "
        ' Criar o consexão com banco SQL
        Dim conn As New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
        uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")
        ' Criar o comando para o SELECT
        Dim cmd As New SqlCommand(strCmdCmd)
        cmd.Connection = conn
        ' criar os objetos necessários para pegar os dados
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Dim tb As DataTable

        ' AQUI VINCULAMOS O DATAADAPTER AO COMANDO SQLCOMMAND
        Try
            conn.Open()
            da.SelectCommand = cmd

            ' Capturar os dados do banco com o método FILL
            da.Fill(ds, "tblConfiguracaoSat")
            conn.Close()

        Catch ex As Exception
            conn.Dispose()
            Return False
        End Try

        ' Carregar as configurações da tabela nas configurações do aplicativo.
        indice = 0
        ' If a matched row has a DBNull Definicao, CStr throws here, outside the Try, so the
        ' exception reaches the caller.
        For intTabela = 0 To ds.Tables("tblConfiguracaoSat").Rows.Count - 1

            If ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Descricao") IsNot DBNull.Value Then
                Dim Descricao = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Descricao"))
                If Descricao = "Sat_Dias_Pesquisas" Then
                    My.Settings.Sat_Dias_Pesquisas = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                End If
                If Descricao = "Sat_MinutosPesquisa" Then
                    My.Settings.Sat_MinutosPesquisa = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                End If

                If Descricao = "EnviarEmailXmlMensal" Then
                    My.Settings.EnviarEmailXmlMensal = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                End If

                If Descricao = "salvarXmlDiariamente" Then
                    My.Settings.salvarXmlDiariamente = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                End If

                If Descricao = "Sat_HabilitarTeste" Then
                    My.Settings.Sat_HabilitarTeste = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                End If
                If Descricao = "Sat_LocalXmlSat" Then
                    My.Settings.Sat_LocalXmlSat = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                End If


                If Descricao = "MonitorarXmlMesAtual" Then
                    My.Settings.MonitorarXmlMesAtual = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                End If
                If Descricao = "SegundosIniciar" Then
                    My.Settings.SegundosIniciar = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                    ' indice counts rows found for SegundosIniciar, Sat_Busca_Automatica and
                    ' HorasParaReiniciar.
                    indice += 1
                End If

                If Descricao = "Sat_Busca_Automatica" Then
                    My.Settings.Sat_Busca_Automatica = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                    indice += 1
                    If My.Settings.Sat_Busca_Automatica = "Sim" Then
                        ' Besides the setting, the automatic-search check box on Form1 is updated,
                        ' turning red when the value is "Sim".
                        Form1.cbxBuscarAutomatico.Checked = True
                        Form1.cbxBuscarAutomatico.ForeColor = Color.Red
                    Else
                        Form1.cbxBuscarAutomatico.Checked = False
                        Form1.cbxBuscarAutomatico.ForeColor = Color.Black
                    End If

                End If
                If Descricao = "HorasParaReiniciar" Then
                    My.Settings.HorasParaReiniciar = CStr(ds.Tables("tblConfiguracaoSat").Rows(intTabela)("Definicao"))
                    indice += 1
                End If
            End If

            ' Runs after every row, so SegundosIniciar is cleared for each row read before any of
            ' the three counted keys appears. With rows Sat_Dias_Pesquisas and then
            ' SegundosIniciar=5, it is "" after the first row and "5" after the second. If none of
            ' the three is present, it ends as "".
            If indice = 0 Then
                My.Settings.SegundosIniciar = ""
            End If
            My.Settings.Save()
        Next
        Return True
    End Function

    ''' <summary>
    ''' Pushes ten settings to the table, one call and one connection each. A failing call shows its
    ''' own message box and the rest still run; the function returns True in every case.
    ''' </summary>
    Private Function ListaConfiguracaoSat()
        SalvarConfiguracaoSat("Sat_Dias_Pesquisas", My.Settings.Sat_Dias_Pesquisas, "")
        SalvarConfiguracaoSat("Sat_MinutosPesquisa", My.Settings.Sat_MinutosPesquisa, "")
        SalvarConfiguracaoSat("EnviarEmailXmlMensal", My.Settings.EnviarEmailXmlMensal, "")
        SalvarConfiguracaoSat("salvarXmlDiariamente", My.Settings.salvarXmlDiariamente, "")
        SalvarConfiguracaoSat("Sat_HabilitarTeste", My.Settings.Sat_HabilitarTeste, "")
        SalvarConfiguracaoSat("Sat_LocalXmlSat", My.Settings.Sat_LocalXmlSat, "")
        SalvarConfiguracaoSat("MonitorarXmlMesAtual", My.Settings.MonitorarXmlMesAtual, "")
        SalvarConfiguracaoSat("SegundosIniciar", My.Settings.SegundosIniciar, "")
        SalvarConfiguracaoSat("Sat_Busca_Automatica", My.Settings.Sat_Busca_Automatica, "")
        SalvarConfiguracaoSat("HorasParaReiniciar", My.Settings.HorasParaReiniciar, "")
        Return True
    End Function
    ''' <summary>
    ''' Inserts the setting if no row has that Descricao, and otherwise updates Definicao in every
    ''' row that has it. Obs is written only when a row is inserted.
    ''' </summary>
    Private Function SalvarConfiguracaoSat(Nomeconfiguracao, Definicao, Obs)

        Dim strConn As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
        uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""

        ' The count from select @Contem is discarded by ExecuteNonQuery. New rows get idUnica '0',
        ' NomePc 'AppSat' and the server time from GETDATE(); an update leaves those columns as
        ' they were.
        Dim strConf As String = "
declare @Contem as int;

set @Contem = (select COUNT(*) from tblConfiguracaoSat where Descricao in (@Nomeconfiguracao) )

select @Contem 

if @Contem = 0
insert into tblConfiguracaoSat (a.Descricao, a.Definicao, a.Obs, a.idUnica, a.NomePc, a.DataHoraAtualizacao)
values 
(@Nomeconfiguracao, @Definicao, @Obs, '0', 'AppSat', GETDATE())

else

update tblConfiguracaoSat set  Definicao = @Definicao where Descricao = @Nomeconfiguracao"

        con = New SqlConnection(strConn)

        ' Criar o comando para o SELECT
        Cmd = New SqlCommand(strConf, con)
        ' Convert.ToString turns a Nothing argument into "", so the three parameters are never
        ' null.
        Cmd.Parameters.AddWithValue("@Nomeconfiguracao", Convert.ToString(Nomeconfiguracao))
        Cmd.Parameters.AddWithValue("@Definicao", Convert.ToString(Definicao))
        Cmd.Parameters.AddWithValue("@Obs", Convert.ToString(Obs))
        Try
            con.Open()
            Cmd.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox("Não foi possivel conectar ao banco de dados para salvar Configuracao do Sat, erro 01:" & vbCrLf & ex.ToString, MsgBoxStyle.Information, "Erro ao Conectar")
            Return False
        Finally
            con.Dispose()
            con.Dispose()
        End Try

        Return True

    End Function
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnReiniciar_Click(sender As Object, e As EventArgs) Handles btnReiniciar.Click
        ' Reloads the whole app, which is how the settings saved by btnGravar take effect.
        Form1.Restart()
    End Sub

    Private Sub btnSairSistema_Click(sender As Object, e As EventArgs) Handles btnSairSistema.Click
        Application.Exit()
        ' Com esta janela modal aberta o Mono não encerra o processo.
        End
    End Sub

    Private Sub formBancoDados_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

    End Sub

    ''' <summary>
    ''' Stores "p" when the box is checked and "" otherwise, and saves at once.
    ''' </summary>
    Sub XML_Pasta()
        If cbxXMLPasta.Checked = True Then
            My.Settings.Sat_LocalXmlSat = "p"
            My.Settings.Save()
        End If
        If cbxXMLPasta.Checked = False Then
            My.Settings.Sat_LocalXmlSat = ""
            My.Settings.Save()
        End If
    End Sub
    Private Sub cbxXMLPasta_CheckedChanged(sender As Object, e As EventArgs) Handles cbxXMLPasta.CheckedChanged
        XML_Pasta()
    End Sub

    ''' <summary>
    ''' Saves at once, with no permitirEditar guard; the stored words are "Sim" and "Nao" without a
    ''' tilde. This box is not filled by formBancoDados_Load.
    ''' </summary>
    Private Sub cbxHabilitarTeste_CheckedChanged(sender As Object, e As EventArgs) Handles cbxHabilitarTeste.CheckedChanged

        If cbxHabilitarTeste.Checked = True Then
            My.Settings.Sat_HabilitarTeste = "Sim"
            My.Settings.Save()
        End If
        If cbxHabilitarTeste.Checked = False Then
            My.Settings.Sat_HabilitarTeste = "Nao"
            My.Settings.Save()
        End If

    End Sub

    ''' <summary>
    ''' The day count is required. Minutes are saved only together with the days, so an empty day
    ''' count blocks both.
    ''' </summary>
    Sub salvar_Dias()
        If cbxDiasBuscas.Text = "" Then
            MsgBox("Selecione quantos dias o app deve buscar venda pentes")
            Exit Sub
        End If

        My.Settings.Sat_Dias_Pesquisas = cbxDiasBuscas.Text
        My.Settings.Sat_MinutosPesquisa = cbxMinutosPesquisa.Text
        My.Settings.Save()
        btnSairSistema.Focus()
    End Sub
    Private Sub cbxDiasBuscas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxDiasBuscas.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Sim here and Sim in cbxEnviarEmailXml are mutually exclusive. Setting the other box to "Não"
    ''' fires its handler, which only saves that "Não", so the two handlers do not loop.
    ''' </summary>
    Private Sub cbxSalvarXmlDiaria_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSalvarXmlDiaria.SelectedIndexChanged
        If permitirEditar = "Sim" Then
            If cbxSalvarXmlDiaria.Text = "Sim" Then
                My.Settings.salvarXmlDiariamente = cbxSalvarXmlDiaria.Text
                My.Settings.Save()
                cbxEnviarEmailXml.Text = "Não"
                My.Settings.EnviarEmailXmlMensal = cbxEnviarEmailXml.Text
                My.Settings.Save()
                Button3.Focus()
            Else
                My.Settings.salvarXmlDiariamente = cbxSalvarXmlDiaria.Text
                My.Settings.Save()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guard and exclusion as cbxSalvarXmlDiaria_SelectedIndexChanged, with the roles of the
    ''' two boxes swapped.
    ''' </summary>
    Private Sub cbxEnviarEmailXml_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxEnviarEmailXml.SelectedIndexChanged
        If permitirEditar = "Sim" Then
            If cbxEnviarEmailXml.Text = "Sim" Then
                My.Settings.EnviarEmailXmlMensal = cbxEnviarEmailXml.Text
                My.Settings.Save()
                cbxSalvarXmlDiaria.Text = "Não"
                My.Settings.salvarXmlDiariamente = cbxSalvarXmlDiaria.Text
                My.Settings.Save()
                Button3.Focus()
            Else
                My.Settings.EnviarEmailXmlMensal = cbxEnviarEmailXml.Text
                My.Settings.Save()
            End If
        End If
    End Sub

    Private Sub cbxMinutosPesquisa_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxMinutosPesquisa.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Saves on every change, including any made while loading, because it has no permitirEditar
    ''' check.
    ''' </summary>
    Private Sub cbxMonitorarMesAtual_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxMonitorarMesAtual.SelectedIndexChanged
        My.Settings.MonitorarXmlMesAtual = cbxMonitorarMesAtual.Text
        My.Settings.Save()
    End Sub

    Private Sub CbxHorasReiniciarApp_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbxHorasReiniciarApp.SelectedIndexChanged
        ' Not saved here. The value stays in memory until a later My.Settings.Save, such as the
        ' one in btnGravar_Click, and ListaConfiguracaoSat sends this in-memory value to the
        ' table.
        My.Settings.HorasParaReiniciar = CbxHorasReiniciarApp.Text

    End Sub

    Private Sub cbxSegundosIniciar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSegundosIniciar.SelectedIndexChanged

    End Sub
End Class
End Namespace
