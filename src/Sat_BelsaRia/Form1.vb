' Drives a SAT monitoring window: after a start delay it connects to SQL Server with access data
' held in My.Settings, loads the SAT assigned to this computer and the monitored PDVs, and then
' keeps launching background searches for sale and cancellation XML. Form1_Load only resets flags,
' fills defaults and arms the ControleSat timer. Each tick then calls iniciar until the data is
' loaded, and iniciar reaches BuscandoDadosBanco, which ends in iniciarApp setting the state label
' to "Iniciado". While that label reads "Iniciado" and Sat_BuscandoVenda is empty, each tick
' starts a thread running BuscarXml, which uses that setting as a busy flag. Text flags in
' My.Settings and in fields such as ConfirmacaoBanco and iniciarRelogio, the lblFabricante text
' and the reused con_Sat and Cmd_Sat fields are the state these methods share.
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Diagnostics
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Threading.Thread
Imports System.ServiceProcess

Namespace Sat_BelsaRia
''' <summary>
''' Text values such as "Sim", "Nao" and "" serve as flags throughout, both in fields and in
''' My.Settings. My.Settings.Save persists them between runs, so a flag left set by one run is seen
''' by the next unless Form1_Load clears it.
''' </summary>
Public Class Form1 
#Region "Variaveis"
    'variaveis banco de dados Sat  
    Dim strCon_Sat As String = "server = " & My.Settings.Sat_Local_Servidor & ";" & _
              "database = " & My.Settings.Sat_Nome_Banco & ";" & vbCrLf & _
              "uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & _
              My.Settings.Sat_Senha_Banco & "; " & _
              "Min Pool Size=5;Max Pool Size=250; Connect Timeout=3"
    ''' <summary>
    ''' strCon_Sat above is built when the form is created, from the settings of that moment, and
    ''' again by iniciar after it reads the access file; other changes to the database settings take
    ''' effect only in a new instance. Connect Timeout=3 limits a failed Open to about three seconds.
    ''' </summary>
    Dim con_Sat As SqlConnection = New SqlConnection(strCon_Sat)
    ''' <summary>
    ''' Shared command, rebuilt by each query method before use and disposed by some of them, so its
    ''' value between calls carries no meaning.
    ''' </summary>
    Dim Cmd_Sat As SqlCommand
    ''' <summary>
    ''' Reader opened by BuscarSatAtribuido and LimparRegistrosdeConsultasDB; neither closes it
    ''' directly, and both dispose the connection in Finally.
    ''' </summary>
    Dim dr_Sat As SqlDataReader
    'String cadastro e altração no Banco
    Dim strCmdSalvar_Sat As String
    Dim resultado_Sat As MsgBoxResult
    Dim strCmdAlterar_Sat As String
    ''' <summary>
    ''' "" means the data is not loaded and ControleSat_Tick will call iniciar. iniciar sets
    ''' "iniciado" on entry and "Ok" once the data is loaded, and Falha_iniciar_sql puts it back to
    ''' "" so a later tick tries again.
    ''' </summary>
    Dim ConfirmacaoBanco As String
    'threads 
    Dim trd As Thread
    Dim trd2 As Thread
    Dim trd3 As Thread
    Dim trd4 As Thread
    Dim trd5 As Thread
    Dim trd6 As Thread
    Dim email As Thread
    Dim fechar As Thread
    ''' <summary>
    ''' Runs VerificarHoraPc; BuscarXml starts it only while ContadorAjustarHoraPc is 0, so it is
    ''' started once per process.
    ''' </summary>
    Dim Hora_ As Thread
    'variaveis verificar hora entre arquivos sat
    Dim datahoraatual As DateTime
    ''' <summary>
    ''' Moment of the next daily maintenance in BuscarXml; Load sets it 24 hours ahead, and each
    ''' maintenance run moves it to 24 hours past that run.
    ''' </summary>
    Dim vintequatrohoras As DateTime
    'variaveis controles
    Dim DataHoraInicio As DateTime
    ''' <summary>
    ''' Load first stores a clock string here and, at its very end, "Sim". ControleSat_Tick does its
    ''' work only for "Sim", so a Load that fails before the end leaves the timer idle.
    ''' </summary>
    Public iniciarRelogio As String
    'Servico
    Dim mySC As ServiceController
    'controles de quantas ocorrencias abreto deste app
    Dim QtdPermitida As Integer = 1
    'variaveis reiniciar automatico
    Dim ReiniciarAutomatico As String = ""
    'variaevis que controlam a data e horas do controle de contador e iniciar
    Dim contadorIniciarApp As Integer = 0
    'variavels para ajustar hora automaticamente
    Dim ContadorAjustarHoraPc As Integer = 0
    ''' <summary>
    ''' Earliest moment the tick may load data and start searches, set by Load to now plus
    ''' SegundosIniciar seconds.
    ''' </summary>
    Dim DataHoraInicioAplicativo As DateTime
    'DataHoraVerificarConexao
    Dim DataHoraVerificarConexao As DateTime = Now
#End Region

    'Carregamento formulario
    Private Function verificarBanco()
        'Verificamos se existe dados de acesso ao banco cadastrados no sistema.
        If My.Settings.Sat_Local_Servidor = "" Then
            ' Any one of the four access settings being empty fails the check, the password
            ' included, so a login with an empty password is treated as not configured.
            Return False
        End If
        If My.Settings.Sat_Nome_Banco = "" Then
            Return False
        End If
        If My.Settings.Sat_Usuario_Banco = "" Then
            Return False
        End If
        If My.Settings.Sat_Senha_Banco = "" Then
            Return False
        End If

        ' True only says all four values are filled; whether they reach a server is tested later
        ' by IniciarSQL.CarregarBancosEncontrados.
        Return True
    End Function

    ''' <summary>
    ''' Restores the window, shows the failure text with server and user (password masked) in the
    ''' ResultadoMensagem dialog and resets ConfirmacaoBanco. It returns False on every path, and
    ''' iniciar ignores the result.
    ''' </summary>
    Private Function Falha_iniciar_sql()
        Try
            ' Load leaves the window minimized; restoring it puts the form back on screen before
            ' the modal dialog opens.
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Catch ex As Exception
        End Try

        Try
            My.Settings.Sat_Resultado_Alerta = ""
            Dim msg = ""
            msg = "O Microsoft SQL Server não iniciou ao iniciar o Windows. " & vbNewLine & "Ou as configurações de acesso ao banco de dados estão desatualizadas." & vbNewLine & "Configurações atuais: Servidor: " & My.Settings.Sat_Local_Servidor & " Usuario: " & My.Settings.Sat_Usuario_Banco & " Senha: *******." & vbNewLine &
                "Reinicie o computador ou configure o acesso para solucionar o problema." & vbNewLine &
                "Em caso da falha ocorrer novamente, entrar em contato com: " & vbNewLine &
                "Suporte BelsaRia!   Fone:(11) 5555-0100 / (11) 95555-0100" & vbNewLine & "Deseja Verificar Caminho Banco de dados"

            ResultadoMensagem.txtTela.Text = msg
            ' ShowDialog blocks the UI thread until the message is closed. ConfirmacaoBanco is
            ' still "iniciado" meanwhile, so timer ticks during the dialog do not call iniciar
            ' again.
            ResultadoMensagem.ShowDialog()
            ' With "" the next tick past the start delay calls iniciar again, so while the failure
            ' lasts the message comes back after each close.
            ConfirmacaoBanco = ""

        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Launches a batch file in a hidden window. True means only that the process started, not that
    ''' SQL Server is now running; a launch error is logged through Ultima_Falha_Sat and gives
    ''' False.
    ''' </summary>
    Private Function iniciar_Banco_Dados()
        Try
            Try
                Dim Pinfo As New System.Diagnostics.ProcessStartInfo("C:\Taltedex_\Start SQL\start.bat")
                Pinfo.WindowStyle = ProcessWindowStyle.Hidden
                Process.Start(Pinfo)
                Return True
            Catch ex As Exception
                'Ultima_Falha
                Ultima_Falha_Sat("Falha ao inciar Banco de dados", "Form1")
                Return False
            End Try
        Catch ex As Exception
        End Try
        Return False
    End Function

    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    <SecurityPermission(SecurityAction.Demand, Flags:=SecurityPermissionFlag.UnmanagedCode)>
    Public Shared Sub Restart()
        ' Application.Restart closes the forms and starts a new copy of the program; End then
        ' stops this process at once, so nothing placed after a call to Restart runs.
        Application.Restart()
        ' Com uma janela modal aberta (Banco de Dados) o Mono não encerra o processo antigo.
        End
    End Sub

    ''' <summary>
    ''' Instance wrapper so iniciar and the Reiniciar menu can call the shared Restart.
    ''' </summary>
    Public Sub reiniciaraplicativo()
        Restart()
    End Sub


    ''' <summary>
    ''' Makes sure the XML folder and its six files exist, then sets the six paths in Local_XML_Sat
    ''' from Sat_LocalXmlSat. "" picks files two folders above the working directory, "p" picks the
    ''' files in the fixed Xml folder, and any other value leaves the paths unchanged. Form1_Load
    ''' clears the setting before iniciar runs, so a normal start takes the "" branch. Always
    ''' returns True.
    ''' </summary>
    Public Function localXml()
        Verificar_se_Existe_Arquivo()
        Try

            If My.Settings.Sat_LocalXmlSat = "" Then
                Local_XML_Sat.localxmlSatVenda = "..\..\SatEnvio.xml"
                Local_XML_Sat.localxmlSatVendaRetorno = "..\..\SatRetorno.xml"
                Local_XML_Sat.localxmlSatCancel = "..\..\SatCancelamento.xml"
                Local_XML_Sat.localxmlSatCancelRetorno = "..\..\SatRetornoCanc.xml"
                Local_XML_Sat.localxmlVerDadosCupom = "..\..\SatVerDadosCupom.xml"
                Local_XML_Sat.localxmlSatVerDadosCancel = "..\..\SatVerDadosCancel.xml"
                My.Settings.Save()
            End If
            If My.Settings.Sat_LocalXmlSat = "p" Then
                Local_XML_Sat.localxmlSatVenda = "C:\Taltedex_\Sat\Xml\Sat.xml"
                Local_XML_Sat.localxmlSatVendaRetorno = "C:\Taltedex_\Sat\Xml\SatRetorno.xml"
                Local_XML_Sat.localxmlSatCancel = "C:\Taltedex_\Sat\Xml\CancelSat.xml"
                Local_XML_Sat.localxmlSatCancelRetorno = "C:\Taltedex_\Sat\Xml\SatCancelRetorno.xml"
                Local_XML_Sat.localxmlVerDadosCupom = "C:\Taltedex_\Sat\Xml\SatVerDadosCupom.xml"
                Local_XML_Sat.localxmlSatVerDadosCancel = "C:\Taltedex_\Sat\Xml\SatVerDadosCancel.xml"
                My.Settings.Save()
            End If
        Catch ex As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Creates the fixed Xml folder and each of the six XML files that is missing; an existing file
    ''' is never rewritten. Sale files get an empty CFe root and cancellation files an empty CFeCanc
    ''' root, so each new file holds a well-formed document. Errors are swallowed and the result is
    ''' always True.
    ''' </summary>
    Public Function Verificar_se_Existe_Arquivo()
        Try
            Dim Pasta As String = "C:\Taltedex_\Sat\Xml"

            If Not Directory.Exists(Pasta) Then

                ' CreateDirectory also creates any missing parent folders.
                Directory.CreateDirectory(Pasta)


            End If


            If Not File.Exists("C:\Taltedex_\Sat\Xml\Sat.xml") Then

                ' StreamWriter creates the file; Close flushes the text and releases the handle
                ' before the next check.
                Dim Arquivo As New StreamWriter("C:\Taltedex_\Sat\Xml\Sat.xml")
                Arquivo.Write("<CFe></CFe>")
                Arquivo.Close()
            End If

            If Not File.Exists("C:\Taltedex_\Sat\Xml\SatRetorno.xml") Then

                Dim Arquivo As New StreamWriter("C:\Taltedex_\Sat\Xml\SatRetorno.xml")
                Arquivo.Write("<CFe></CFe>")
                Arquivo.Close()
            End If

            If Not File.Exists("C:\Taltedex_\Sat\Xml\CancelSat.xml") Then

                Dim Arquivo As New StreamWriter("C:\Taltedex_\Sat\Xml\CancelSat.xml")
                Arquivo.Write("<CFeCanc></CFeCanc>")
                Arquivo.Close()
            End If

            If Not File.Exists("C:\Taltedex_\Sat\Xml\SatCancelRetorno.xml") Then

                Dim Arquivo As New StreamWriter("C:\Taltedex_\Sat\Xml\SatCancelRetorno.xml")
                Arquivo.Write("<CFeCanc></CFeCanc>")
                Arquivo.Close()
            End If

            If Not File.Exists("C:\Taltedex_\Sat\Xml\SatVerDadosCupom.xml") Then

                Dim Arquivo As New StreamWriter("C:\Taltedex_\Sat\Xml\SatVerDadosCupom.xml")
                Arquivo.Write("<CFe></CFe>")
                Arquivo.Close()
            End If

            If Not File.Exists("C:\Taltedex_\Sat\Xml\SatVerDadosCancel.xml") Then

                Dim Arquivo As New StreamWriter("C:\Taltedex_\Sat\Xml\SatVerDadosCancel.xml")
                Arquivo.Write("<CFeCanc></CFeCanc>")
                Arquivo.Close()
            End If

            Try

                My.Settings.Save()
            Catch ex As Exception

            End Try

        Catch ex As Exception

        End Try
        Return True
    End Function

    ''' <summary>
    ''' Entered from the timer while ConfirmacaoBanco is "" and from salvarPdvsMonitorado after a
    ''' save. Only one path reaches BuscandoDadosBanco: all four access settings filled and
    ''' IniciarSQL.CarregarBancosEncontrados returning True. When the settings are incomplete, the
    ''' access file is tried first and the configuration dialog second. Either way the method
    ''' returns with ConfirmacaoBanco still "iniciado", so the tick stops calling iniciar and the
    ''' first load is left to conexaoBanco.
    ''' </summary>
    Public Sub iniciar()

        Try
            ' A non-empty value keeps ControleSat_Tick from calling iniciar again while this runs.
            ConfirmacaoBanco = "iniciado"
            'chamando configuraes do banco
            My.Settings.Sat_nomePc = Environment.MachineName
            Try
                My.Settings.Save()
            Catch ex As Exception
            End Try

            ' Prepares the XML folder and paths before any database work, so they are set even
            ' when the database cannot be reached.
            localXml()

            If verificarBanco() Then
                'verificamos o serviço do sql - se esta rodando
                If Not IniciarSQL.CarregarBancosEncontrados Then

                    If My.Settings.Sat_Usuario_Banco = "" And My.Settings.Sat_Senha_Banco = "" Then
                        Falha_iniciar_sql()
                        Exit Sub
                    End If

                    'Como Plano B, tentamos iniciar o serviço no microsoft sql server, por via programada.
                    If iniciar_Banco_Dados() Then
                        ' Restart ends this process, and the new instance begins again from
                        ' Form1_Load with fresh flags.
                        reiniciaraplicativo()

                        If Not IniciarSQL.CarregarBancosEncontrados = True Then
                            'Coletar resultado e exibir mensagem informando do ocorrido.
                            Falha_iniciar_sql()
                        End If
                    Else
                        'Coletar resultado e exibir mensagem informando do ocorrido.
                        Falha_iniciar_sql()
                    End If

                    ' Reached when SQL Server was not found and the batch file could not be
                    ' started; Falha_iniciar_sql has already reset ConfirmacaoBanco.
                    Exit Sub
                End If

            Else
                'verificamos se o sistema está habilitado ou configuramos o acesso ao banco de dados.
                If formBancoDados.DescriptografarAcessobancoDados() Then
                    ' strCon_Sat was built from the empty settings; the file has just filled them.
                    strCon_Sat = "server = " & My.Settings.Sat_Local_Servidor & ";" & _
              "database = " & My.Settings.Sat_Nome_Banco & ";" & vbCrLf & _
              "uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & _
              My.Settings.Sat_Senha_Banco & "; " & _
              "Min Pool Size=5;Max Pool Size=250; Connect Timeout=3"
                    ' The settings now hold the access data, but ConfirmacaoBanco stays
                    ' "iniciado"; conexaoBanco loads the data on a later tick once the server
                    ' answers.
                    Exit Sub
                Else
                    'caso não tenha ... exibimos o formulario de configuração do banco de dados.
                    formBancoDados.ShowDialog()
                    ' ShowDialog blocks until the configuration form closes, and ConfirmacaoBanco
                    ' stays "iniciado" here as well.
                    Exit Sub
                End If
            End If

            ' "Ok" marks the database data as loaded.
            ConfirmacaoBanco = "Ok"
            lblConexao.Text = "Conectado"
            lblConexao.ForeColor = Color.Blue

            BuscandoDadosBanco()
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Loads, in order, the configuration text boxes, the PDV list, the SAT assigned to this
    ''' computer, the software house, the SAT header and the cards. BuscarSatAtribuido fills
    ''' lblFabricante, which the searches and status checks take as their argument, so it runs
    ''' before iniciarApp lets the timer start searches.
    ''' </summary>
    Private Sub BuscandoDadosBanco()
        'carrega puxar dados
        formBancoDados.CarregarConfiguracoesTextBoxPDV()
        carregarListaCaixas()
        BuscarSatAtribuido()
        BuscarSoftwareHouse()
        carregarCabecalhoSat()
        FormCartoes.Carregar_cartoes()
        'Caso o usuario tenha marcado para receber emais com xmls mensais.
        If Puxar_Dados_Empresa() Then
            If My.Settings.EnviarEmailXmlMensal = "Sim" Then
                'Caso o usuario tenha modificado o arquivo sat para um de sua preferencia.
                If My.Settings.ArquivoSatEnviado <> "Sim" Then
                    If My.Settings.ConsultarXmlSatContador = "" Then
                        LimparRegistrosdeConsultasDB()
                    End If
                End If
            End If
        End If

        'verificando hora do pc
        iniciarApp()

    End Sub

    ''' <summary>
    ''' Rebuilds the PDV list from tblCadastroCaixa with one checkbox row per register, checked when
    ''' Monitorado is exactly "Sim". It then has atualiza_pdvs save the checked numbers to
    ''' Sat_PDVs_Monitorados.
    ''' </summary>
    Public Sub carregarListaCaixas()
        Try
            ' Clear also removes the columns, so re-adding the single column on each call does not
            ' stack duplicates.
            lstPDVs.Clear()
            lstPDVs.Items.Clear()
            lstPDVs.View = View.Details
            lstPDVs.Columns.Add("         PDV   ", 120, HorizontalAlignment.Left)
            lstPDVs.CheckBoxes = True
            lstPDVs.FullRowSelect = True

            Dim SQL As String = ""

            SQL = "select NumeroPcTerminal,numcadcaixa," & vbNewLine &
        "        isnull(Monitorado,'') as Monitorado,isnull(NomeSat,'') as NomeSat" & vbNewLine &
        "        from tblCadastroCaixa (NOLOCK) "
            ' A local connection that hides the con_Sat field. Its string has no pool or timeout
            ' options, so SqlClient's default connect timeout applies instead of the three seconds
            ' in strCon_Sat.
            Dim con_Sat As New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";" & _
              "database = " & My.Settings.Sat_Nome_Banco & ";" & vbCrLf & _
                "                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & _
                My.Settings.Sat_Senha_Banco & "")
            Dim cmd_Sat As New SqlCommand(SQL)
            cmd_Sat.Connection = con_Sat
            Dim ds_Sat As New DataSet()
            Dim da_Sat As New SqlDataAdapter()

            Dim i As Integer
            Try
                con_Sat.Open()

                da_Sat.SelectCommand = cmd_Sat
                da_Sat.Fill(ds_Sat, "tblCadastroCaixa")
                con_Sat.Close()
            Catch ex As Exception
                ' When the query fails the DataSet has no tblCadastroCaixa table. The loop below
                ' then throws on it and the outer Catch ends the method, leaving the list with
                ' only its column and Sat_PDVs_Monitorados unchanged.
                Ultima_Falha_Sat("Falha ao carregarListaCaixas", "Form1")
                con_Sat.Dispose()
            End Try

            i = 0
            For Ci As Integer = 0 To ds_Sat.Tables("tblCadastroCaixa").Rows.Count - 1
                ' The SQL wraps only Monitorado and NomeSat in isnull. A null NumeroPcTerminal or
                ' numcadcaixa cannot convert to String, so loading stops at that row and
                ' atualiza_pdvs is skipped.
                Dim NumeroPcTerminal As String = ds_Sat.Tables("tblCadastroCaixa").Rows(Ci)("NumeroPcTerminal")
                Dim numcadcaixa As String = ds_Sat.Tables("tblCadastroCaixa").Rows(Ci)("numcadcaixa")
                Dim Monitorado As String = ds_Sat.Tables("tblCadastroCaixa").Rows(Ci)("Monitorado")
                Dim NomeSat As String = ds_Sat.Tables("tblCadastroCaixa").Rows(Ci)("NomeSat")
                Dim li As New ListViewItem()
                li.Text = If(numcadcaixa, "")
                If Monitorado = "Sim" Then
                    li.Checked = True
                Else
                    li.Checked = False
                End If
                lstPDVs.Items.Add(li)
                i = i + 1
            Next
            ' Runs after the rows are added, so the saved list matches the database flags.
            atualiza_pdvs()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Finds the tblSat row whose NomeComputador equals the machine name saved by iniciar and
    ''' copies its code, SAT name and manufacturer into the labels; only the first row is read.
    ''' Returns True when a row is found. Otherwise, or on any error, the labels keep their previous
    ''' text and the result is False.
    ''' </summary>
    Public Function BuscarSatAtribuido()
        Try
            Dim sql As String = "select isnull(Codigo,'') as Codigo, isnull(NomeSat,'') as NomeSat," & vbNewLine & _
                "        isnull(NumeroSerie,'') as NumeroSerie, isnull(Fabricante,'') as Fabricante" & vbNewLine & _
                "        from tblSat (NOLOCK) " & _
                " where NomeComputador=@NomeComputador"

            con_Sat = New SqlConnection(strCon_Sat)
            Cmd_Sat = New SqlCommand(sql, con_Sat)
            Cmd_Sat.Parameters.AddWithValue("@NomeComputador", If(My.Settings.Sat_nomePc, ""))
            Try
                con_Sat.Open()
                dr_Sat = Cmd_Sat.ExecuteReader

                If dr_Sat.Read Then
                    lblCodigoSat.Text = dr_Sat("Codigo").ToString
                    lblNomeSat.Text = dr_Sat("NomeSat").ToString
                    lblFabricante.Text = dr_Sat("Fabricante").ToString
                    ' The Return inside Try still runs Finally, so the connection is disposed on
                    ' every path.
                    Return True

                Else
                    Return False
                End If
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao inciar BuscaSatAtribuidi", "Form1")
                Return False
            Finally
                con_Sat.Dispose()
            End Try
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Scans the folder for .exe files, runs KillExecutavel on each one's path without extension,
    ''' and returns the bare name of the last file GetFiles lists. For example, with pasta
    ''' "C:\Apps\" and a file "C:\Apps\Monitor.exe", removing the folder and ".exe" gives "Monitor".
    ''' A missing folder makes GetFiles throw, and the result is then "".
    ''' </summary>
    Private Function BuscarNomeExeBelsaRia(ByVal pasta)
        Dim arquivo As String = ""
        Dim os As String = ""


        Try
            Dim NomeDoPrograma As String = ""
            ' Endereço que as as ~pastas serão varridas procurando por arquivos com extensão exe
            For Each fName As String In System.IO.Directory.GetFiles(pasta, "*.exe")


                arquivo = Replace(Replace(fName, "" & pasta & "", ""), ".exe", "")
                NomeDoPrograma = Replace(fName, ".exe", "")

                KillExecutavel(NomeDoPrograma)
            Next
        Catch ex As Exception

        End Try

        Return arquivo

    End Function

    ''' <summary>
    ''' Counts running processes whose name equals the name from the folder scan;
    ''' Process.ProcessName carries no ".exe", which matches the stripped name. More than
    ''' QtdPermitida matches shows a message, closes the form and returns False.
    ''' </summary>
    Private Function OutroAppAberto()
        Try
            Dim Verificar_Qtd_Abertos As Integer = 0
            Dim NomeApp As String = BuscarNomeExeBelsaRia("C:\Taltedex_\exeCydeNia\")

            For Each clsProcess As Process In Process.GetProcesses()
                If clsProcess.ProcessName = NomeApp Then
                    Verificar_Qtd_Abertos = Verificar_Qtd_Abertos + 1
                End If
            Next
            'Qtd fixa
            If Verificar_Qtd_Abertos > QtdPermitida Then
                MsgBox("Já tem um aplicativo Sat BelsaRia aberto, por favor verifique se esta em funcionamento minimizado na barra inferior, caso não solicitar suporte!")
                Me.Close()
                Return False
            End If

        Catch ex As Exception
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Works only on settings and controls; the database is touched later, by ControleSat_Tick once
    ''' DataHoraInicioAplicativo has passed.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try
            'verificando hora pc
            datahoraatual = Now
            ' The first daily maintenance in BuscarXml waits 24 hours after load.
            vintequatrohoras = Now.AddHours(24)
            'Qtd fixa
            QtdPermitida = 1
            DataHoraInicio = Now

            Dim segundos As String = My.Settings.SegundosIniciar
            If segundos = "" Then
                ' Assigning 5 stores "5". AddSeconds below converts the text to a number, so a
                ' non-numeric setting throws and the Catch skips the rest of Load, leaving the
                ' timer unarmed.
                segundos = 5
            End If

            DataHoraInicioAplicativo = Now.AddSeconds(segundos)

            Me.WindowState = FormWindowState.Minimized

            iniciarRelogio = Now.ToString("HH:mm:ss")
            My.Settings.ConsultarXmlSatContador = ""


            My.Settings.ArquivoSatEnviado = ""

            ' Clears flags a previous run may have saved mid-work; a Sat_BuscandoVenda left as
            ' "buscando" would keep the tick from ever starting BuscarXml.
            My.Settings.Sat_BuscandoVenda = ""
            My.Settings.Sat_BuscandoCancelamento = ""

            Try
                My.Settings.Save()
            Catch ex As Exception
            End Try

            ' "Nao" or "" unchecks and "Sim" checks; any other value keeps the designer state. A
            ' change of Checked raises CheckedChanged, whose handler writes "Sim" or "Nao" back
            ' and saves.
            If My.Settings.Sat_Busca_Automatica = "Nao" Or My.Settings.Sat_Busca_Automatica = "" Then
                cbxBuscarAutomatico.Checked = False
                cbxBuscarAutomatico.ForeColor = Color.Black
            End If

            If My.Settings.Sat_Busca_Automatica = "Sim" Then
                cbxBuscarAutomatico.Checked = True
                cbxBuscarAutomatico.ForeColor = Color.Red
            End If

            'habilita teste
            If My.Settings.Sat_HabilitarTeste = "Sim" Then
                ' Setting a control on the formBancoDados default instance creates that form if
                ' needed, without showing it.
                formBancoDados.cbxHabilitarTeste.Checked = True
            Else
                formBancoDados.cbxHabilitarTeste.Checked = False
            End If

            ' Fills empty settings with defaults (2 days, 30 minutes, monthly mail "Sim", daily
            ' save "Não") and shows the first two in the configuration form's combo boxes; the
            ' next Save persists them.
            If My.Settings.Sat_Dias_Pesquisas = "" Then
                My.Settings.Sat_Dias_Pesquisas = "2"

            End If
            If My.Settings.Sat_MinutosPesquisa = "" Then
                My.Settings.Sat_MinutosPesquisa = "30"

            End If

            If My.Settings.EnviarEmailXmlMensal = "" Then
                My.Settings.EnviarEmailXmlMensal = "Sim"
            End If

            If My.Settings.salvarXmlDiariamente = "" Then
                My.Settings.salvarXmlDiariamente = "Não"
            End If


            formBancoDados.cbxDiasBuscas.Text = My.Settings.Sat_Dias_Pesquisas
            formBancoDados.cbxMinutosPesquisa.Text = My.Settings.Sat_MinutosPesquisa


            'inicio do xml local de envio
            My.Settings.Sat_LocalXmlSat = ""
            ' Persists the cleared Sat_LocalXmlSat, so localXml takes its "" branch when iniciar
            ' runs.
            Try
                My.Settings.Save()
            Catch ex As Exception
            End Try
            'inicia carga sistema
            iniciarRelogio = "Sim"

        Catch ex As Exception
        End Try

    End Sub

    Private Sub sair()
        Me.Dispose()
    End Sub

