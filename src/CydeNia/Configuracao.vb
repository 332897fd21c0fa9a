' Gives a settings form for the local and external SQL Server connections and for the sender
' accounts stored in tblEmails, and fills in and sends the fiscal XML email. Connection values
' flow from My.Settings into text boxes, are tested against sys.databases, and are written back to
' My.Settings. Email rows flow from tblEmails into the list, the combo and the edit boxes, and
' back through insert or update. The public con, Cmd and dr fields are shared: pesquisaEmpresa
' leaves dr open for puxarInformacoesDeEnvioFiscal to read. selecionarEmail and
' selectionarEmailXML load the sender fields of Envio_de_Email, which BotaoEnviarEmail reads, so
' one of them must run before sending.
Imports System.Xml
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Ionic.Zip
Namespace CydeNia
Public Class Configuracao

    ''' <summary>
    ''' Shared connection that editarEmail, InserirEmail, carregarEmailPadraoEnvioXML and
    ''' pesquisaEmpresa each replace with a new SqlConnection before use, so only the most recent
    ''' one is held here.
    ''' </summary>
    Public con As SqlConnection
    ''' <summary>
    ''' Built once when the instance is created. Settings saved later through gravar_Banco_Local do
    ''' not change it for this instance, so editarEmail and InserirEmail keep the values read at
    ''' construction.
    ''' </summary>
    Public strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; 
    uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Public adpt As SqlDataAdapter
    Public tabela As DataTable
    Public Cmd As SqlCommand
    ''' <summary>
    ''' Shared reader: pesquisaEmpresa opens it and returns with it positioned before the first row,
    ''' and puxarInformacoesDeEnvioFiscal then calls Read on it; carregarEmailPadraoEnvioXML also
    ''' assigns it.
    ''' </summary>
    Public dr As SqlDataReader
    Public incluindo As Boolean
    ''' <summary>
    ''' Holds the SQL text of the last insert or update built by InserirEmail or editarEmail.
    ''' </summary>
    Public strCmdSalvar As String

    Dim con_Local As SqlConnection
    ''' <summary>
    ''' testar_banco_local declares a local variable of the same name that hides this field, so a
    ''' test uses the text box values and not this string.
    ''' </summary>
    Dim strCon_Local As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; 
    uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim adpt_Local As SqlDataAdapter
    Dim tabela_Local As DataTable
    Dim Cmd_Local As SqlCommand
    Dim dr_Local As SqlDataReader

    Dim con_Externo As SqlConnection
    ''' <summary>
    ''' Field initializers run in declaration order, and ServidorExterno, BancoExterno,
    ''' UsuarioExterno and SenhaExterno are still Nothing here. The string therefore holds empty
    ''' values. testar_banco_Externo builds its own string from the text boxes instead.
    ''' </summary>
    Dim strCon_Externo As String = "server = " & ServidorExterno & ";database = " & BancoExterno & "; 
    uid = " & UsuarioExterno & "; pwd = " & SenhaExterno & ""
    Dim adpt_Externo As SqlDataAdapter
    Dim tabela_Externo As DataTable
    Dim Cmd_Externo As SqlCommand
    Dim dr_Externo As SqlDataReader

    ''' <summary>
    ''' Set from the local text boxes at the start of each testar_banco_local call, so they hold the
    ''' values last tested.
    ''' </summary>
    Dim ServidorLocal As String
    Dim BancoLocal As String
    Dim UsuarioLocal As String
    Dim SenhaLocal As String
    ''' <summary>
    ''' Set by testar_banco_external from the external text boxes; they are still Nothing until the
    ''' first external test.
    ''' </summary>
    Dim ServidorExterno As String
    Dim BancoExterno As String
    Dim UsuarioExterno As String
    Dim SenhaExterno As String

    ''' <summary>
    ''' The two steps are independent: the settings boxes come from My.Settings, and listaEmail
    ''' builds its own connection string from My.Settings, not from those boxes.
    ''' </summary>
    Private Sub Configuracao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        carregar_Configuracoes_Dados()

        listaEmail()

    End Sub

    ''' <summary>
    ''' Has no As clause, so it returns Object, and every path returns True. The lists come out
    ''' empty if the query or the row loop fails.
    ''' </summary>
    Private Function listaEmail()

        Try
            cbxSelecionarEmail.Items.Clear()
            lstEmails.Items.Clear()
            ' Uses its own connection with a pool of 5 to 250 and a 3 second connect timeout, read
            ' fresh from My.Settings on each call, so newly saved local settings take effect here
            ' at once.
            Dim Tconsultar = New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & vbCrLf &
                                                                         ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & vbCrLf &
                                                                         "; pwd = " & My.Settings.Sat_Senha_Banco & "; Min Pool Size=5;Max Pool Size=250; Connect Timeout=3")
            ' The NOLOCK hint reads without waiting on locks held by other writers, so rows being
            ' changed at that moment may be seen.
            Dim selecionar As New SqlCommand("SELECT Cod, Email, SmtpServerHost, smtpServerPort, CodUsuario FROM tblEmails (NOLOCK) ")
            selecionar.Connection = Tconsultar

            Dim ds As New DataSet()
            Dim dataAdapter As New SqlDataAdapter

            ' If Open or Fill throws, the error is logged and ds gets no tblEmails table.
            ' ds.Tables then returns Nothing, the Rows access below throws, and the outer Catch
            ' ends the method with both lists empty.
            Try
                Tconsultar.Open()
                dataAdapter.SelectCommand = selecionar
                dataAdapter.Fill(ds, "tblEmails")
                Tconsultar.Close()
            Catch Ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro função listaEmail: " & Ex.ToString & "", "Configuracao")
            End Try

            ' Both lists are cleared above, so index addresses the item just added.
            Dim index As Integer = 0
            Dim item As New ListViewItem

            ' Each row gives one ListView item with Cod as its text and Email, host, port and
            ' CodUsuario as subitems in that order, which is why selecionarEmail reads SubItems(1)
            ' for the email. The combo gets the email only, so with three rows both controls hold
            ' entries 0 to 2 in the same order.
            For indice As Integer = 0 To ds.Tables("tblEmails").Rows.Count - 1
                lstEmails.Items.Add(ds.Tables("tblEmails").Rows(indice)("Cod"))
                ' The row value is converted implicitly to String. A DBNull email throws here, the
                ' outer Catch ends the loop, and rows read so far stay listed.
                Dim Email As String = ds.Tables("tblEmails").Rows(indice)("Email")
                lstEmails.Items(index).SubItems.Add(Email)
                lstEmails.Items(index).SubItems.Add(ds.Tables("tblEmails").Rows(indice)("SmtpServerHost"))
                lstEmails.Items(index).SubItems.Add(ds.Tables("tblEmails").Rows(indice)("smtpServerPort"))
                lstEmails.Items(index).SubItems.Add(ds.Tables("tblEmails").Rows(indice)("CodUsuario"))
                cbxSelecionarEmail.Items.Add(Email)
                index += 1
            Next

            ' Details view is needed for the subitems to show as columns.
            lstEmails.View = View.Details
            lstEmails.Focus()
            Return True

        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Copies eight settings into the boxes. The external boxes come from their own *_Externo
    ''' settings, so the two groups can point to different servers.
    ''' </summary>
    Sub carregar_Configuracoes_Dados()
        Try
            txtServidorLocal.Text = My.Settings.Sat_Local_Servidor
            txtBancoLocal.Text = My.Settings.Sat_Nome_Banco
            txtUsuarioLocal.Text = My.Settings.Sat_Usuario_Banco
            txtSenhaLocal.Text = My.Settings.Sat_Senha_Banco
            txtServidorExterno.Text = My.Settings.Sat_Local_Servidor_Externo
            txtBancoExterno.Text = My.Settings.Sat_Nome_Banco_Externo
            txtUsuarioExterno.Text = My.Settings.Sat_Usuario_Banco_Externo
            txtSenhaExterno.Text = My.Settings.Sat_Senha_Banco_Externo
        Catch ex As Exception
        End Try

    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        sair()
    End Sub

    ''' <summary>
    ''' Called by the exit button and by Escape in Configuracao_KeyDown.
    ''' </summary>
    Private Sub sair()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnGravar_Click(sender As Object, e As EventArgs) Handles btnGravar.Click


    End Sub

    Private Sub Configuracao_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' The form receives KeyDown while a child control has focus only if its KeyPreview
        ' property is set.
        If e.KeyCode = Keys.Escape Then
            sair()
        End If
    End Sub

    Private Sub txtUsuario_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtUsuario.SelectedIndexChanged

    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    Private Sub cbxPadrao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPadrao.SelectedIndexChanged

    End Sub

    Private Sub Label12_Click(sender As Object, e As EventArgs) Handles Label12.Click

    End Sub

    Private Sub txtSenha_TextChanged(sender As Object, e As EventArgs) Handles txtSenha.TextChanged

    End Sub

    Private Sub Label15_Click(sender As Object, e As EventArgs) Handles Label15.Click

    End Sub

    Private Sub txtCodUsuario_TextChanged(sender As Object, e As EventArgs) Handles txtCodUsuario.TextChanged

    End Sub

    Private Sub btnTestar_Local_Click(sender As Object, e As EventArgs) Handles btnTestar_Local.Click
        testar_banco_local()

    End Sub

    ''' <summary>
    ''' Tests the values typed in the boxes, not the saved settings, so a connection can be tried
    ''' before gravar_Banco_Local stores it. A returned row means the login worked and the server
    ''' has a database with that name. An error is logged through Ultima_Falha_Sat and no message is
    ''' shown to the user.
    ''' </summary>
    Sub testar_banco_local()
        Try
            ServidorLocal = txtServidorLocal.Text
            BancoLocal = txtBancoLocal.Text
            UsuarioLocal = txtUsuarioLocal.Text
            SenhaLocal = txtSenhaLocal.Text

            Dim strCon_Local As String = "server = " & ServidorLocal & ";database = " & BancoLocal & ";
        uid = " & UsuarioLocal & "; pwd = " & SenhaLocal & ""

            ' The database name is passed as @name, so quotes or spaces in the typed name reach
            ' the server as data, not as SQL text.
            Dim strSQL As String = "SELECT name FROM sys.databases WHERE name = @name"
            con_Local = New SqlConnection(strCon_Local)
            Cmd_Local = New SqlCommand(strSQL, con_Local)
            Cmd_Local.Parameters.AddWithValue("@name", BancoLocal)


            Try
                con_Local.Open()

                dr_Local = Cmd_Local.ExecuteReader()

                ' No row means the server accepted the login but has no database of that name;
                ' nothing is shown in that case.
                If dr_Local.Read() Then

                    If dr_Local("name") IsNot DBNull.Value Then


                        Dim Resultado As String = dr_Local("name").ToString()

                        ' An empty name falls through with no message, so only a non-empty match
                        ' produces the success box.
                        If Resultado = "" Then


                        Else

                            MsgBox("Conexão Com Banco Local" & Resultado & " realizada com sucesso!")

                        End If

                    End If


                End If


            Catch Ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro função testar_Bando_Local: " & Ex.ToString & "", "Configuracao")
            Finally
                ' Disposing the connection also closes the reader opened on it, whether or not the
                ' query succeeded.
                con_Local.Dispose()
            End Try


        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnGravar_Local_Click(sender As Object, e As EventArgs) Handles btnGravar_Local.Click
        gravar_Banco_Local()
    End Sub

    ''' <summary>
    ''' Writes the four local values to user settings and persists them with Save. listaEmail and
    ''' selecionarEmail pick them up on their next call, but strCon in an existing instance keeps
    ''' its old value.
    ''' </summary>
    Sub gravar_Banco_Local()
        Try

            My.Settings.Sat_Local_Servidor = txtServidorLocal.Text
            My.Settings.Sat_Nome_Banco = txtBancoLocal.Text
            My.Settings.Sat_Usuario_Banco = txtUsuarioLocal.Text
            My.Settings.Sat_Senha_Banco = txtSenhaLocal.Text
            My.Settings.Save()
            MsgBox("Banco gravado com sucesso!")
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnTestarExterno_Click(sender As Object, e As EventArgs) Handles btnTestarExterno.Click
        testar_banco_Externo()
    End Sub

    ''' <summary>
    ''' Follows the same steps as testar_banco_local, using the external boxes. A row from
    ''' sys.databases gives the success message, and errors are logged without a message.
    ''' </summary>
    Sub testar_banco_Externo()
        Try
            ServidorExterno = txtServidorExterno.Text
            BancoExterno = txtBancoExterno.Text
            UsuarioExterno = txtUsuarioExterno.Text
            SenhaExterno = txtSenhaExterno.Text

            Dim strConTesteExterno As String = "server = " & ServidorExterno & ";database = " & BancoExterno & ";
        uid = " & UsuarioExterno & "; pwd = " & SenhaExterno & ""

            Dim strSQL As String = "SELECT name FROM sys.databases WHERE name = @name"
            ' Each test replaces con_Externo and Cmd_Externo; the Finally below disposes the
            ' connection so no open connection is kept between tests.
            con_Externo = New SqlConnection(strConTesteExterno)
            Cmd_Externo = New SqlCommand(strSQL, con_Externo)
            Cmd_Externo.Parameters.AddWithValue("@name", BancoExterno)


            Try
                con_Externo.Open()

                dr_Externo = Cmd_Externo.ExecuteReader()

                If dr_Externo.Read() Then

                    If dr_Externo("name") IsNot DBNull.Value Then


                        Dim Resultado As String = dr_Externo("name").ToString()

                        If Resultado = "" Then


                        Else
                            MsgBox("Conexão Com Banco Servidor externo " & Resultado & " realizada com sucesso!")


                        End If

                    End If


                End If



            Catch Ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro função testando_Bando_Local: " & Ex.ToString & "", "Configuracao")
            Finally
                con_Externo.Dispose()
            End Try


        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnGravarExterno_Click(sender As Object, e As EventArgs) Handles btnGravarExterno.Click
        Gravar_BancoExterno()
    End Sub

    ''' <summary>
    ''' Persists the external values with Save. In this form only testar_banco_Externo connects with
    ''' external values, and it reads them from the boxes.
    ''' </summary>
    Sub Gravar_BancoExterno()
        Try

            My.Settings.Sat_Local_Servidor_Externo = txtServidorExterno.Text
            My.Settings.Sat_Nome_Banco_Externo = txtBancoExterno.Text
            My.Settings.Sat_Usuario_Banco_Externo = txtUsuarioExterno.Text
            My.Settings.Sat_Senha_Banco_Externo = txtSenhaExterno.Text
            My.Settings.Save()
            MsgBox("Banco gravado com sucesso!")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub cbxServidorEmail_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxServidorEmail.SelectedIndexChanged
        SelecionarServidorEmail()
    End Sub

    ''' <summary>
    ''' Maps the provider name in the combo to preset SMTP and POP hosts and ports. It returns True
    ''' for a known name and False when the text matches none of them. The comparison is exact, so a
    ''' differently cased entry matches nothing and leaves the boxes unchanged.
    ''' </summary>
    Function SelecionarServidorEmail()
        Try


            If cbxServidorEmail.Text = "Gmail" Then
                txtHost.Text = "smtp.gmail.com"
                txtPorta.Text = "587"
                txtPOP_Server_Host.Text = "pop.gmail.com"
                txtPOP_Server_Port.Text = "995"
                Return True
            End If
            If cbxServidorEmail.Text = "Hotmail" Then
                txtHost.Text = "smtp.live.com"
                txtPorta.Text = "587"
                txtPOP_Server_Host.Text = "pop-mail.outlook.com"
                txtPOP_Server_Port.Text = "995"
                Return True
            End If
            If cbxServidorEmail.Text = "Outlook" Then
                txtHost.Text = "smtp-mail.outlook.com"
                txtPorta.Text = "587"
                txtPOP_Server_Host.Text = "pop-mail.outlook.com"
                txtPOP_Server_Port.Text = "995"
                Return True
            End If
            If cbxServidorEmail.Text = "Yahoo" Then
                txtHost.Text = "smtp.mail.yahoo.com"
                ' Here the SMTP port is 465, the port used for TLS from the start of the
                ' connection, while the other presets use 587, the submission port.
                txtPorta.Text = "465"
                txtPOP_Server_Host.Text = "pop.mail.yahoo.com"
                txtPOP_Server_Port.Text = "995"
                Return True
            End If
            ' Clears the four server boxes and shows guidance, so the user must type the host and
            ' port before Obrigatoriedades lets a save through.
            If cbxServidorEmail.Text = "Outros Emails" Then
                txtHost.Text = ""
                txtPorta.Text = ""
                txtPOP_Server_Host.Text = ""
                txtPOP_Server_Port.Text = ""
                MsgBox("Para configurar Outros E-mails será necessário usar As configurações fornecidas pelo seu provedor 
Servidor de saída (SMTP): mail.seuservidor.com | porta '?' | Tipo de conexão: '?' 

                   Requer autenticação com o seu usuário (seu email) e sua password (enviado pelo seu provedor)")
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Keeps the sender name in step with the email as it is typed. selecionarEmail and
    ''' carregarEmailPadraoEnvioXML set txtEmail before txtRemetente, so the stored sender name
    ''' replaces the copied email.
    ''' </summary>
    Private Sub txtEmail_TextChanged(sender As Object, e As EventArgs) Handles txtEmail.TextChanged
        txtRemetente.Text = txtEmail.Text
    End Sub

    ''' <summary>
    ''' An empty txtCodEmail means a new row, and any other value updates the row with that Cod.
    ''' limpar runs after either call whatever it returns, so the boxes are cleared even when the
    ''' save fails.
    ''' </summary>
    Private Sub btnSalvarEmail_Click(sender As Object, e As EventArgs) Handles btnSalvarEmail.Click
        lblStatusEnvio.Visible = False
        lblStatusEnvio.Text = ""
        If txtCodEmail.Text = "" Then
            If Obrigatoriedades() Then
                InserirEmail()
                limpar()
            End If
        Else
            If Obrigatoriedades() Then
                editarEmail()
                limpar()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Updates every editable column of the row whose Cod equals txtCodEmail. It returns True after
    ''' ExecuteNonQuery and False when the command throws. The affected row count is not checked, so
    ''' a Cod matching no row still reports success.
    ''' </summary>
    Private Function editarEmail() As Boolean
        Try
            ' The timestamp is sent as text in yyyy-MM-dd HH:mm:ss form. That order of fields lets
            ' SQL Server convert it to a date value without depending on the client's regional
            ' format.
            Dim dataHoraAlteracao As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            strCmdSalvar = "UPDATE tblEmails set Email=@Email,Remetente=@Remetente,Senha=@Senha,
 SmtpServerHost=@SmtpServerHost,smtpServerPort=@smtpServerPort,CodUsuario=@CodUsuario,
 Padrao=@Padrao,DataHoraAtualizacao=@DataHoraAtualizacao,POP_Server_Host=@POP_Server_Host,
 POP_Server_Port=@POP_Server_Port
 WHERE Cod =@Cod"
            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(strCmdSalvar, con)
            Cmd.Parameters.AddWithValue("@Email", txtEmail.Text)
            Cmd.Parameters.AddWithValue("@Remetente", txtRemetente.Text)
            Cmd.Parameters.AddWithValue("@Senha", txtSenha.Text)
            Cmd.Parameters.AddWithValue("@SmtpServerHost", txtHost.Text)
            ' AddWithValue takes the type from the .NET value, so the port and Cod go as nvarchar
            ' text and the server converts them if the columns are numeric.
            Cmd.Parameters.AddWithValue("@smtpServerPort", txtPorta.Text)
            Cmd.Parameters.AddWithValue("@CodUsuario", txtCodUsuario.Text)
            Cmd.Parameters.AddWithValue("@Padrao", cbxPadrao.Text)
            Cmd.Parameters.AddWithValue("@DataHoraAtualizacao", dataHoraAlteracao)
            Cmd.Parameters.AddWithValue("@POP_Server_Host", txtPOP_Server_Host.Text)
            Cmd.Parameters.AddWithValue("@POP_Server_Port", txtPOP_Server_Port.Text)
            Cmd.Parameters.AddWithValue("@Cod", txtCodEmail.Text)
            Try
                con.Open()
                Cmd.ExecuteNonQuery()

                MsgBox("E-mail editado com sucesso!")
                Return True
            Catch ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro função editarEmail: " & ex.ToString & "", "Configuracao")
                Return False
            Finally
                con.Dispose()
                Cmd.Dispose()
            End Try

        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Clears the edit boxes and returns True. It leaves the POP host and port boxes and the
    ''' sending boxes as they were.
    ''' </summary>
    Private Function limpar()
        txtCodEmail.Text = ""
        txtEmail.Text = ""
        txtSenha.Text = ""
        txtRemetente.Text = ""
        txtHost.Text = ""
        txtPorta.Text = ""
        txtCodUsuario.Text = ""
        cbxPadrao.Text = ""
        Return True
    End Function

    Private Function InserirEmail() As Boolean
        Try

            Mod_Gerar_Id_Unico.gerar_Id_Unica("tblEmails")

            ' Cod is worked out in SQL. @CodigoSugerido is set to '' just above, so the IF always
            ' takes its first branch and @UltimoCodigo stays NULL. The loop starts at Max(cod) and
            ' steps up until no row has that code. Example: with a Max of 7, 7 is found, 8 is not,
            ' and the row gets 8. nvarchar + 1 converts to int, so the result is 8 and not '71'.
            ' On an empty table isnull turns the NULL Max into 1, which no row has, so the first
            ' row gets 1.
            strCmdSalvar = "
declare @NovoCodigo as int;
declare @CodigoSugerido as nvarchar(max);
declare @codigoEncontrado as nvarchar (max);
declare @UltimoCodigo as nvarchar(max);

set @CodigoSugerido=''

IF @CodigoSugerido = '' 
     set @CodigoSugerido  =(Select isnull(Max(cod),1) from tblEmails)
ELSE 
     set @UltimoCodigo =(Select Max(cod) from tblEmails)  

set @codigoEncontrado=(select cod from tblEmails where Cod=@CodigoSugerido)

WHILE @codigoEncontrado = @CodigoSugerido 
BEGIN   
    SET @CodigoSugerido = @CodigoSugerido + 1
    set @codigoEncontrado=(select cod from tblEmails where Cod=@CodigoSugerido)
END

select @CodigoSugerido,@codigoEncontrado,@UltimoCodigo

INSERT INTO tblEmails 
        (A.Cod, A.Email, A.Remetente,A.Senha, A.SmtpServerHost, A.smtpServerPort, A.CodUsuario,
         A.Padrao,A.IdUnica,A.NomePc,A.DataHoraAtualizacao,POP_Server_Host,POP_Server_Port)
        values
        (@CodigoSugerido, @Email, @Remetente,@Senha,
        @SmtpServerHost, @smtpServerPort, @CodUsuario, @Padrao,
        @IdUnica,@NomePc,@DataHoraAtualizacao,@POP_Server_Host
        ,@POP_Server_Port)"

            ' The batch also contains a SELECT of the chosen codes. ExecuteNonQuery discards that
            ' result set and still runs the INSERT that follows it.
            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(strCmdSalvar, con)
            Cmd.Parameters.AddWithValue("@Email", txtEmail.Text)
            Cmd.Parameters.AddWithValue("@Remetente", txtRemetente.Text)
            Cmd.Parameters.AddWithValue("@Senha", txtSenha.Text)
            Cmd.Parameters.AddWithValue("@SmtpServerHost", txtHost.Text)
            Cmd.Parameters.AddWithValue("@smtpServerPort", txtPorta.Text)
            Cmd.Parameters.AddWithValue("@CodUsuario", txtCodUsuario.Text)
            Cmd.Parameters.AddWithValue("@Padrao", cbxPadrao.Text)
            ' Concatenating with "" turns a Nothing value into an empty string, so the parameter
            ' always gets a String value.
            Cmd.Parameters.AddWithValue("@IdUnica", Mod_Gerar_Id_Unico.Codigo_Id_Unico & "")
            Cmd.Parameters.AddWithValue("@NomePc", Mod_Gerar_Id_Unico.IncluirNomePc & "")
            Cmd.Parameters.AddWithValue("@DataHoraAtualizacao", Mod_Gerar_Id_Unico.DataHoraAtualizacao & "")
            Cmd.Parameters.AddWithValue("@POP_Server_Host", txtPOP_Server_Host.Text)
            Cmd.Parameters.AddWithValue("@POP_Server_Port", txtPOP_Server_Port.Text)
            Try
                con.Open()
                Cmd.ExecuteNonQuery()

                MsgBox("E-mail salvo com sucesso!")
                Return True
            Catch ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro função inserirEmail: " & ex.ToString & "", "Configuracao")
                Return False
            Finally
                con.Dispose()
                con.Dispose()

            End Try
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks the required fields in a fixed order, shows a message and focuses the first empty
    ''' one, and returns False at that point. It returns True when all six are filled. CodUsuario
    ''' and the POP fields are not required.
    ''' </summary>
    Private Function Obrigatoriedades()
        Try
            If txtEmail.Text = "" Then
                MsgBox("O campo email não pode estar vazio, por favor preencha o campo!")
                txtEmail.Focus()
                Return False
            End If

            If txtSenha.Text = "" Then
                MsgBox("O campo Senha não pode estar vazio, por favor preencha o campo!")
                txtSenha.Focus()
                Return False
            End If

            If txtRemetente.Text = "" Then
                MsgBox("O campo Remetente não pode estar vazio, por favor preencha o campo!")
                txtRemetente.Focus()
                Return False
            End If

            If txtHost.Text = "" Then
                MsgBox("O campo Host não pode estar vazio, por favor preencha o campo!")
                txtHost.Focus()
                Return False
            End If

            If txtPorta.Text = "" Then
                MsgBox("O campo Port não pode estar vazio, por favor preencha o campo!")
                txtPorta.Focus()
                Return False
            End If

            If cbxPadrao.Text = "" Then
                MsgBox("O campo Padrão não pode estar vazio, por favor selecione uma opção!")
                cbxPadrao.Focus()
                Return False
            End If
        Catch ex As Exception

        End Try
        Return True
    End Function


    Private Sub txtCodEmail_TextChanged(sender As Object, e As EventArgs) Handles txtCodEmail.TextChanged

    End Sub

    Private Sub txtCodEmail_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodEmail.KeyPress
        ' The pattern matches any character other than a digit, a comma or backspace. Such keys
        ' are marked Handled so they never reach the box; for example, typing "a" is dropped and
        ' "7" is kept.
        If System.Text.RegularExpressions.Regex.IsMatch(e.KeyChar, "[^0-9,\b]") Then e.Handled = True

    End Sub

    Private Sub btnProcurar_Click(sender As Object, e As EventArgs) Handles btnProcurar.Click
        ' The chosen path is added only to lstAnexos. BotaoEnviarEmail takes its attachment from
        ' LocalArquivoAnexo, not from this list.
        Dim procura As New OpenFileDialog
        If procura.ShowDialog() = Windows.Forms.DialogResult.OK Then
            lstAnexos.Items.Add(procura.FileName)
        End If
    End Sub

    Private Sub btnEnviar_Click(sender As Object, e As EventArgs) Handles btnEnviar.Click
        BotaoEnviarEmail()
    End Sub
    '------------ Envio de Email--------------------------
    Function LocalArquivoAnexo(Local)

        ' Only the key "ArquivoSat" is mapped. It joins the folder and the zip name from
        ' FormArquivoXmlSatFiscal with a backslash, so folder Saida and name Lote.zip give
        ' Saida\Lote.zip. Any other key returns an empty string.
        Dim RetornoArquivo As String = ""
        If Local = "ArquivoSat" Then

            RetornoArquivo = FormArquivoXmlSatFiscal.txtPastaSalvar.Text & "\" & FormArquivoXmlSatFiscal.txtNomeArquivoZIP.Text

        End If

        Return RetornoArquivo
    End Function
    ''' <summary>
    ''' The order of the three calls matters. listaEmail fills the lists,
    ''' puxarInformacoesDeEnvioFiscal fills the recipient, subject and message, and
    ''' CarregarInformacoesEmailPadrao then loads the default fiscal sender into the edit boxes.
    ''' </summary>
    Function iniciarFuncoes()
        listaEmail()
        puxarInformacoesDeEnvioFiscal()
        CarregarInformacoesEmailPadrao()
        Return True
    End Function
    ''' <summary>
    ''' Passes on the result of carregarEmailPadraoEnvioXML as True or False.
    ''' </summary>
    Function CarregarInformacoesEmailPadrao()
        If carregarEmailPadraoEnvioXML() Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Loads the first tblEmails row marked ArquivoFiscal into the edit boxes only, not into the
    ''' Envio_de_Email fields that sending uses. It returns False when there is no such row or the
    ''' connection fails, and True otherwise, including after a swallowed error.
    ''' </summary>
    Private Function carregarEmailPadraoEnvioXML()
        Try
            Dim consult As String
            consult = "SELECT Cod,Email,Remetente,Senha,SmtpServerHost,smtpServerPort,Padrao 
        FROM tblEmails  (NOLOCK) where Padrao='ArquivoFiscal'"

            con = New SqlConnection(strCon)
            Cmd = New SqlCommand(consult, con)

            Try
                con.Open()
                dr = Cmd.ExecuteReader
                ' With no matching row it disposes the connection and returns False, leaving the
                ' boxes unchanged.
                If Not dr.HasRows Then
                    con.Dispose()
                    Return False

                End If
            Catch ex As Exception
                ' Unlike the methods that log through Ultima_Falha_Sat, this failure is shown to
                ' the user as a message box.
                Dim msg As String = "Não foi possível conectar ao banco de dados, erro:" & vbNewLine & ex.ToString
                MsgBox(msg, vbInformation, "Erro ao Conectar")
                Return False
            End Try
            ' Only the first row is read. The connection is disposed after the copy, which also
            ' closes dr.
            If dr.Read Then


                txtCodEmail.Text = dr.Item("Cod").ToString
                txtEmail.Text = dr.Item("Email").ToString
                txtRemetente.Text = dr.Item("Remetente").ToString
                txtSenha.Text = dr.Item("Senha").ToString
                txtHost.Text = dr.Item("SmtpServerHost").ToString
                txtPorta.Text = dr.Item("smtpServerPort").ToString
                cbxPadrao.Text = dr.Item("Padrao").ToString
                con.Dispose()

                Return True
            End If

        Catch ex As Exception

        End Try


        Return True

    End Function

    ''' <summary>
    ''' Numero is turned into text inside quotes, so 1 gives where CodigoEmpresa='1'. On True the
    ''' connection and dr are left open and before the first row, so the caller must call Read and
    ''' then dispose con. On False no row was found, or the open or the query failed.
    ''' </summary>
    Private Function pesquisaEmpresa(Numero As Integer) As Boolean
        Try
            With Me
                Dim consult As String
                consult = "SELECT RasaoSocial,CnpjEmpresa,NomeContador,EmailContador FROM tblDadosEmpresa  (NOLOCK) 
        where CodigoEmpresa='" & Numero & "'"


                con = New SqlConnection(strCon)
                Cmd = New SqlCommand(consult, con)

                Try
                    con.Open()
                    dr = Cmd.ExecuteReader
                    If Not dr.HasRows Then
                        con.Dispose()
                        Return False

                    End If

                Catch ex As Exception
                    Dim msg As String = "Não foi possível conectar ao banco de dados, erro:" & vbNewLine & ex.ToString
                    MsgBox(msg, vbInformation, "Erro ao Conectar")
                    Return False
                End Try

            End With

        Catch ex As Exception

        End Try

        Return True

    End Function
    ''' <summary>
    ''' Fills the recipient, name, subject and message boxes from company 1 and from the period on
    ''' FormArquivoXmlSatFiscal, and always returns True. If the company row is missing, the company
    ''' name, CNPJ and accountant fields stay empty and the text is built with blanks.
    ''' </summary>
    Function puxarInformacoesDeEnvioFiscal()
        Try
            Dim NomeDoContador As String = ""
            Dim EmailContador As String = ""
            Dim RazaoSocial As String = ""
            Dim CNPJ As String = ""
            If pesquisaEmpresa(1) Then
                ' Reads the reader that pesquisaEmpresa left open; only the first company row is
                ' used.
                If dr.Read Then
                    RazaoSocial = dr.Item("RasaoSocial").ToString
                    CNPJ = dr.Item("CnpjEmpresa").ToString
                    NomeDoContador = dr.Item("NomeContador").ToString
                    EmailContador = dr.Item("EmailContador").ToString
                    con.Dispose()
                End If
            End If

            ' An empty accountant email only triggers a warning; the boxes are still filled and
            ' txtDestino is set to an empty string.
            If EmailContador = "" Then

                MsgBox("Ainda não foi cadastrado o email Do contador, para enviar arquivos fiscais")
            End If

            Dim dataInicio As String
            Dim dataFim As String

            ' When the start date text is empty, the period comes from the dataInicioAlter and
            ' dataFimAlter values of the other form, not from its date controls.
            If FormArquivoXmlSatFiscal.dtpInicio.Text = "" Then
                dataInicio = FormArquivoXmlSatFiscal.dataInicioAlter
                dataFim = FormArquivoXmlSatFiscal.dataFimAlter
            Else
                dataInicio = FormArquivoXmlSatFiscal.dtpInicio.Text
                dataFim = FormArquivoXmlSatFiscal.dtpFim.Text
            End If

            ' The subject is a fixed prefix followed by the company name.
            Dim Assunto As String = "ARQ. XML SAT DA EMPRESA:       " & RazaoSocial & ""
            Dim Nome As String = "Envio Automatico Contoso Software"
            ' The body joins the period, the company name and CNPJ with fixed support text, and
            ' ends with the signature in Nome.
            Dim Mensagem As String = ("arquivo xml sat no periodo de " & dataInicio & " a " & dataFim & " 
em anexo
cliente:
razão social:" & RazaoSocial & vbNewLine &
                       "CNPJ:" & CNPJ & vbNewLine & "  " & vbNewLine &
            "Caso ocorrer falha no arquivo sat por favor entrar em contato com:
suporte do Contoso Software
Fone: (00) 5555-0100
Celular: (00) 95555-0100
Horario de atendimento: Manha 09:00 as 11:00, tarde 13:00 as 17:30
www.suporte.example
  
  
") & Nome & ""

            ' BotaoEnviarEmail reads these boxes as the recipient, name, message and subject.
            txtDestino.Text = EmailContador
            txtNome.Text = NomeDoContador
            txtMensagem.Text = Mensagem
            txtAssunto.Text = Assunto
            txtMensagem.Text = Mensagem
        Catch ex As Exception

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Shows a yellow in-progress label and sends using the attachment path, the sender values held
    ''' in Envio_de_Email, the boxes filled above and the company data. It returns True when
    ''' EnviarEmailArquivosFiscaisSat reports success, and False otherwise or when it throws. The
    ''' status label is not changed again here.
    ''' </summary>
    Function BotaoEnviarEmail()
        Try
            lblStatusEnvio.Visible = True
            lblStatusEnvio.Text = "Envio de E-mail em andamento"
            lblStatusEnvio.ForeColor = Color.Yellow
            If Envio_de_Email.EnviarEmailArquivosFiscaisSat(LocalArquivoAnexo("ArquivoSat"), Envio_de_Email.EmailRemetenteII, Envio_de_Email.SenhaRemetenteII, Envio_de_Email.HostRemetenteII, Envio_de_Email.PortaRemetenteII, Envio_de_Email.IdentificacaoRemetenteII, txtDestino.Text, txtAssunto.Text, txtNome.Text, txtMensagem.Text, Dados_Empresa.cadastro_Dados_Empresa) Then


                Return True

            End If
        Catch ex As Exception

        End Try

        Return False

    End Function
    ''' <summary>
    ''' With "Lista" the email comes from the selected list row's Email column, and with "Combobox"
    ''' from the combo text. It returns False when the list is empty, no email is found or an error
    ''' occurs. Every row with that email is copied in turn, so with duplicates the last row's
    ''' values remain.
    ''' </summary>
    Function selecionarEmail(TipoSelecao)
        Try

            If lstEmails.Items.Count > 0 Then

                Dim EmailSelecionado As String = ""
                If TipoSelecao = "Lista" Then
                    ' With no selected item SelectedItems(0) throws, and the outer Catch returns
                    ' False.
                    EmailSelecionado = lstEmails.SelectedItems(0).SubItems(1).Text

                End If

                If TipoSelecao = "Combobox" Then
                    EmailSelecionado = cbxSelecionarEmail.Text
                End If

                If EmailSelecionado = "" Then

                    Return False
                End If
                ' Builds its own connection from My.Settings on each call, with the same pool and
                ' 3 second timeout as listaEmail.
                Dim Tconsultar = New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & vbCrLf &
                                                      ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & ";" & vbCrLf &
                                                      "pwd = " & My.Settings.Sat_Senha_Banco & "; Min Pool Size=5;Max Pool Size=250; Connect Timeout=3")
                Dim selecionar As New SqlCommand("SELECT * FROM tblEmails  (NOLOCK) where Email = @Email")
                selecionar.Parameters.AddWithValue("@Email", EmailSelecionado)
                selecionar.Connection = Tconsultar

                Dim ds As New DataSet()
                Dim dataAdapter As New SqlDataAdapter

                ' If the query fails, the error is logged and the missing table makes the loop
                ' below throw. The method then returns False through the outer Catch.
                Try
                    Tconsultar.Open()
                    dataAdapter.SelectCommand = selecionar
                    dataAdapter.Fill(ds, "tblEmails")
                    Tconsultar.Close()
                Catch Ex As Exception
                    Consultar_Status_Sat.Ultima_Falha_Sat("Erro função selecionarEmail: " & Ex.ToString & "", "Configuracao")
                End Try

                Dim index As Integer = 0
                Dim item As New ListViewItem

                For indice As Integer = 0 To ds.Tables("tblEmails").Rows.Count - 1
                    txtCodEmail.Text = ds.Tables("tblEmails").Rows(indice)("Cod")

                    ' These shared Envio_de_Email values are the sender settings that
                    ' BotaoEnviarEmail passes to the send call, so this copy is what selects the
                    ' sending account.
                    Envio_de_Email.EmailRemetenteII = ds.Tables("tblEmails").Rows(indice)("Email")
                    txtEmail.Text = Envio_de_Email.EmailRemetenteII
                    cbxSelecionarEmail.Text = Envio_de_Email.EmailRemetenteII

                    Envio_de_Email.IdentificacaoRemetenteII = ds.Tables("tblEmails").Rows(indice)("Remetente")
                    txtRemetente.Text = Envio_de_Email.IdentificacaoRemetenteII
                    Envio_de_Email.SenhaRemetenteII = ds.Tables("tblEmails").Rows(indice)("Senha")
                    txtSenha.Text = Envio_de_Email.SenhaRemetenteII
                    Envio_de_Email.HostRemetenteII = ds.Tables("tblEmails").Rows(indice)("SmtpServerHost")
                    txtHost.Text = Envio_de_Email.HostRemetenteII

                    Envio_de_Email.PortaRemetenteII = ds.Tables("tblEmails").Rows(indice)("smtpServerPort")
                    txtPorta.Text = Envio_de_Email.PortaRemetenteII
                    cbxPadrao.Text = ds.Tables("tblEmails").Rows(indice)("Padrao")

                    ' A DBNull in any copied column makes the implicit String conversion throw,
                    ' which stops the copy part-way and returns False.
                    Envio_de_Email.POP_Server_Host = ds.Tables("tblEmails").Rows(indice)("POP_Server_Host")
                    txtPOP_Server_Host.Text = Envio_de_Email.POP_Server_Host
                    Envio_de_Email.POP_Server_Port = ds.Tables("tblEmails").Rows(indice)("POP_Server_Port")
                    txtPOP_Server_Port.Text = Envio_de_Email.POP_Server_Port

                    index += 1
                Next

                Return True

            End If

        Catch ex As Exception

        End Try
        Return False
    End Function
    ''' <summary>
    ''' Copies every row marked ArquivoFiscal into both the boxes and Envio_de_Email, as
    ''' selecionarEmail does, and returns True on every path. With several such rows the last one
    ''' wins, and with none nothing changes.
    ''' </summary>
    Function selecionarEmailXML()
        Try
            Dim Tconsultar = New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & vbCrLf &
                                                      ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & ";" & vbCrLf &
                                                      "pwd = " & My.Settings.Sat_Senha_Banco & "; Min Pool Size=5;Max Pool Size=250; Connect Timeout=3")
            ' Unlike carregarEmailPadraoEnvioXML, this also sets the Envio_de_Email sender values,
            ' so it prepares the account that BotaoEnviarEmail sends with.
            Dim selecionar As New SqlCommand("SELECT * FROM tblEmails  (NOLOCK) where Padrao = 'ArquivoFiscal'")
            selecionar.Connection = Tconsultar

            Dim ds As New DataSet()
            Dim dataAdapter As New SqlDataAdapter

            Try
                Tconsultar.Open()
                dataAdapter.SelectCommand = selecionar
                dataAdapter.Fill(ds, "tblEmails")
                Tconsultar.Close()
            Catch Ex As Exception
                Consultar_Status_Sat.Ultima_Falha_Sat("Erro função selecionarEmail: " & Ex.ToString & "", "Configuracao")
            End Try

            Dim index As Integer = 0
            Dim item As New ListViewItem

            For indice As Integer = 0 To ds.Tables("tblEmails").Rows.Count - 1
                txtCodEmail.Text = ds.Tables("tblEmails").Rows(indice)("Cod")

                Envio_de_Email.EmailRemetenteII = ds.Tables("tblEmails").Rows(indice)("Email")
                txtEmail.Text = Envio_de_Email.EmailRemetenteII
                cbxSelecionarEmail.Text = Envio_de_Email.EmailRemetenteII

                Envio_de_Email.IdentificacaoRemetenteII = ds.Tables("tblEmails").Rows(indice)("Remetente")
                txtRemetente.Text = Envio_de_Email.IdentificacaoRemetenteII
                Envio_de_Email.SenhaRemetenteII = ds.Tables("tblEmails").Rows(indice)("Senha")
                txtSenha.Text = Envio_de_Email.SenhaRemetenteII
                Envio_de_Email.HostRemetenteII = ds.Tables("tblEmails").Rows(indice)("SmtpServerHost")
                txtHost.Text = Envio_de_Email.HostRemetenteII

                Envio_de_Email.PortaRemetenteII = ds.Tables("tblEmails").Rows(indice)("smtpServerPort")
                txtPorta.Text = Envio_de_Email.PortaRemetenteII
                cbxPadrao.Text = ds.Tables("tblEmails").Rows(indice)("Padrao")

                Envio_de_Email.POP_Server_Host = ds.Tables("tblEmails").Rows(indice)("POP_Server_Host")
                txtPOP_Server_Host.Text = Envio_de_Email.POP_Server_Host
                Envio_de_Email.POP_Server_Port = ds.Tables("tblEmails").Rows(indice)("POP_Server_Port")
                txtPOP_Server_Port.Text = Envio_de_Email.POP_Server_Port

                index += 1
            Next

        Catch ex As Exception

        End Try
        Return True
    End Function

    Private Sub cbxSelecionarEmail_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxSelecionarEmail.SelectedIndexChanged
        ' By the time this event fires, the combo text already shows the newly chosen email, which
        ' selecionarEmail reads.
        selecionarEmail("Combobox")
    End Sub

    Private Sub txtMensagem_TextChanged(sender As Object, e As EventArgs) Handles txtMensagem.TextChanged

    End Sub

    Private Sub lstEmails_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstEmails.SelectedIndexChanged

    End Sub

    Private Sub lstEmails_DoubleClick(sender As Object, e As EventArgs) Handles lstEmails.DoubleClick
        ' A double-click normally leaves the clicked row selected, which selecionarEmail needs in
        ' order to read SubItems(1).
        selecionarEmail("Lista")

    End Sub

    Private Sub btnReiniciar_Click(sender As Object, e As EventArgs) Handles btnReiniciar.Click

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub btnSair_Siatema_Click(sender As Object, e As EventArgs) Handles btnSair_Siatema.Click

    End Sub
End Class
End Namespace
