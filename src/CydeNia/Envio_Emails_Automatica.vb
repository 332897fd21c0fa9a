Imports System.IO
Imports System.Net.Mail
Imports System.ServiceProcess
Imports System.Data.OleDb
Imports System.Data.SqlClient

Namespace CydeNia
Module Envio_Emails_Automatica
    '***************************************************
    'Função envio de Email Automatica XML Sat e Vendas Ecf
    ''***************************************************
    Public Function EnviarXmlContador()
        ' Returns True only when BotaoEnviarEmail succeeds, and only then is the sending recorded,
        ' so a failed send leaves this month unrecorded and the next check tries again. Exceptions
        ' give False.
        Try
            FormArquivoXmlSatFiscal.cbxSituacao.Text = "Confirmada"
            FormArquivoXmlSatFiscal.txtTelaImpressao.Text = ""
            Configuracao.selecionarEmailXML()
            If FormArquivoXmlSatFiscal.inicioFimMes() Then
                If FormArquivoXmlSatFiscal.gerarArquivoSatAutomatico() Then
                    'INICIA FUNCÕES DO ARQUIVO SAT PARA GERAR PARA ENVIAR AUTOMATICO
                    If Not CBool(Configuracao.iniciarFuncoes()) Then Exit Try

                    If Configuracao.BotaoEnviarEmail() Then
                        FormArquivoXmlSatFiscal.limpar()
                        Ultima_Falha_Sat("Arquivo xml Sat enviado com sucesso para o contador!", "Envio_Email_Automatica")
                        Registro_Envio_Email_Contador()
                        Return True
                    Else
                        Return False
                    End If
                Else
                    FormArquivoXmlSatFiscal.limpar()
                End If
            Else
                FormArquivoXmlSatFiscal.limpar()
                Ultima_Falha_Sat("Arquivo xml Sat enviado com sucesso para o contador!", "Envio_Email_Automatica")
                Return False
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    'FUNÇÃO QUE CONSULTA SE EXISTE UM REGISTRO DE ARQUIVO SAT ENVIADO PARA O CONTADOR
    Public Function consultar_Envios_Arquivo_Sat()
        Try
            ' Marks a check in progress; cleared after a normal run and in the inner Catch.
            My.Settings.ConsultarXmlSatContador = "Iniciado"
            My.Settings.Save()
            ' Records hold "dd/MM/yyyy"; Remove(0, 3) drops the day and separator so the rest
            ' compares with this month/year. The "/" in both formats is the culture's date
            ' separator, so they match only under the same culture. A line shorter than three
            ' characters throws, and the inner Catch returns without sending.
            Dim dataAtual As String = Now.ToString("MM/yyyy")
            Try

                Dim Contador As Integer = 0
                'ESTE É CONTADOR PARA ATIVAR FUNCÃO 0= NÃO ENCONTROU REGISTRO NO ARQUIVO 1= ENCONTROU NO ARQUIVO E OBJETIVO NÃO ENVIAR MAIS UMA VEZ APOIS SER ENVIADO

                'PRIMEIRO VERIFICA SE O ARQUIVO EXISTE *****************
                If File.Exists("C:\Taltedex_\XMLSatVendas\EnvioArquivoSat.txt") Then
                    'SE ARQUIVO EXISTE FAZ LEITURA 
                    Dim arquivo As StreamReader = New StreamReader("C:\Taltedex_\XMLSatVendas\EnvioArquivoSat.txt")
                    ' In VB a string equal to "" also equals Nothing, so reading stops at the
                    ' first blank line as well as at end of file.
                    Dim linha As String = arquivo.ReadLine

                    'FAZ CONSULTA E RETORNA VALOR ARMAZENADO NO ARQUIVO 
                    While (linha <> Nothing)

                        'FAZ COMPARAÇÃO DA DATA EXISTENTE NO ARQUIVO COM A DATA ATUAL 
                        If linha.Remove(0, 3) = dataAtual Then
                            My.Settings.ArquivoSatEnviado = "Sim"
                            My.Settings.Save()
                            Contador = Contador + 1
                        End If
                        linha = arquivo.ReadLine
                    End While
                    arquivo.Close()
                Else
                End If
                'SE NÃO EXISTIR REGISTRO ENTRA NESTE IF PARA ENVIAR ARQUIVO PARA O EMAIL DO CONTADOR *******************************
                If Contador = 0 Then
                    ' A missing file also leaves Contador at 0, so the mail is sent.
                    EnviarXmlContador()
                Else
                End If
                My.Settings.ConsultarXmlSatContador = ""
                My.Settings.Save()
            Catch ex As Exception
                My.Settings.ConsultarXmlSatContador = ""
                My.Settings.Save()
                Return False
            End Try
        Catch ex As Exception
        End Try
        ' Every path ends in False, so the result never says whether mail was sent.
        Return False
    End Function
    'FUNÇÃO QUE GRAVA QUE ARQUIVO SAT FOI ENVIADO PARA O CONTADOR ********************
    Sub Registro_Envio_Email_Contador()
        Try

            'ESTE BLOCO ABAIXO VERIFICA SE EXISTE TEXTO GRAVADO NO ARQUIVO LOG, LEIA LINHA A LINHA ******************************************************************************
            Dim texto As String = ""
            ' Keep "dd/MM/yyyy": consultar_Envios_Arquivo_Sat drops the first three characters and
            ' compares the rest with "MM/yyyy".
            Dim DataAtual As String = Now.ToString("dd/MM/yyyy")
            Try
                ' Reading stops at the first blank line, and a read failure is swallowed, so texto
                ' may be partial; whatever is missing is lost when the file is rewritten below.
                Try
                    If File.Exists("C:\Taltedex_\XMLSatVendas\EnvioArquivoSat.txt") Then
                        'SE ARQUIVO EXISTE FAZ LEITURA 
                        Dim arquivo As StreamReader = New StreamReader("C:\Taltedex_\XMLSatVendas\EnvioArquivoSat.txt")
                        Dim linha As String = arquivo.ReadLine

                        'FAZ CONSULTA E RETORNA VALOR ARMAZENADO NO ARQUIVO 
                        While (linha <> Nothing)

                            If texto = "" Then
                                texto = linha
                            Else
                                texto = texto + vbNewLine + linha
                            End If
                            linha = arquivo.ReadLine
                        End While
                        arquivo.Close()
                    Else
                    End If


                Catch ex As Exception
                End Try

                'CRIA ARQUIVO E GRAVA A DATA DO ENVIO *****************************************************
                Dim arquivo2 As New StreamWriter("C:\Taltedex_\XMLSatVendas\EnvioArquivoSat.txt")

                ' The writer overwrites the file, so the history is written back before today's
                ' date. An empty first line would end both reading loops at once. A missing folder
                ' throws and the record is silently lost.
                If texto <> "" Then 'verificar se texto não está vazio para não dar erro 
                    arquivo2.WriteLine(texto & "")
                End If

                arquivo2.WriteLine(DataAtual & "")
                arquivo2.Close()
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub
End Module
End Namespace