#Region "Menu superior"

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        ' Minimizes the window instead of closing the form.
        Me.WindowState = FormWindowState.Minimized
    End Sub


    ''' <summary>
    ''' While the dialog is open ReiniciarAutomatico is "nao", and it is cleared again when
    ''' ShowDialog returns; the other menu handlers follow the same pattern.
    ''' </summary>
    Private Sub BancoDeDadosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BancoDeDadosToolStripMenuItem.Click
        Try
            ReiniciarAutomatico = "nao"
            formBancoDados.ShowDialog()
            ReiniciarAutomatico = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restarts at once; the End inside Restart stops this process.
    ''' </summary>
    Private Sub ReiniciarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReiniciarToolStripMenuItem.Click
        reiniciaraplicativo()
    End Sub
#End Region


    Private Sub lblCodigoSat_Click(sender As Object, e As EventArgs) Handles lblCodigoSat.Click

    End Sub

    ''' <summary>
    ''' Joins the checked PDV numbers with the ',' separator and saves the result in
    ''' Sat_PDVs_Monitorados. contadorItens counts every row, checked or not, so only an empty list
    ''' leaves the setting as it was.
    ''' </summary>
    Public Sub atualiza_pdvs()
        Try

            'PDVs Monitorados
            Dim Buscaitens As ListViewItem
            Dim strDetalhes As New StringBuilder
            Dim contadorItens As Integer
            contadorItens = 0
            For Each Buscaitens In Me.lstPDVs.Items
                If Buscaitens.Checked Then
                    strDetalhes.Append(Buscaitens.Text)
                    strDetalhes.Append("','")
                End If
                contadorItens = contadorItens + 1
            Next

            If contadorItens > 0 Then
                ' Drops the trailing three-character separator. For example, checked "1" and "3"
                ' build "1','3','", which becomes "1','3"; with none checked the list is "".
                If strDetalhes.Length > 0 Then strDetalhes.Remove(strDetalhes.Length - 3, 3)
                My.Settings.Sat_PDVs_Monitorados = strDetalhes.ToString()
                Try
                    My.Settings.Save()
                Catch ex As Exception
                End Try
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves the checked PDVs to Sat_PDVs_Monitorados, shows them, and writes them to the database
    ''' in one batch that clears Monitorado and NomeSat on every register and then marks the checked
    ''' ones with the current SAT name. After a successful write, iniciar reloads from the database.
    ''' </summary>
    Private Function salvarPdvsMonitorado()
        Try
            'PDVs Monitorados
            Dim Buscaitens As ListViewItem
            Dim strDetalhes As New StringBuilder
            Dim contadorItens As Integer
            contadorItens = 0
            For Each Buscaitens In Me.lstPDVs.Items
                If Buscaitens.Checked Then
                    strDetalhes.Append(Buscaitens.Text)
                    strDetalhes.Append("','")
                End If
                contadorItens = contadorItens + 1
            Next

            If contadorItens > 0 Then
                If strDetalhes.Length > 0 Then strDetalhes.Remove(strDetalhes.Length - 3, 3)
                Dim Dados As String = strDetalhes.ToString()
                My.Settings.Sat_PDVs_Monitorados = Dados
                Try
                    My.Settings.Save()
                Catch ex As Exception
                End Try

                MessageBox.Show(My.Settings.Sat_PDVs_Monitorados, " Checked Items")

                ' Splits the saved text back into numbers and names one parameter per number, so
                ' the values never enter the SQL text. For example "1','3" gives {"1","3"} and the
                ' list "@pdv0,@pdv1"; with none checked, "" splits into one empty element, so
                ' @pdv0 is "" and only registers numbered "" are marked.
                Dim pdvsSelecionados As String() = Dados.Split(New String() {"','"}, StringSplitOptions.None)
                Dim parametrosPdv As New StringBuilder
                For indicePdv As Integer = 0 To pdvsSelecionados.Length - 1
                    If indicePdv > 0 Then parametrosPdv.Append(",")
                    parametrosPdv.Append("@pdv" & indicePdv)
                Next

                ' The first update resets every row, so a PDV unchecked in the list loses both its
                ' flag and its SAT name.
                strCmdSalvar_Sat = "update tblCadastroCaixa set Monitorado='',NomeSat=''" & vbNewLine & _
                "            " & vbNewLine & vbNewLine & _
                "            update tblCadastroCaixa set Monitorado='Sim',NomeSat=@NomeSat" & vbNewLine & _
                "            where numcadcaixa in (" & parametrosPdv.ToString() & ")"
                con_Sat = New SqlConnection(strCon_Sat)
                Cmd_Sat = New SqlCommand(strCmdSalvar_Sat, con_Sat)
                Cmd_Sat.Parameters.AddWithValue("@NomeSat", lblNomeSat.Text)
                For indicePdv As Integer = 0 To pdvsSelecionados.Length - 1
                    Cmd_Sat.Parameters.AddWithValue("@pdv" & indicePdv, pdvsSelecionados(indicePdv))
                Next
                Try

                    con_Sat.Open()
                    Cmd_Sat.ExecuteNonQuery()
                    ' Runs before Finally disposes this connection; when the database check
                    ' passes, iniciar reloads the list and labels from the rows just written.
                    iniciar()
                    Return True
                Catch ex As Exception
                    Ultima_Falha_Sat("Falha ao SalvarPdvsMonitor", "Form1")
                    ' The message shows the PDV list followed by the full exception text.
                    MsgBox("Não foi possivel conectar ao banco de dados para editar o pdv " & Dados & " monitorado, erro:" & vbNewLine & ex.ToString(), MsgBoxStyle.Information, "Erro ao Conectar")
                    Return False
                Finally
                    con_Sat.Dispose()
                    Cmd_Sat.Dispose()
                End Try

            End If
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Clears the status line, then saves; the return value is not used.
    ''' </summary>
    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        ReiniciarAutomatico = ""
        lblStatus.Text = ""
        salvarPdvsMonitorado()
    End Sub

    ''' <summary>
    ''' Disables the PDV list and sets the state label to "Iniciado", which ControleSat_Tick checks
    ''' before starting each search, then queries the SAT status.
    ''' </summary>
    Public Sub iniciarApp()
        Try

            lstPDVs.Enabled = False
            lblAppSituacao.Text = "Iniciado"
            lblAppSituacao.ForeColor = Color.Blue

            'Real time
            Consultar_Situacao_sat()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub ReiniciarApp()
        Try
            lstPDVs.Enabled = False
            lblAppSituacao.Text = "Iniciado"
            lblAppSituacao.ForeColor = Color.Blue
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' "Parado" stops the tick from starting new BuscarXml threads and re-enables the list so PDVs
    ''' can be changed and saved; a search already running is not interrupted.
    ''' </summary>
    Public Sub pararApp()
        Try
            lblStatus.Text = ""
            lstPDVs.Enabled = True
            lblAppSituacao.Text = "Parado"
            lblAppSituacao.ForeColor = Color.Red
        Catch ex As Exception
        End Try

    End Sub
