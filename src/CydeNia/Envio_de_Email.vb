Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Net
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Namespace CydeNia
Module Envio_de_Email
    'CAMPO PARA BANCO DE DADOS ********************************************
    Dim strCon_Envio_de_Email As String =
    "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
    uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "
    ; Min Pool Size=5;Max Pool Size=250; Connect Timeout=3"
    Dim con_Envio_de_Email As SqlConnection
    Dim adpt_Envio_de_Email As SqlDataAdapter
    Dim tabela_Envio_de_Email As DataTable
    Dim Cmd_Envio_de_Email As SqlCommand
    Dim dr_Envio_de_Email As SqlDataReader
    Dim incluindo_Envio_de_Email As Boolean
    Dim strCmdSalvar_Envio_de_Email As String
    Dim path_Envio_de_Email As String
    Public EmailRemetenteII As String
    Public SenhaRemetenteII As String
    Public HostRemetenteII As String
    Public PortaRemetenteII As String
    Public IdentificacaoRemetenteII As String
    Public AssinaturaEmailII As String
    Public POP_Server_Host As String
    Public POP_Server_Port As String

    'FUNÇÃO DE ENVIO COM ANEXO DO FORNECEDOR *********************************************************
    Public Function EnviarEmailArquivosFiscaisSat(ArquivoAnexo, EmailRemetente, _
    SenhaRemetente, HostRemetente, PortaRemetente, IdentificacaoRemetente,
    EmailDestino, AssuntoEmail, NomePessoaDestinatario, MensagemEmail, AssinaturaEmail)

        ' Any exception before Send falls into the outer Catch, which logs it, shows the failure in
        ' lblStatusEnvio and gives False without sending. The outer Finally releases the client and
        ' the message with its attachments.
        Dim Smtp As New System.Net.Mail.SmtpClient
        Dim Mensagem As New System.Net.Mail.MailMessage
        Try
            ' EMAIL COM ANEXO ( OPCIONAL -  NECESSÁRIO PREENCHER ANEXO1 )
            '---------------------------------------------------------------------------
            'VAI ADICIONAR ARQUIVO NO LÍSTBOX DE ANEXO
            Configuracao.lstAnexos.Items.Add(ArquivoAnexo)
            ' Every item in lstAnexos is attached below, not only ArquivoAnexo, and nothing here
            ' clears the list, so files added by earlier calls go out again.
            Smtp.Credentials = New System.Net.NetworkCredential(EmailRemetente, SenhaRemetente.ToString)
            Smtp.Host = HostRemetente
            Smtp.Port = PortaRemetente
            ' SmtpClient uses explicit TLS (STARTTLS) only, so the host and port must accept that.
            Smtp.EnableSsl = True      'Se o SMTP pede 'Senha de aplicativo' ou 'Criptografia SSL'
            Mensagem.From = New System.Net.Mail.MailAddress(IdentificacaoRemetente)
            'pode ser adicionado vários destinatários separados por vírgula
            Dim Destinatarios As String = EmailDestino.ToString()
            ' Split on commas only; an empty entry, such as one left by a trailing comma, makes
            ' To.Add throw.
            Dim emails() As String = Destinatarios.Split(","c)
            ' The Byte counter allows at most 256 addresses.
            For i As Byte = 0 To emails.Length - 1
                Mensagem.To.Add(emails(i))

            Next

            Mensagem.Subject = AssuntoEmail.ToString    'Titulo do Email
            '---------------------------------------------------
            'VAI ADICIONAR CAMINHO DO ARQUIVO NO CÓDIGO
            '---------------------------------------------------
            If Configuracao.lstAnexos.Items.Count > 0 AndAlso FormArquivoXmlSatFiscal.lbArquivos.Items.Count > 0 Then
                For i As Byte = 0 To Configuracao.lstAnexos.Items.Count - 1
                    Mensagem.Attachments.Add(New System.Net.Mail.Attachment(Configuracao.lstAnexos.Items(i)))
                Next
            End If
            Mensagem.Body = "Olá " + NomePessoaDestinatario & vbNewLine & vbNewLine & MensagemEmail & vbNewLine & vbNewLine
            Try
                Smtp.Send(Mensagem)
                Configuracao.lblStatusEnvio.Text = "E-mail enviado com sucesso"
                Configuracao.lblStatusEnvio.ForeColor = Color.Blue
            Catch ex As Exception
                Ultima_Falha_Sat("Erro função EnviarEmailArquivosFiscaisSat: " & ex.ToString() & "", "Envio_de_Email")
                Configuracao.lblStatusEnvio.Text = "Falha ao enviar E-mail"
                Configuracao.lblStatusEnvio.ForeColor = Color.Red
                Return False
            Finally
                ' Disposing the message also disposes its attachments, releasing the attached
                ' files.
                Mensagem.Dispose()
            End Try
        Catch ex As Exception
            Ultima_Falha_Sat("Erro função EnviarEmailArquivosFiscaisSat: " & ex.ToString() & "", "Envio_de_Email")
            Configuracao.lblStatusEnvio.Text = "Falha ao enviar E-mail"
            Configuracao.lblStatusEnvio.ForeColor = Color.Red
            Return False
        Finally
            Mensagem.Dispose()
            Smtp.Dispose()
        End Try
        Return True
    End Function

End Module
End Namespace
