' Sends commands to a SAT fiscal device through one of several vendor DLL declarations, chosen by
' a manufacturer string. It logs each raw reply in tblSatMansagemRetorno and shows it on
' FormMontagemSat. Each device method follows the same steps: clear the form fields with
' limparCampos, draw a session number with numerosessao (which sets NumSessao and numValido), call
' the DLL, read the result with Marshal.PtrToStringAnsi and UTF8_Decode, then pick fields out of
' the pipe-delimited reply by index. Accepted sales and cancellations also decode the base64 XML
' in the reply and hand its values to XmlVendaSatDiario and the save routines. The module-level
' connection, command and reader fields are shared, and every database method replaces them.
Imports System.Xml
Imports CydeNia.Local_XML_Sat
Imports System.Text
Imports System.IO
Imports Ionic.Zip
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Xml.Serialization
Imports System.Xml.XPath
Imports System.Security.Cryptography.Xml
Imports System.Data.SqlClient
Namespace CydeNia


Module ModuloSat
    ''' <summary>
    ''' The connection string is built once, when the module's fields are initialized. A settings
    ''' change made after that never reaches it.
    ''' </summary>
    Dim strCon_Sat As String = ("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco) & ""
    ''' <summary>
    ''' Shared by every database method here. Each method assigns a new SqlConnection to it before
    ''' use and disposes it in its Finally block.
    ''' </summary>
    Dim con_Sat As SqlConnection = New SqlConnection(strCon_Sat)
    Dim Cmd_Sat As SqlCommand
    Dim dr_Sat As SqlDataReader
    Dim strCmdSalvar_Sat As String
    Dim resultado_Sat As MsgBoxResult
    Dim strCmdAlterar_Sat As String
    Private adpt As SqlDataAdapter
    Private tabela As DataTable
    Dim incluindo As Boolean
    Dim verificaoSenha As String
    Dim tipoCliente As Boolean
    Dim resultado As MsgBoxResult
    Public cadastro As String
    ''' <summary>
    ''' Set to "ok" by numerosessao and salvarNumeroSessao. The device methods test it before
    ''' calling the DLL and set it back to "" when they finish.
    ''' </summary>
    Dim numValido As String
    ''' <summary>
    ''' Holds the last random number drawn by numerosessao, which is then copied into NumSessao.
    ''' </summary>
    Dim sessao As Integer
    ''' <summary>
    ''' The machine name is stored with every logged device reply, so the log shows which terminal
    ''' made each call.
    ''' </summary>
    Dim nomePc As String = Environment.MachineName
    ''' <summary>
    ''' Rotating row id for tblNumeroSessao, advanced on each salvarNumeroSessao call.
    ''' </summary>
    Dim contSessao As Integer = 1
    Dim numero_cessao As Integer
    ''' <summary>
    ''' A flag passed from compararNumero to Contar: "ok" only after a new session number was
    ''' stored, and cleared by Contar after each read.
    ''' </summary>
    Dim seNumeroOk As String

    ''' <summary>
    ''' Inserts one log row per device reply and returns True. If the insert throws, it logs the SQL
    ''' text and operation and returns False. All callers pass Data as "yyyy-MM-dd" and Hora as
    ''' "HH:mm:ss", so DataHoraAtualizacao is stored as "yyyy-MM-dd HH:mm:ss" text.
    ''' </summary>
    Public Function SalvarRetornoSat(CodigoVenda, RetornoSat, NomeSat, Operacao, Data, Hora)
        Dim DataHora As String = Data & " " & Hora
        Dim identificador_gerado = gerar_Id_Unica("tblSatMansagemRetorno")
        ' IdCod is the highest IdCod plus one, read in the same batch as the insert. With a highest
        ' IdCod of 41, the new row gets 42, also after rows were deleted.
        strCmdSalvar_Sat = "
declare @codigoMensagem as int;

set @codigoMensagem = (SELECT isnull(MAX(IdCod),0) FROM tblSatMansagemRetorno (NOLOCK) )

set @codigoMensagem = @codigoMensagem + 1

insert into tblSatMansagemRetorno (IdCod, CodigoVenda, RetornoSat, NomeSat, NomePc, DataHoraAtualizacao, Operacao)
values
	(@codigoMensagem, @CodigoVenda, @RetornoSat, @NomeSat, @NomePc,
@DataHoraAtualizacao, @Operacao)"

        ' A fresh connection for each insert. The Finally below disposes it on both the success
        ' path and the failure path.
        con_Sat = New SqlConnection(strCon_Sat)
        Cmd_Sat = New SqlCommand(strCmdSalvar_Sat, con_Sat)
        ' Convert.ToString turns Nothing into an empty string, so a missing argument is stored as
        ' empty text instead of leaving the parameter without a value.
        Cmd_Sat.Parameters.AddWithValue("@CodigoVenda", Convert.ToString(CodigoVenda))
        Cmd_Sat.Parameters.AddWithValue("@RetornoSat", Convert.ToString(RetornoSat))
        Cmd_Sat.Parameters.AddWithValue("@NomeSat", Convert.ToString(NomeSat))
        Cmd_Sat.Parameters.AddWithValue("@NomePc", If(nomePc, ""))
        Cmd_Sat.Parameters.AddWithValue("@DataHoraAtualizacao", If(DataHora, ""))
        Cmd_Sat.Parameters.AddWithValue("@Operacao", Convert.ToString(Operacao))

        Try

            con_Sat.Open()
            Cmd_Sat.ExecuteNonQuery()
            Return True
        Catch ex As Exception

            ' Exit Try passes through Finally to the Return False below. The Return True above
            ' also runs Finally before it leaves.
            Ultima_Falha_Sat("Falha ao regstrar Retorno Sat " & " Falha: " & strCmdSalvar_Sat & " " & Operacao & "", "ModuloSat")
            Exit Try
        Finally
            con_Sat.Dispose()
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Writes the connection state string into the tblSat rows whose NomeSat and Fabricante match
    ''' Form1's labels. Nothing is written while either label is empty. The outer Catch is empty, so
    ''' a failure reading the labels ends the method silently. An update failure is logged by the
    ''' inner Catch.
    ''' </summary>
    Sub SituacaoConexaoSat(Conexao)

        Try
            ' The timestamp is stored as text in "yyyy-MM-dd HH:mm:ss" form, matching the format
            ' SalvarRetornoSat uses.
            Dim DataHora = Now.ToString("yyyy-MM-dd HH:mm:ss")
            Dim NomeSat = Form1.lblNomeSat.Text
            Dim Fabricante = Form1.lblFabricante.Text
            If NomeSat <> "" And Fabricante <> "" Then
                strCmdSalvar_Sat = "
update tblSat set Situacao_Conexao = @Conexao, datahoraAtualizacao = @DataHora
where NomeSat = @NomeSat and Fabricante = @Fabricante"

                con_Sat = New SqlConnection(strCon_Sat)
                Cmd_Sat = New SqlCommand(strCmdSalvar_Sat, con_Sat)
                Cmd_Sat.Parameters.AddWithValue("@Conexao", Convert.ToString(Conexao))
                Cmd_Sat.Parameters.AddWithValue("@DataHora", DataHora)
                Cmd_Sat.Parameters.AddWithValue("@NomeSat", NomeSat)
                Cmd_Sat.Parameters.AddWithValue("@Fabricante", Fabricante)

                Try

                    con_Sat.Open()
                    Cmd_Sat.ExecuteNonQuery()

                Catch ex As Exception

                    Ultima_Falha_Sat("Falha ao registrar status de conexao: " & strCmdSalvar_Sat & " Registrar status de conexao ", "ModuloSat")
                    Exit Try
                Finally
                    con_Sat.Dispose()
                End Try
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Queries the device's operational status, logs the reply, passes field 13 to
    ''' SituacaoConexaoSat and shows the reply on the form. Every path returns False, so the outcome
    ''' shows only in the log table and the form text. A reply with fewer than 25 fields makes one
    ''' of the Split indexes throw. The Catch then logs the failure and clears numValido.
    ''' </summary>
    Public Function ConferirStatusSat(FabricanteSat)
        limparCampos()
        ' In every path, numerosessao returns True and sets numValido to "ok", so both tests pass
        ' unless numerosessao throws.
        If numerosessao() Then
            If numValido = "ok" Then

                Dim statusSessao As String = "1"
                ' The same fixed code string is passed as the activation argument in every DLL
                ' call in this module.
                Dim CodigoDeAtivacaoSat As String = "99999999"
                Dim ChaveDeVendaCancel_Conferir_Status As String = ChaveVendaCancel
                Dim xmlCancelamento_Conferir_Status As String = 0
                Dim Venda_CancelUltimaVenda As String = 0

                Try
                    Dim RetornoDll As String = ""
                    ' Ultima_Falha_Sat serves here as a trace log before the device call, not only
                    ' as a failure record.
                    Ultima_Falha_Sat("Parou para Conferir StatusSat", "ModuloSat")
                    Select Case FabricanteSat
                        Case "Kryptus"
                            RetornoDll = Declaracao_DLL_Kryptus.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Bematech"
                            RetornoDll = Declaracao_DLL_BemaSat.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Sefaz"
                            RetornoDll = Declaracao_DLL_Sefaz.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Elgin"
                            RetornoDll = Declaracao_DLL_Elgin.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Nitere"
                            RetornoDll = Declaracao_DLL_Nitero.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Homologacao"
                            RetornoDll = Declaracao_DLL_Homologacao_Sat.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                    End Select
                    ' The DLL result is read as an ANSI string and then passed through UTF8_Decode
                    ' before any field is split out.
                    statusSessao = Marshal.PtrToStringAnsi(RetornoDll)

                    statusSessao = UTF8_Decode(statusSessao)

                    Dim DataHora As Date = Now
                    Dim Data As String = DataHora.ToString("yyyy-MM-dd")
                    Dim Hora As String = DataHora.ToString("HH:mm:ss")
                    ' Logged with sale code "0" because a status query belongs to no sale.
                    SalvarRetornoSat("0", statusSessao, FabricanteSat, "ConferirStatusSat", Data, Hora)

                    ' Field 13 of the status reply is recorded as the device's connection state in
                    ' tblSat.
                    SituacaoConexaoSat(statusSessao.ToString.Split("|")(13).ToString)
                    FormMontagemSat.txtRetornSat.Text = statusSessao

                    Dim codigoDeRetorno = statusSessao.ToString.Split("|")(1).ToString
                    ' Fields 23 and 24 exist only in a full status reply. A shorter reply throws
                    ' IndexOutOfRangeException here, which the Catch below handles.
                    Dim codigoDeRetornoSefazRT = statusSessao.ToString.Split("|")(23).ToString
                    Dim codigoDeRetornoSefaz = statusSessao.ToString.Split("|")(24).ToString

                    Dim datahoraAtualizado = Now.ToString("yyyyMMddHHmmss")
                    ' Field 24 is a 14-digit timestamp. Substring(0, 8) keeps digits 0–7 (year,
                    ' month, day) and Remove(0, 8) keeps digits 8–13 (hour, minute, second). The
                    ' later steps split these again: digits 0–3 give the year, 4–5 the month, 6–7
                    ' the day, and then 0–1, 2–3 and 4–5 of the time part give hour, minute and
                    ' second.
                    Dim dataFormatadaBCD = codigoDeRetornoSefaz.Substring(0, 8)
                    Dim horaFormatadaBCD = codigoDeRetornoSefaz.Remove(0, 8)

                    Dim AnoFormatadoBCD = dataFormatadaBCD.Substring(0, 4)
                    Dim MesFormatadoBCD = dataFormatadaBCD.Remove(0, 4).Substring(0, 2)
                    Dim DiaFormatadoBCD = dataFormatadaBCD.Remove(0, 6)

                    Dim HoraFormatadoBCD = horaFormatadaBCD.Substring(0, 2)
                    Dim MinFormatadoBCD = horaFormatadaBCD.Remove(0, 2).Substring(0, 2)
                    Dim SegFormatadoBCD = horaFormatadaBCD.Remove(0, 4)

                    Ultima_Falha_Sat("Reiniciou para Conferir StatusSat", "ModuloSat")


                    ' Clearing numValido makes the next device operation start from a freshly
                    ' drawn session number.
                    numValido = ""
                    Venda_CancelUltimaVenda = 0
                Catch ex As Exception
                    Ultima_Falha_Sat("Falha ao ConferirStatusSat", "ModuloSat")
                    numValido = ""
                    Return False
                End Try
                Return False
            Else
                Return False
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Does the same status query as ConferirStatusSat, then sets the local clock from the device's
    ''' timestamp in field 24 whenever the two differ. It does not call SituacaoConexaoSat. It logs
    ''' under the operation name "ConferirStatusSat", so the log table does not tell the two methods
    ''' apart. Every path returns False.
    ''' </summary>
    Public Function ConferirStatusDataHoraSat(FabricanteSat)
        limparCampos()
        If numerosessao() Then
            If numValido = "ok" Then

                Dim statusSessao As String = "1"
                Dim CodigoDeAtivacaoSat As String = "99999999"
                Dim ChaveDeVendaCancel_Conferir_Status As String = ChaveVendaCancel
                Dim xmlCancelamento_Conferir_Status As String = 0
                Dim Venda_CancelUltimaVenda As String = 0

                Try
                    Dim RetornoDll As String = ""
                    Ultima_Falha_Sat("Parou para Conferir StatusSat", "ModuloSat")
                    Select Case FabricanteSat
                        Case "Kryptus"
                            RetornoDll = Declaracao_DLL_Kryptus.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Bematech"
                            RetornoDll = Declaracao_DLL_BemaSat.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Sefaz"
                            RetornoDll = Declaracao_DLL_Sefaz.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Elgin"
                            RetornoDll = Declaracao_DLL_Elgin.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Nitere"
                            RetornoDll = Declaracao_DLL_Nitero.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                        Case "Homologacao"
                            RetornoDll = Declaracao_DLL_Homologacao_Sat.ConsultarStatusOperacional(NumSessao, CodigoDeAtivacaoSat)
                    End Select
                    statusSessao = Marshal.PtrToStringAnsi(RetornoDll)

                    statusSessao = UTF8_Decode(statusSessao)

                    Dim DataHora As Date = Now
                    Dim Data As String = DataHora.ToString("yyyy-MM-dd")
                    Dim Hora As String = DataHora.ToString("HH:mm:ss")
                    SalvarRetornoSat("0", statusSessao, FabricanteSat, "ConferirStatusSat", Data, Hora)

                    FormMontagemSat.txtRetornSat.Text = statusSessao

                    Dim codigoDeRetorno = statusSessao.ToString.Split("|")(1).ToString
                    Dim codigoDeRetornoSefazRT = statusSessao.ToString.Split("|")(23).ToString
                    Dim codigoDeRetornoSefaz = statusSessao.ToString.Split("|")(24).ToString

                    Dim datahoraAtualizado = Now.ToString("yyyyMMddHHmmss")
                    Dim dataFormatadaBCD = codigoDeRetornoSefaz.Substring(0, 8)
                    Dim horaFormatadaBCD = codigoDeRetornoSefaz.Remove(0, 8)

                    Dim AnoFormatadoBCD = dataFormatadaBCD.Substring(0, 4)
                    Dim MesFormatadoBCD = dataFormatadaBCD.Remove(0, 4).Substring(0, 2)
                    Dim DiaFormatadoBCD = dataFormatadaBCD.Remove(0, 6)

                    Dim HoraFormatadoBCD = horaFormatadaBCD.Substring(0, 2)
                    Dim MinFormatadoBCD = horaFormatadaBCD.Remove(0, 2).Substring(0, 2)
                    Dim SegFormatadoBCD = horaFormatadaBCD.Remove(0, 4)

                    Ultima_Falha_Sat("Reiniciou para Conferir StatusSat", "ModuloSat")

                    ' Both sides are "yyyyMMddHHmmss" strings, so a difference of a single second
                    ' is enough to trigger the clock update.
                    If codigoDeRetornoSefaz <> datahoraAtualizado Then

                        Dim dataFormatada = codigoDeRetornoSefaz.Substring(0, 8)
                        Dim horaFormatada = codigoDeRetornoSefaz.Remove(0, 8)

                        Dim Ano = dataFormatada.Substring(0, 4)
                        Dim Mes = dataFormatada.Remove(0, 4).Substring(0, 2)
                        Dim Dia = dataFormatada.Remove(0, 6)

                        ' The date is rebuilt as "dd/MM/yyyy" and the time as "HH:mm:ss". For a
                        ' field-24 value with digits YYYYMMDDhhmmss, the results are "DD/MM/YYYY"
                        ' and "hh:mm:ss".
                        Dim DataFinal = Dia & "/" & Mes & "/" & Ano

                        Dim Horas = horaFormatada.Substring(0, 2)
                        Dim Min = horaFormatada.Remove(0, 2).Substring(0, 2)
                        Dim Segundos = horaFormatada.Remove(0, 4)

                        Dim HoraFinal = Horas & ":" & Min & ":" & Segundos

                        ' The Today and TimeOfDay setters below take Date values. The strings are
                        ' converted by VB's implicit conversion, which reads them by the current
                        ' culture. If the process may not change the system clock, the setter
                        ' throws and the Catch below logs the failure.
                        Dim DataHoraFinal = DataFinal & " " & HoraFinal

                        'Atualiza data sistema
                        DateAndTime.Today = DataFinal
                        DateAndTime.TimeOfDay = HoraFinal

                    End If

                    numValido = ""
                    Venda_CancelUltimaVenda = 0
                Catch ex As Exception
                    Ultima_Falha_Sat("Falha ao ConferirStatusSat", "ModuloSat")
                    numValido = ""
                    Return False
                End Try
                Return False
            Else
                Return False
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Cancels the last sale. It builds the cancellation XML from the sale key and register number,
    ''' writes a copy to a text file, and sends it to the device. The device call is bracketed by
    ''' Form1.pararApp and Form1.ReiniciarApp. Reply code 07000 saves the returned cancellation XML
    ''' and returns True. Code 07007 returns True with complement 1218 and False with 1210. Every
    ''' other reply returns False.
    ''' </summary>
    Public Function CancelarVendaSat(NumCadCaixa, codigoVenda, xmlCancelamento, ChaveDeVendaCancel, FabricanteSat)
        limparCampos()
        If numerosessao() Then
            If numValido = "ok" Then

                Dim statusSessaoCancel As String = "1"
                Dim CodigoDeAtivacaoSat As String = "99999999"
                Dim ChaveDeVendaCancel_Local As String = ChaveDeVendaCancel
                ' The XML is built by criarXml from the key and register number. The
                ' xmlCancelamento argument is not used to build it.
                Dim xmlCancelamento_Local As String = criarXml(ChaveDeVendaCancel, NumCadCaixa).ToString

                Dim Venda_CancelUltimaVenda As String
                Dim ultimoRetorno As String = 0
                Dim Complemento As String = 0

                Dim ficheiro As IO.StreamWriter
                ' StreamWriter with only a path overwrites the file, so it holds just the latest
                ' cancellation XML. A Nothing value is written as an empty line.
                ficheiro = New IO.StreamWriter("C:\Hermes_\Sat\Xml\xmlCancelamento.txt")

                ficheiro.WriteLine(If(xmlCancelamento_Local, ""))
                ficheiro.Close()
                Try
                    Dim RetornoDll As String = ""
                    ' pararApp runs before the device call. ReiniciarApp runs on both the success
                    ' path and in the Catch, so every pararApp here is followed by a ReiniciarApp.
                    Form1.pararApp()
                    Try
                        Ultima_Falha_Sat("Parou para cancelarVendaSat", "ModuloSat")
                        Select Case FabricanteSat
                            Case "Kryptus"
                                RetornoDll = Declaracao_DLL_Kryptus.CancelarUltimaVenda(NumSessao, CodigoDeAtivacaoSat, ChaveDeVendaCancel_Local, xmlCancelamento_Local)
                            Case "Bematech"
                                RetornoDll = Declaracao_DLL_BemaSat.CancelarUltimaVenda(NumSessao, CodigoDeAtivacaoSat, ChaveDeVendaCancel_Local, xmlCancelamento_Local)
                            Case "Sefaz"
                                RetornoDll = Declaracao_DLL_Sefaz.CancelarUltimaVenda(NumSessao, CodigoDeAtivacaoSat, ChaveDeVendaCancel_Local, xmlCancelamento_Local)
                            Case "Elgin"
                                RetornoDll = Declaracao_DLL_Elgin.CancelarUltimaVenda(NumSessao, CodigoDeAtivacaoSat, ChaveDeVendaCancel_Local, xmlCancelamento_Local)
                            Case "Nitere"
                                RetornoDll = Declaracao_DLL_Nitero.CancelarUltimaVenda(NumSessao, CodigoDeAtivacaoSat, ChaveDeVendaCancel_Local, xmlCancelamento_Local)
                            Case "Homologacao"
                                RetornoDll = Declaracao_DLL_Homologacao_Sat.CancelarUltimaVenda(NumSessao, CodigoDeAtivacaoSat, ChaveDeVendaCancel_Local, xmlCancelamento_Local)
                        End Select
                        ' If the DLL call throws, this line is skipped and statusSessaoCancel
                        ' stays "1". Splitting "1" gives one field, so reading field 1 below
                        ' throws, and the outer Catch returns False.
                        statusSessaoCancel = Marshal.PtrToStringAnsi(RetornoDll)

                        statusSessaoCancel = UTF8_Decode(statusSessaoCancel)

                        Dim DataHora As Date = Now
                        Dim Data As String = DataHora.ToString("yyyy-MM-dd")
                        Dim Hora As String = DataHora.ToString("HH:mm:ss")
                        SalvarRetornoSat(codigoVenda, statusSessaoCancel, FabricanteSat, "CancelarVendaSat", Data, Hora)
                        Form1.ReiniciarApp()
                    Catch ex As Exception
                        Form1.ReiniciarApp()
                    End Try
                    FormMontagemSat.txtRetornSat.Text = statusSessaoCancel
                    ' Field 1 is the reply code and field 2 the complement. Complemento was
                    ' declared String and initialized from 0, so it compares as text against
                    ' "1218" and "1210".
                    ultimoRetorno = statusSessaoCancel.ToString.Split("|")(1).ToString
                    Complemento = statusSessaoCancel.ToString.Split("|")(2).ToString
                    Venda_CancelUltimaVenda = statusSessaoCancel.ToString.Split("|")(3).ToString

                    Dim datahoraAtualizado = Now.ToString("yyyyMMddHHmmss")
                    Dim dataFormatadaBCD = datahoraAtualizado.Substring(0, 8)
                    Dim horaFormatadaBCD = datahoraAtualizado.Remove(0, 8)

                    Dim AnoFormatadoBCD = dataFormatadaBCD.Substring(0, 4)
                    Dim MesFormatadoBCD = dataFormatadaBCD.Remove(0, 4).Substring(0, 2)
                    Dim DiaFormatadoBCD = dataFormatadaBCD.Remove(0, 6)

                    Dim HoraFormatadoBCD = horaFormatadaBCD.Substring(0, 2)
                    Dim MinFormatadoBCD = horaFormatadaBCD.Remove(0, 2).Substring(0, 2)
                    Dim SegFormatadoBCD = horaFormatadaBCD.Remove(0, 4)
                    Ultima_Falha_Sat("Reiniciou para Conferir StatusSat", "ModuloSat")

                    ' Any code other than 07000 first runs alterarStatusCancelamento. A reply
                    ' carrying 07007 and 1218 therefore runs it and then returns True at the test
                    ' further down.
                    If ultimoRetorno <> "07000" Then
                        alterarStatusCancelamento(codigoVenda)
                    End If
                    If ultimoRetorno = "07000" Then
                        alterarStatusCancelamentoSat(codigoVenda)

                        ' Field 6 is base64 of the CFeCanc XML, decoded as UTF-8. Field 8 is
                        ' passed on unchanged.
                        Dim BaseCodigo As Byte() = Convert.FromBase64String(statusSessaoCancel.ToString.Split("|")(6).ToString)
                        ' XElement.Parse throws on text that is not well-formed XML. The outer
                        ' Catch then logs the failure and returns False, after
                        ' alterarStatusCancelamentoSat has already run.
                        Dim BaseChave As XElement = XElement.Parse(Encoding.UTF8.GetString(BaseCodigo))

                        Dim ChaveConsultaCancelamento As String = statusSessaoCancel.ToString.Split("|")(8).ToString
                        Dim BaseChaveCodXMLCancelamento As String = BaseChave.ToString

                        Dim documento = BaseChave.CreateNavigator
                        Dim select1 As Object = documento.SelectSingleNode("/CFeCanc/infCFe")

                        ' XPathNavigator.ToString returns the node's value. If a node is missing,
                        ' SelectSingleNode gives Nothing and this line throws, which the outer
                        ' Catch handles.
                        Dim nCFe As String = documento.SelectSingleNode("//nCFe").ToString
                        Dim totalvCFe As String = documento.SelectSingleNode("//vCFe").ToString
                        ' The decimal point is swapped for a comma, so "12.50" is passed on as
                        ' "12,50".
                        totalvCFe = Replace(totalvCFe, ".", ",")
                        Dim assinaturaQRCODE As String = documento.SelectSingleNode("//assinaturaQRCODE").ToString

                        ' Both the daily XML file and the database row receive the same decoded
                        ' XML text and the key from field 8.
                        XmlVendaSatDiario(BaseChaveCodXMLCancelamento, ChaveConsultaCancelamento)
                        salvarXmlCancelamento(codigoVenda, ChaveConsultaCancelamento, "", BaseChaveCodXMLCancelamento, totalvCFe, nCFe)
                        Complemento = 0
                        ultimoRetorno = "0"
                        Return True
                    End If
                    If ultimoRetorno = "07007" And Complemento = "1218" Then
                        Return True
                    End If
                    If ultimoRetorno = "07007" And Complemento = "1210" Then
                        Return False
                    End If

                    numValido = ""
                    Complemento = 0
                    ultimoRetorno = "0"
                    Return False
                Catch ex As Exception
                    Ultima_Falha_Sat("Falha a cancelatVenda " & codigoVenda & "", "ModuloSat")
                    numValido = ""
                    Complemento = 0
                    ultimoRetorno = "0"
                    Return False
                End Try
            Else
                Return False
            End If
        End If
        Return False

    End Function
    ''' <summary>
    ''' Empties the access key, barcode, QR code and reply boxes so that text from an earlier reply
    ''' is not shown next to a new one. It always returns True.
    ''' </summary>
    Public Function limparCampos()
        FormMontagemSat.txtchaveAcesso.Text = ""
        FormMontagemSat.txtCodigoBarras.Text = ""
        FormMontagemSat.txtQrCode.Text = ""
        FormMontagemSat.txtRetornSat.Text = ""

        Return True
    End Function
    ''' <summary>
    ''' Draws a session number without checking tblNumeroSessao. Rnd lies in [0, 1), so Int(Rnd() *
    ''' 9999 + 10000) ranges from 10000 up to 19998; a Rnd of 0.5 gives Int(14999.5) = 14999.
    ''' Randomize seeds the generator from the system timer. The method always sets numValido to
    ''' "ok" and returns True.
    ''' </summary>
    Public Function numerosessao()
        Randomize()
        sessao = Int(Rnd() * 9999 + 10000)

        NumSessao = sessao
        numValido = "ok"

        Return True

    End Function

    ''' <summary>
    ''' Derives a new NumSessao, then keeps altering it until compararNumero reports that the number
    ''' was unused and has been stored. compararNumero is called at most 101 times. The result comes
    ''' from the seNumeroOk flag, which is cleared before returning.
    ''' </summary>
    Private Function Contar()

        ' Values above 999999 are reset to 100, and zero or negative values to 350, before the
        ' halving below.
        If NumSessao > "999999" Then
            NumSessao = "100"
        End If

        If NumSessao <= 0 Then
            NumSessao = "350"
        End If

        ' The "hhmmss" format uses a 12-hour clock. Substring(3, 3) keeps the last minute digit
        ' and both second digits: "093015" yields "015", which is 15.
        Dim horaAtual2 = Now.ToString("hhmmss")
        Dim horaminutosAtual = horaAtual2.Substring(3, 3)

        ' Halves the number and adds 0, 1 or 2 times that value. From 12000 with 15, the result is
        ' 6000, 6015 or 6030.
        NumSessao = NumSessao / 2 + Int(horaminutosAtual) * Int(Rnd() * 3)
        Dim conta As Byte = 1
        Do While compararNumero() <> True
            ' Each retry halves the number again and adds a random amount from 0 to 100.
            NumSessao = (NumSessao / 2) + Int(Rnd() * 101)
            conta += 1
            ' conta starts at 1, so the loop stops after the 101st retry; this bound keeps conta
            ' well inside Byte's 255 limit.
            If conta > 101 Then
                Exit Do
            End If
        Loop

        If seNumeroOk = "ok" Then
            seNumeroOk = ""
            Return True
        Else
            seNumeroOk = ""
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns True only when NumSessao is absent from tblNumeroSessao and salvarNumeroSessao has
    ''' stored it. A number that is found, or any error, gives False. seNumeroOk is set to "ok" only
    ''' on success.
    ''' </summary>
    Private Function compararNumero()
        Dim strCmd As String = "select *from tblNumeroSessao where NumeroSessao=@NumeroSessao"
        Dim autoCompCollection As New AutoCompleteStringCollection()
        con_Sat = New SqlConnection(strCon_Sat)
        Cmd_Sat = New SqlCommand(strCmd, con_Sat)
        ' NumSessao is sent as text, so the lookup compares it in its string form.
        Cmd_Sat.Parameters.AddWithValue("@NumeroSessao", CStr(NumSessao))

        Try
            con_Sat.Open()
            dr_Sat = Cmd_Sat.ExecuteReader()

            ' Any row returned means the number was already recorded, so the method stops without
            ' storing it.
            If dr_Sat.Read() Then

                Return False

            Else
                If salvarNumeroSessao() Then
                    seNumeroOk = "ok"
                    Return True
                End If
            End If
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao CompararNumero", "ModuloSat")
            FormMontagemSat.txtNuSessao.Text = "Falha"
            Return False
        Finally
            con_Sat.Dispose()
            con_Sat.Dispose()
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Writes NumSessao into a rotating slot of tblNumeroSessao, shows it on the form and sets
    ''' numValido. The counter is reset first and then incremented, so the ids used run from 2 to
    ''' 121: at 120 the next id is 121, and after that it goes back to 2. The affected-row count is
    ''' not read, so an id with no matching row still ends in True.
    ''' </summary>
    Private Function salvarNumeroSessao()

        If contSessao > 120 Then
            contSessao = 1
        End If

        contSessao += 1

        strCmdAlterar_Sat = "UPDATE tblNumeroSessao  SET NumeroSessao = @NumeroSessao WHERE id = @id "

        con_Sat = New SqlConnection(strCon_Sat)

        Cmd_Sat = New SqlCommand(strCmdAlterar_Sat, con_Sat)
        Cmd_Sat.Parameters.AddWithValue("@NumeroSessao", CStr(NumSessao))
        Cmd_Sat.Parameters.AddWithValue("@id", CStr(contSessao))

        Try
            con_Sat.Open()
            Cmd_Sat.ExecuteNonQuery()
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao SalvarNumeroSessa", "ModuloSat")
            FormMontagemSat.txtNuSessao.Text = "Falha"
            ' A failed update shows "Falha" in the session box and returns False. No number is
            ' displayed in that case.
            Return False
        Finally
            con_Sat.Dispose()
            con_Sat.Dispose()
        End Try

        FormMontagemSat.txtNuSessao.Text = NumSessao
        numValido = "ok"
        Return True
    End Function
    ''' <summary>
    ''' Guards Main against re-entry. While it holds "Sim", another call to Main returns False at
    ''' once. Main's Finally resets it to "" on every exit from its Try.
    ''' </summary>
    Public BuscaMain As String = ""

    ''' <summary>
    ''' Sends the device's ConsultarSAT query with a fresh session number. It stores field 2 in
    ''' RetornoStatusSat, logs the reply as operation "Man" and colours Form1's status label blue
    ''' for code 08000 and red otherwise. It returns True only for 08000, after copying fields 1 to
    ''' 3 into the barcode, access key and QR code boxes.
    ''' </summary>
    Public Function Main(FabricanteSat)
        limparCampos()
        If BuscaMain = "" Then
            BuscaMain = "Sim"
            Try

                Dim statusSessaoMan As String = ""

                If numerosessao() AndAlso numValido = "ok" Then
                    Dim ultimoRetornoMan As String = 0
                    Try

                        Dim RetornoDll As String = ""
                        ' An exception from the DLL call is swallowed here, and processing
                        ' continues with the unchanged RetornoDll.
                        Try
                            Select Case FabricanteSat
                                Case "Kryptus"
                                    RetornoDll = Declaracao_DLL_Kryptus.ConsultarSAT(NumSessao)
                                Case "Bematech"
                                    RetornoDll = Declaracao_DLL_BemaSat.ConsultarSAT(NumSessao)
                                Case "Sefaz"
                                    RetornoDll = Declaracao_DLL_Sefaz.ConsultarSAT(NumSessao)
                                Case "Elgin"
                                    RetornoDll = Declaracao_DLL_Elgin.ConsultarSAT(NumSessao)
                                Case "Nitere"
                                    RetornoDll = Declaracao_DLL_Nitero.ConsultarSAT(NumSessao)
                                Case "Homologacao"
                                    RetornoDll = Declaracao_DLL_Homologacao_Sat.ConsultarSAT(NumSessao)
                            End Select
                        Catch ex As Exception

                        End Try
                        statusSessaoMan = Marshal.PtrToStringAnsi(RetornoDll)

                        statusSessaoMan = UTF8_Decode(statusSessaoMan)

                        Try
                            ' RetornoStatusSat is read elsewhere, so it is set before the code
                            ' check and keeps the last reply's field 2 even when the query does
                            ' not return 08000.
                            RetornoStatusSat = statusSessaoMan.Split("|")(2).ToString

                            Dim datahoraAtualizado = Now.ToString("yyyyMMddHHmmss")
                            Dim dataFormatadaBCD = datahoraAtualizado.Substring(0, 8)
                            Dim horaFormatadaBCD = datahoraAtualizado.Remove(0, 8)

                            Dim AnoFormatadoBCD = dataFormatadaBCD.Substring(0, 4)
                            Dim MesFormatadoBCD = dataFormatadaBCD.Remove(0, 4).Substring(0, 2)
                            Dim DiaFormatadoBCD = dataFormatadaBCD.Remove(0, 6)

                            ' The current time in "yyyyMMddHHmmss" form is rebuilt as "yyyy-MM-dd"
                            ' and "HH:mm:ss", the same shapes that the other callers pass to
                            ' SalvarRetornoSat.
                            Dim DataBCD = AnoFormatadoBCD & "-" & MesFormatadoBCD & "-" & DiaFormatadoBCD

                            Dim HoraFormatadoBCD = horaFormatadaBCD.Substring(0, 2)
                            Dim MinFormatadoBCD = horaFormatadaBCD.Remove(0, 2).Substring(0, 2)
                            Dim SegFormatadoBCD = horaFormatadaBCD.Remove(0, 4)

                            Dim HoraBCD = HoraFormatadoBCD & ":" & MinFormatadoBCD & ":" & SegFormatadoBCD

                            SalvarRetornoSat("0", statusSessaoMan, FabricanteSat, "Man", DataBCD, HoraBCD)
                            FormMontagemSat.txtRetornSat.Text = statusSessaoMan
                            If ultimoRetornoMan = "06010" Then
                                Return False
                            End If

                            ultimoRetornoMan = statusSessaoMan.ToString.Split("|")(1).ToString

                            If ultimoRetornoMan = "08000" Then
                                Form1.lblStatus.ForeColor = Color.Blue
                            Else
                                Form1.lblStatus.ForeColor = Color.Red
                            End If

                            If ultimoRetornoMan = "08000" Then

                                FormMontagemSat.txtCodigoBarras.Text = statusSessaoMan.ToString.Split("|")(1).ToString
                                FormMontagemSat.txtchaveAcesso.Text = statusSessaoMan.ToString.Split("|")(2).ToString
                                FormMontagemSat.txtQrCode.Text = statusSessaoMan.ToString.Split("|")(3).ToString
                                numValido = ""
                                ultimoRetornoMan = "0"
                                Return True

                            End If
                        Catch ex As Exception

                            ' A reply too short for the indexes above ends up here. The raw text
                            ' is then shown in both the reply box and the status label.
                            FormMontagemSat.txtRetornSat.Text = statusSessaoMan
                            Form1.lblStatus.Text = statusSessaoMan
                        End Try

                        numValido = ""
                        ultimoRetornoMan = "0"

                    Catch ex As Exception
                        Ultima_Falha_Sat("Falha ao consultar Man do sat", "ModuloSat")
                        numValido = ""
                    End Try
                    numValido = ""
                    ultimoRetornoMan = "0"
                    Return False
                Else
                    FormMontagemSat.txtRetornSat.Text = ""
                End If
            Catch ex As Exception
            Finally
                BuscaMain = ""
            End Try
        End If
        Return False
    End Function
    ''' <summary>
    ''' Reads localxmlSatCancelRetorno and collects every attribute value and text node in document
    ''' order, then closes the file. Setting XmlResolver to Nothing stops the reader from fetching
    ''' external DTDs or entities. Always returns True.
    ''' </summary>
    Public Function puxarXmlCancel()
        Dim vendaSat As New XmlTextReader(localxmlSatCancelRetorno)
        vendaSat.XmlResolver = Nothing

        Dim valores As New ArrayList
        While vendaSat.Read

            Select Case vendaSat.NodeType
                Case XmlNodeType.Element
                    If vendaSat.HasAttributes = True Then
                        While vendaSat.MoveToNextAttribute

                            valores.Add(vendaSat.Value)

                        End While
                    End If
                Case XmlNodeType.Text
                    valores.Add(vendaSat.Value)
            End Select

        End While

        For Each Str As String In valores

        Next
        vendaSat.Close()

        Return True

    End Function

    ''' <summary>
    ''' Works like puxarXmlCancel but reads localxmlSatVendaRetorno. It collects every attribute
    ''' value and text node in document order, disables external resolution the same way, and always
    ''' returns True.
    ''' </summary>
    Public Function puxarXml()
        Dim vendaSat As New XmlTextReader(localxmlSatVendaRetorno)
        vendaSat.XmlResolver = Nothing

        Dim valores As New ArrayList
        While vendaSat.Read

            Select Case vendaSat.NodeType
                Case XmlNodeType.Element
                    If vendaSat.HasAttributes = True Then
                        While vendaSat.MoveToNextAttribute

                            valores.Add(vendaSat.Value)

                        End While
                    End If
                Case XmlNodeType.Text
                    valores.Add(vendaSat.Value)
            End Select

        End While

        For Each Str As String In valores

        Next
        vendaSat.Close()

        Return True

    End Function

    ''' <summary>
    ''' Returns True when this sale has no logged 06000 reply, meaning it has no rows or only rows
    ''' with other codes. Returns False once any 06000 reply exists, or on error.
    ''' </summary>
    Public Function BuscarSatMensagem(codigo_Venda)
        ' Counts this sale's logged replies. If there are any, it recounts only those carrying
        ' code 06000 within the first 16 characters; "19998|06000|" is 12 characters, so a
        ' five-digit session keeps the code inside that window. The last select returns one row
        ' even while the table is still empty.
        Dim strCmd As String = "
declare @qtd as int;

set @qtd = (select COUNT(*) as qtdEncontrada from tblSatMansagemRetorno (NOLOCK)
         where CodigoVenda = CONVERT ( BIGINT , @codigoVenda))

if (@qtd > 0)
set @qtd = (select COUNT(*) as qtdEncontrada from tblSatMansagemRetorno (NOLOCK)
         where CodigoVenda = CONVERT ( BIGINT , @codigoVenda) and LEFT(RetornoSat,16) like '%|06000|%')

select @qtd as qtdEncontrada"
        Dim autoCompCollection As New AutoCompleteStringCollection()
        con_Sat = New SqlConnection(strCon_Sat)
        Cmd_Sat = New SqlCommand(strCmd, con_Sat)
        ' The sale code goes in as text and is converted to BIGINT on the server. A non-numeric
        ' code makes CONVERT fail, and the Catch below returns False.
        Cmd_Sat.Parameters.AddWithValue("@codigoVenda", Convert.ToString(codigo_Venda))

        Try
            con_Sat.Open()
            dr_Sat = Cmd_Sat.ExecuteReader()

            If dr_Sat.Read() Then

                ' The count is read as a string and converted implicitly to Integer, so a count of
                ' 1 or more gives False.
                Dim qntEncontrada As Integer = dr_Sat("qtdEncontrada").ToString
                If qntEncontrada > 0 Then
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao buscarSatMensagem", "ModuloSat")
            Return False
        Finally
            con_Sat.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Sends a sale's XML to the device. It refuses with False when BuscarSatMensagem finds a
    ''' logged 06000 reply for this sale, so a sale already accepted is not sent again. Code 06000
    ''' saves the returned CFe data and returns True. Every other outcome returns False: for a
    ''' readable non-06000 code alterarStatusCupomSat runs first, and a reply too short to parse
    ''' ends in the Catch without running it.
    ''' </summary>
    Public Function EnviarDadosVend(codigoVenda, xmlGerado, CpfCnpj, FabricanteSat)
        limparCampos()
        If BuscarSatMensagem(codigoVenda) Then
            If numerosessao() Then
                If numValido = "ok" Then

                    Dim statusSessaoEnviarDadosVend As String = ""

                    Dim CodigoDeAtivacaoSat As String = "99999999"
                    Dim xmlGerar As String = xmlGerado
                    Dim ultimoRetornoEnviarDadosVend As String = 0

                    Try
                        ' Test mode shows the outgoing XML in a message box before the device
                        ' call. The box blocks until the user dismisses it.
                        If formBancoDados.cbxHabilitarTeste.Checked = True Then
                            MsgBox("Teste: " & xmlGerar)
                        End If
                        Dim RetornoDll As String = ""
                        ' pararApp and ReiniciarApp bracket the device call. Both the success path
                        ' and the Catch restart, so every pararApp here is followed by a
                        ' ReiniciarApp.
                        Form1.pararApp()
                        Try

                            Ultima_Falha_Sat("Parou para EnviarDadosVend " & codigoVenda & "", "ModuloSat")
                            Select Case FabricanteSat
                                Case "Kryptus"
                                    RetornoDll = Declaracao_DLL_Kryptus.EnviarDadosVenda(NumSessao, CodigoDeAtivacaoSat, xmlGerar)
                                Case "Bematech"
                                    RetornoDll = Declaracao_DLL_BemaSat.EnviarDadosVenda(NumSessao, CodigoDeAtivacaoSat, xmlGerar)
                                Case "Sefaz"
                                    RetornoDll = Declaracao_DLL_Sefaz.EnviarDadosVenda(NumSessao, CodigoDeAtivacaoSat, xmlGerar)
                                Case "Elgin"
                                    RetornoDll = Declaracao_DLL_Elgin.EnviarDadosVenda(NumSessao, CodigoDeAtivacaoSat, xmlGerar)
                                Case "Nitere"
                                    RetornoDll = Declaracao_DLL_Nitero.EnviarDadosVenda(NumSessao, CodigoDeAtivacaoSat, xmlGerar)
                                Case "Homologacao"
                                    RetornoDll = Declaracao_DLL_Homologacao_Sat.EnviarDadosVenda(NumSessao, CodigoDeAtivacaoSat, xmlGerar)
                            End Select
                            statusSessaoEnviarDadosVend = Marshal.PtrToStringAnsi(RetornoDll)

                            statusSessaoEnviarDadosVend = UTF8_Decode(statusSessaoEnviarDadosVend)

                            Dim DataHora As Date = Now
                            Dim Data As String = DataHora.ToString("yyyy-MM-dd")
                            Dim Hora As String = DataHora.ToString("HH:mm:ss")
                            ' The reply is logged under this sale's code, so the next
                            ' BuscarSatMensagem call for the sale sees any 06000 in it, whatever
                            ' operation name is stored.
                            SalvarRetornoSat(codigoVenda, statusSessaoEnviarDadosVend, FabricanteSat, "ConferirStatusSat", Data, Hora)
                            Form1.ReiniciarApp()
                        Catch ex As Exception
                            Form1.ReiniciarApp()
                        End Try
                        FormMontagemSat.txtRetornSat.Text = statusSessaoEnviarDadosVend
                        ultimoRetornoEnviarDadosVend = statusSessaoEnviarDadosVend.ToString.Split("|")(1).ToString

                        ' Field 7 is split as a 14-digit timestamp. A reply with fewer than 8
                        ' fields throws here, before CorrigirSituacaoEnvio and
                        ' alterarStatusCupomSat run, and the Catch returns False.
                        Dim dataAtual = statusSessaoEnviarDadosVend.ToString.Split("|")(7).ToString
                        Dim datahoraAtualizado = Now.ToString("yyyyMMddHHmmss")
                        Dim dataFormatadaBCD = dataAtual.Substring(0, 8)
                        Dim horaFormatadaBCD = dataAtual.Remove(0, 8)

                        Dim AnoFormatadoBCD = dataFormatadaBCD.Substring(0, 4)
                        Dim MesFormatadoBCD = dataFormatadaBCD.Remove(0, 4).Substring(0, 2)
                        Dim DiaFormatadoBCD = dataFormatadaBCD.Remove(0, 6)

                        Dim HoraFormatadoBCD = horaFormatadaBCD.Substring(0, 2)
                        Dim MinFormatadoBCD = horaFormatadaBCD.Remove(0, 2).Substring(0, 2)
                        Dim SegFormatadoBCD = horaFormatadaBCD.Remove(0, 4)

                        CorrigirSituacaoEnvio()

                        Ultima_Falha_Sat("Reiniciou EnviarDadosVend " & codigoVenda & "", "ModuloSat")
                        If formBancoDados.cbxHabilitarTeste.Checked = True Then
                            MsgBox("Teste: " & ultimoRetornoEnviarDadosVend)
                        End If

                        If ultimoRetornoEnviarDadosVend = "06010" Then
                        End If
                        ' Any readable code other than 06000 runs alterarStatusCupomSat for this
                        ' sale before the method returns False.
                        If ultimoRetornoEnviarDadosVend <> "06000" Then
                            alterarStatusCupomSat(codigoVenda)
                        End If
                        If ultimoRetornoEnviarDadosVend = "06000" Then
                            ' Field 6 is base64 of the CFe XML, decoded as UTF-8. Fields 8 and 9
                            ' go on unchanged to the daily file and the database.
                            Dim BaseCodigo As Byte() = Convert.FromBase64String(statusSessaoEnviarDadosVend.ToString.Split("|")(6).ToString)
                            ' XElement.Parse throws on malformed XML. The Catch then logs the
                            ' failure and returns False without saving anything.
                            Dim BaseChave As XElement = XElement.Parse(Encoding.UTF8.GetString(BaseCodigo))

                            Dim ChaveConsulta As String = statusSessaoEnviarDadosVend.ToString.Split("|")(8).ToString
                            Dim ValorCupom As String = statusSessaoEnviarDadosVend.ToString.Split("|")(9).ToString
                            Dim BaseChaveCodXML As String = BaseChave.ToString

                            Dim documento = BaseChave.CreateNavigator
                            Dim select1 As Object = documento.SelectSingleNode("/CFe/infCFe")

                            'Compelmento Sefaz 02-01-2020
                            Dim dataAtualSefaz = documento.SelectSingleNode("//dEmi").ToString
                            Dim horaAtualSefaz = documento.SelectSingleNode("//hEmi").ToString

                            ' dEmi is read as eight digits YYYYMMDD and hEmi as six digits hhmmss.
                            ' They become DataBCD "YYYY-MM-DD" and HoraBCD "hh:mm:ss". Shorter
                            ' values make Substring throw, which the Catch handles.
                            Dim WAnoFormatadoBCD = dataAtualSefaz.Substring(0, 4)
                            Dim WMesFormatadoBCD = dataAtualSefaz.Remove(0, 4).Substring(0, 2)
                            Dim WDiaFormatadoBCD = dataAtualSefaz.Remove(0, 6)

                            Dim DataBCD = WAnoFormatadoBCD & "-" & WMesFormatadoBCD & "-" & WDiaFormatadoBCD

                            Dim WHoraFormatadoBCD = horaAtualSefaz.Substring(0, 2)
                            Dim WMinFormatadoBCD = horaAtualSefaz.Remove(0, 2).Substring(0, 2)
                            Dim WSegFormatadoBCD = horaAtualSefaz.Remove(0, 4)

                            Dim HoraBCD = WHoraFormatadoBCD & ":" & WMinFormatadoBCD & ":" & WSegFormatadoBCD

                            Dim nCFe As String = documento.SelectSingleNode("//nCFe").ToString
                            Dim totalvCFe As String = documento.SelectSingleNode("//vCFe").ToString
                            ' The decimal point becomes a comma, as in the cancellation path, so
                            ' "7.90" is saved as "7,90".
                            totalvCFe = Replace(totalvCFe, ".", ",")

                            Dim assinaturaQRCODE As String = documento.SelectSingleNode("//assinaturaQRCODE").ToString

                            XmlVendaSatDiario(BaseChaveCodXML, ChaveConsulta)
                            ' The saved row receives the device's emission date and time taken
                            ' from the XML, not the local clock.
                            salvarXmlRetorno(codigoVenda, ChaveConsulta, CpfCnpj, ValorCupom, BaseChaveCodXML, totalvCFe, nCFe, assinaturaQRCODE, DataBCD, HoraBCD)

                            numValido = ""
                            ultimoRetornoEnviarDadosVend = "0"
                            Return True

                        End If

                        numValido = ""
                        ultimoRetornoEnviarDadosVend = "0"
                        ' Exit Try leaves the Try block, and the method then returns False at its
                        ' last line.
                        Exit Try
                    Catch ex As Exception
                        Ultima_Falha_Sat("Falha ao EnviarDadosVend " & codigoVenda & "", "ModuloSat")
                        ' This error box depends on the Sat_HabilitarTeste setting being "Sim".
                        ' The test boxes above depend instead on formBancoDados's checkbox.
                        If My.Settings.Sat_HabilitarTeste = "Sim" Then
                            MsgBox("Erro ao Acessar a Função nivel 1 (EnviarDadosVenda)", MsgBoxStyle.Critical, "AVISO")
                        End If
                        Return False

                    End Try

                End If
            End If
        Else
            Return False
        End If
        Return False
    End Function

End Module
End Namespace