#Region "botoes iniciar e parar controle envio xml"

    ''' <summary>
    ''' Resumes searching without reloading data; btnParar reverses it.
    ''' </summary>
    Private Sub btnIniciar_Click(sender As Object, e As EventArgs) Handles btnIniciar.Click
        Try
            ReiniciarAutomatico = ""
            lblStatus.Text = ""
            iniciarApp()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnParar_Click(sender As Object, e As EventArgs) Handles btnParar.Click
        ReiniciarAutomatico = "nao"
        lblStatus.Text = ""
        pararApp()
    End Sub

#End Region

    'buscar vendas
    Public Sub BuscarXml()
        Try


            ' Sat_BuscandoVenda marks a search in progress. ControleSat_Tick starts a new thread
            ' only while it is "", and Finally empties it again even after an error.
            If My.Settings.Sat_BuscandoVenda = "" Then
                My.Settings.Sat_BuscandoVenda = "buscando"
                ' In test mode each step shows a message box, and each one holds this worker
                ' thread, and with it the busy flag, until it is closed.
                If My.Settings.Sat_HabilitarTeste = "Sim" Then
                    MsgBox("buscarXml 1º")
                End If

                ' Every search step takes the lblFabricante text, filled by BuscarSatAtribuido, as
                ' its argument.
                Buscar_Vendas(lblFabricante.Text)
                If My.Settings.Sat_HabilitarTeste = "Sim" Then
                    MsgBox("buscarXml 2º")
                End If
                Buscar_Cancelamento(lblFabricante.Text)


                If My.Settings.Sat_HabilitarTeste = "Sim" Then
                    MsgBox("buscarXml 3º")
                End If

                If My.Settings.Sat_HabilitarTeste = "Sim" Then
                    MsgBox("Tipo seleção busca automatica: " & My.Settings.Sat_Busca_Automatica & "")
                End If

                ' The automatic sale search runs only when the checkbox setting is exactly "Sim".
                If My.Settings.Sat_Busca_Automatica = "Sim" Then
                    Buscar_Vendas_Automaticas(lblFabricante.Text)
                    If My.Settings.Sat_HabilitarTeste = "Sim" Then
                        MsgBox("buscarXml 4º")
                    End If

                End If

                FormXMLSatPendente.Automatica_Atualizar_XML()

                If My.Settings.Sat_HabilitarTeste = "Sim" Then
                    MsgBox("buscarXml 5º")
                End If

                FormXMLSatPendente.Automatica_Atualizar_Cancelamento()

                If My.Settings.Sat_HabilitarTeste = "Sim" Then
                    MsgBox("buscarXml 6º")
                End If

                ' datahoraatual is refreshed by every tick. Once it reaches the mark, the next
                ' mark is set 24 hours from now, and the statistics update and
                ' consultar_Envios_Arquivo_Sat run. For example, loaded at 08:00, the first run is
                ' the first search at or after 08:00 the next day.
                If datahoraatual >= vintequatrohoras Then
                    vintequatrohoras = Now.AddHours(24)
                    LimparRegistrosdeConsultasDB()
                    consultar_Envios_Arquivo_Sat()
                End If

                'caso alguem a mude manualmente
                If ContadorAjustarHoraPc = 0 Then
                    ' ContadorAjustarHoraPc only grows, so the clock check thread is started on
                    ' the first search of a process and never again.
                    Hora_ = New System.Threading.Thread(New ThreadStart(AddressOf VerificarHoraPc))
                    Hora_.IsBackground = True
                    Hora_.Start()
                End If
                ContadorAjustarHoraPc = ContadorAjustarHoraPc + 1

                'reiniciar o aplicativo um vez ao dia
                Dim HorasParaReiniciar As String = My.Settings.HorasParaReiniciar
                If HorasParaReiniciar = "" Or HorasParaReiniciar = 0 Then

                Else

                    ' The value is in hours, as Banco de Dados offers it. For example, "24"
                    ' restarts once 24 hours have passed since load.
                    If Now.AddHours(-HorasParaReiniciar) >= DataHoraInicio Then
                        ' DataHoraInicio is set only in Form1_Load, so the hours count from this
                        ' process's start, and the restarted copy begins its own count.
                        Application.Restart()

                    End If
                End If


            End If


        Catch ex As Exception
        Finally
            My.Settings.Sat_BuscandoVenda = ""
        End Try
    End Sub
    'controle de contador
    '
    Public Sub contadoroperacao()
        Try
            'exibir contador
            If lblContador.Text = "" Then
                ' Cycles the label through "", ".", ".." and "..." once per tick as a visible sign
                ' the timer is running; any other text is left as it is.
                lblContador.Text = "."
            ElseIf lblContador.Text = "." Then
                lblContador.Text = ".."
            ElseIf lblContador.Text = ".." Then
                lblContador.Text = "..."
            ElseIf lblContador.Text = "..." Then
                lblContador.Text = ""
            End If

        Catch ex As Exception
        End Try
    End Sub
    'verificar conexao banco
    Public Sub conexaoBanco()
        ' Probes the database each tick and updates the connection label. On the first success it
        ' also runs BuscandoDadosBanco, counted by contadorIniciarApp so it happens once per
        ' process; this is what loads the data when iniciar returned after the access file or the
        ' configuration dialog.
        Try
            If IniciarSQL.CarregarBancosEncontrados Then
                lblConexao.Text = "Conectado"
                lblConexao.ForeColor = Color.Blue

                If contadorIniciarApp = 0 Then
                    BuscandoDadosBanco()
                    contadorIniciarApp = contadorIniciarApp + 1
                End If
            Else
                lblConexao.Text = "Desconectado"
                lblConexao.ForeColor = Color.Red
            End If
        Catch ex As Exception
        End Try
    End Sub
    'verificar horapc
    Private Sub VerificarHoraPc()
        'Verificar Status sat
        ConferirStatusDataHoraSat(lblFabricante.Text)
    End Sub

    ''' <summary>
    ''' Runs SQL Server's sp_updatestats, which refreshes statistics on the tables of the current
    ''' database. It returns False only when the server setting is empty; errors while executing are
    ''' swallowed and still give True.
    ''' </summary>
    Private Function LimparRegistrosdeConsultasDB()
        Try
            Dim sql_Sat As String = "EXEC sp_updatestats "
            con_Sat = New SqlConnection(strCon_Sat)
            Cmd_Sat = New SqlCommand(sql_Sat, con_Sat)
            ' On a String, Count gives the number of characters, so this tests for an empty server
            ' name.
            If My.Settings.Sat_Local_Servidor.Count <= 0 Then
                Return False
            End If

            Try
                con_Sat.Open()
                ' ExecuteReader runs the procedure; the reader is never read, and the connection
                ' is disposed in Finally.
                dr_Sat = Cmd_Sat.ExecuteReader
            Catch ex As Exception
            Finally
                con_Sat.Dispose()
                Cmd_Sat.Dispose()
            End Try
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Heartbeat of the program. Every tick refreshes datahoraatual and the in-use stamp. Once
    ''' armed it animates the counter, and after the start delay it calls iniciar while data is not
    ''' loaded, starts a BuscarXml thread when the state is "Iniciado" and no search is running, and
    ''' has conexaoBanco check the database.
    ''' </summary>
    Private Sub ControleSat_Tick(sender As Object, e As EventArgs) Handles ControleSat.Tick
        Try
            datahoraatual = Now

            If iniciarRelogio = "Sim" Then
                'iniciar controle de contado
                contadoroperacao()

                'iniciar timer
                If DataHoraInicioAplicativo <= Now Then
                    'carrega dados
                    If ConfirmacaoBanco = "" Then
                        ' iniciar runs on the UI thread, so any dialog it opens holds up the rest
                        ' of this tick.
                        iniciar()
                    End If


                    'buscar arquivos
                    If lblAppSituacao.Text = "Iniciado" Then
                        If My.Settings.Sat_BuscandoVenda = "" Then
                            If DataHoraVerificarConexao <= datahoraatual Then
                                ' The status check runs only once a SAT manufacturer is in the
                                ' label, and then every 12 hours. DataHoraVerificarConexao starts
                                ' at the form's creation time, so the first check comes on the
                                ' first eligible tick.
                                If lblFabricante.Text <> "Modelo Fabricante" Then
                                    'executar verificação a cada 12hs 
                                    DataHoraVerificarConexao = Now.AddHours(12)
                                    ConferirStatusSat(lblFabricante.Text)
                                End If
                            End If

                            ' A background thread does not keep the process alive when the form
                            ' closes.
                            trd = New Thread(AddressOf BuscarXml)
                            trd.IsBackground = True
                            trd.Start()
                        End If
                    End If

                    'conectou com banco de dados, e carregou dados zera contado de controles
                    conexaoBanco()
                End If

            End If


            ' Writes the current time each tick as a "dd/MM/yyyy HH:mm:ss" text stamp. An empty
            ' value is written as well. The stored stamp is read back as a date, not compared as text.
            If My.Settings.Sat_DataHoraEmUso = "" OrElse Date.ParseExact(My.Settings.Sat_DataHoraEmUso, "dd/MM/yyyy HH:mm:ss", Nothing) < Now Then
                ' Save writes the whole user settings file, so any setting changed in memory
                ' elsewhere is persisted at that moment too.
                Try
                    'verificar se tem mais de um sistema rodando
                    My.Settings.Sat_DataHoraEmUso = Now.ToString("dd/MM/yyyy HH:mm:ss")

                    My.Settings.Save()

                Catch ex As Exception
                End Try

            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Ends every process of the executable found in the folder, starts it again and disposes this
    ''' form.
    ''' </summary>
    Private Sub ReiniciarAppSeJaAberto()
        Try
            'chamar funcao que mate e reiniciar outra instancia
            AbrirProgramaPrincipal("C:\Taltedex_\exeCydeNia\" & BuscarNomeExenaPastaDeOrigem("C:\Taltedex_\exeCydeNia\") & "")

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The order matters: the old processes are ended and taskkill has exited before the new one is
    ''' started, and only then is this form disposed.
    ''' </summary>
    Private Sub AbrirProgramaPrincipal(ByVal NomePrograma As String)

        Try
            KillExecutavel(NomePrograma)
            RestartExecutavel(NomePrograma)
            sair()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends ".exe" to the given name; Process.Start throws when the file cannot be found.
    ''' </summary>
    Public Sub RestartExecutavel(ByVal Executavel)
        Process.Start("" & Executavel & ".exe")
    End Sub

    ''' <summary>
    ''' Runs taskkill in a hidden window to force-end every process with that image name and waits
    ''' for it, so the caller continues only after taskkill has exited. Errors from starting
    ''' taskkill are swallowed.
    ''' </summary>
    Public Sub KillExecutavel(ByVal Executavel)
        Try
            Dim pinfo As New ProcessStartInfo("taskkill", "/F /IM " & Executavel & ".exe")

            pinfo.WindowStyle = ProcessWindowStyle.Hidden

            Dim p As New Process

            p.StartInfo = pinfo
            p.Start()
            p.WaitForExit()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same folder scan as the one that ends processes, but this one only returns the last listed
    ''' executable's name without folder or extension, or "" when there is none.
    ''' </summary>
    Private Function BuscarNomeExenaPastaDeOrigem(ByVal pasta)
        Dim arquivo As String = ""
        Try
            Dim NomeDoPrograma As String = ""
            ' Endereço que as as ~pastas serão varridas procurando por arquivos com extensão exe
            For Each fName As String In System.IO.Directory.GetFiles(pasta, "*.exe")


                arquivo = Replace(Replace(fName, "" & pasta & "", ""), ".exe", "")
                NomeDoPrograma = Replace(fName, ".exe", "")

            Next
        Catch ex As Exception
        End Try

        Return arquivo

    End Function

    ' Eventos de botões
    ' 
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub

    ''' <summary>
    ''' Queries the SAT status on demand, the same query iniciarApp runs.
    ''' </summary>
    Private Sub btnTestar_Click(sender As Object, e As EventArgs) Handles btnTestar.Click
        lblStatus.Text = ""
        Consultar_Situacao_sat()
    End Sub

    Private Sub lstPDVs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPDVs.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into Sat_Busca_Automatica ("Sim" or "Nao") and saves, coloring the box
    ''' red when automatic search is on; BuscarXml reads the setting on its next run.
    ''' </summary>
    Public Sub Busca_Automatica_Padrao()
        Try
            If cbxBuscarAutomatico.Checked = True Then
                cbxBuscarAutomatico.ForeColor = Color.Red
                My.Settings.Sat_Busca_Automatica = "Sim"
                My.Settings.Save()
            Else
                If cbxBuscarAutomatico.Checked = False Then
                    cbxBuscarAutomatico.ForeColor = Color.Black
                    My.Settings.Sat_Busca_Automatica = "Nao"
                    My.Settings.Save()
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Also raised when Form1_Load changes Checked to match the saved setting.
    ''' </summary>
    Private Sub cbxBuscarAutomatico_CheckedChanged(sender As Object, e As EventArgs) Handles cbxBuscarAutomatico.CheckedChanged
        Busca_Automatica_Padrao()
    End Sub


    ''' <summary>
    ''' Same flag pattern as the database menu: ReiniciarAutomatico is "nao" while the modal form is
    ''' open.
    ''' </summary>
    Private Sub InterfaceSatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InterfaceSatToolStripMenuItem.Click
        Try
            ReiniciarAutomatico = "nao"
            FormMontagemSat.ShowDialog()
            ReiniciarAutomatico = ""
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lblNomeSat_Click(sender As Object, e As EventArgs) Handles lblNomeSat.Click

    End Sub

    Private Sub XMLPendenteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles XMLPendenteToolStripMenuItem.Click
        Try
            ReiniciarAutomatico = "nao"
            FormXMLSatPendente.ShowDialog()
            ReiniciarAutomatico = ""
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LogSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogSToolStripMenuItem.Click
        Try
            ReiniciarAutomatico = "nao"
            Log_Sat.ShowDialog()
            ReiniciarAutomatico = ""
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CadastroSatToolStripMenuItem1_Click_1(sender As Object, e As EventArgs) Handles CadastroSatToolStripMenuItem1.Click
        Try
            ReiniciarAutomatico = "nao"
            FormCadastroSat.ShowDialog()
            ReiniciarAutomatico = ""
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LogAppToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LogAppToolStripMenuItem.Click
        Try
            ReiniciarAutomatico = "nao"
            Ultima_Falha.ShowDialog()
            ReiniciarAutomatico = ""
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Show returns at once, unlike ShowDialog, so ReiniciarAutomatico is cleared immediately and
    ''' stays "" while this form is open.
    ''' </summary>
    Private Sub DetalhesXmlSatToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DetalhesXmlSatToolStripMenuItem.Click
        Try
            ReiniciarAutomatico = "nao"
            FormDetalhesXML.Show()
            ReiniciarAutomatico = ""
        Catch ex As Exception
        End Try

    End Sub

    Private Sub MenuStrip1_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles MenuStrip1.ItemClicked

    End Sub
End Class
End Namespace
