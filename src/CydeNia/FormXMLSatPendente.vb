' Lists stored device answers whose text contains "|06000|" and turns each answer into a saved
' receipt row, either from the form's list or in an unattended pass. carregarListaSatPendente
' fills the list view from tblSatMansagemRetorno. Atualizar, the double-click handler and
' Automatica_Atualizar_XML each pass a sale code and its answer to Ler_Lote_XML, which decodes the
' embedded XML and inserts one tblRetornoSatXml row unless the access key is already stored.
' Automatica_Atualizar_Cancelamento separately finds cancelled receipts whose sales are still
' 'Enviado' or 'Aguardando' and has alterarStatus_Cancelamento mark them cancelled across many
' tables. Errors are logged through Consultar_Status_Sat.Ultima_Falha_Sat, and the two database
' writes also call Form1.pararApp when they fail.
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System
Imports System.Xml
Imports System.Xml.XPath
Imports System.Data
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Namespace CydeNia
Public Class FormXMLSatPendente
    ''' <summary>
    ''' Objects for the cancellation update; alterarStatus_Cancelamento builds a new connection and
    ''' command in these fields on every call.
    ''' </summary>
    Dim con_SatPendente As SqlConnection
    ''' <summary>
    ''' The connection string is built once, when the form is created, so later changes to
    ''' My.Settings do not reach these fields.
    ''' </summary>
    Dim strCon_SatPendente As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim adpt_SatPendente As SqlDataAdapter
    'Declarando uma tabela
    Dim tabela_SatPendente As DataTable
    Dim Cmd_SatPendente As SqlCommand
    'Declarando um datareader
    Dim dr_SatPendente As SqlDataReader
    Dim incluindo_SatPendente As Boolean
    Dim strCmdSalvar_SatPendente As String
    Dim verificaoSenha_SatPendente As String

    ''' <summary>
    ''' Ler_Lote_XML replaces this connection and command on every insert, so they only ever hold
    ''' the objects of the latest call.
    ''' </summary>
    Dim con_xmlRetorn As SqlConnection
    Dim strCon_xmlRetorn As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim adpt_xmlRetorn As SqlDataAdapter
    'Declarando uma tabela
    Dim tabela_xmlRetorn As DataTable
    Dim Cmd_xmlRetorn As SqlCommand
    'Declarando um datareader
    Dim dr_xmlRetorn As SqlDataReader
    Dim incluindo_xmlRetorn As Boolean
    Dim strCmdSalvar_xmlRetorn As String
    Dim verificaoSenha_xmlRetorn As String

    Dim contadorfalha As Integer

    ''' <summary>
    ''' The list is filled as soon as the form loads, using whatever is in txtCodigoVenda at that
    ''' moment.
    ''' </summary>
    Private Sub FormXMLSatPendente_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        carregarListaSatPendente()
    End Sub
    ''' <summary>
    ''' Rebuilds the whole list view on each call. Clear() removes the columns as well as the rows,
    ''' so the five Columns.Add calls do not pile up on repeated searches.
    ''' </summary>
    Sub carregarListaSatPendente()
        lstXMLPendentes.Clear()
        lstXMLPendentes.Items.Clear()
        lstXMLPendentes.View = View.Details
        lstXMLPendentes.Columns.Add("Codigo Venda", 120, HorizontalAlignment.Left)
        lstXMLPendentes.Columns.Add("Retorno Sat", 220, HorizontalAlignment.Left)
        lstXMLPendentes.Columns.Add("Nome Sat", 120, HorizontalAlignment.Left)
        lstXMLPendentes.Columns.Add("Nome pc", 120, HorizontalAlignment.Left)
        lstXMLPendentes.Columns.Add("Data e Hora", 150, HorizontalAlignment.Left)
        lstXMLPendentes.CheckBoxes = False
        lstXMLPendentes.FullRowSelect = False
        Dim strComando As String = ""
        ' An empty code box lists every matching answer that has no tblRetornoSatXml row yet. A
        ' typed code shows that one sale even if it was already exported, and Ler_Lote_XML's key
        ' check then stops a second insert.
        If txtCodigoVenda.Text = "" Then
            strComando = "
        select a.codigovenda, a.RetornoSat ,NomeSat,nomepc,DataHoraAtualizacao 
        from tblSatMansagemRetorno  (NOLOCK) a
        where a.RetornoSat like '%|06000|%' and 
        not exists (select*from tblRetornoSatXml  (NOLOCK) where CodigoVenda = a.CodigoVenda)"
        Else
            strComando = "
        select a.codigovenda, a.RetornoSat ,NomeSat,nomepc,DataHoraAtualizacao 
        from tblSatMansagemRetorno (NOLOCK)  a
        where a.RetornoSat like '%|06000|%' and a.CodigoVenda = @CodigoVenda"
        End If


        Dim con As New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")

        Dim cmd As New SqlCommand(strComando)
        cmd.Connection = con
        ' The parameter is added in both cases; the unfiltered query does not reference it, so it
        ' has no effect there.
        cmd.Parameters.AddWithValue("@CodigoVenda", txtCodigoVenda.Text)
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Try
            con.Open()
            da.SelectCommand = cmd
            da.Fill(ds, "tblSatMansagemRetorno")
            con.Close()
        Catch ex As Exception
            ' If the query fails, the list keeps only its headers and lblEncontrados keeps its
            ' previous value.
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao CarregarListaSatPendente.", "FormXMLSatPendente")
            con.Dispose()
            Exit Sub
        End Try
        Dim cont As Integer = 0
        For count As Integer = 0 To ds.Tables("tblSatMansagemRetorno").Rows.Count - 1
            ' Each column is converted to String implicitly, so a NULL value in any of the five
            ' columns throws here and stops the load.
            Dim codigovenda As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("codigovenda")
            Dim RetornoSat As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("RetornoSat")
            Dim NomeSat As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("NomeSat")
            Dim nomepc As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("nomepc")
            Dim DataHoraAtualizacao As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("DataHoraAtualizacao")

            ' cont matches the index of the item just added because the list was emptied first, so
            ' the subitems attach to the correct row.
            lstXMLPendentes.Items.Add(codigovenda)
            lstXMLPendentes.Items(cont).SubItems.Add(RetornoSat)
            lstXMLPendentes.Items(cont).SubItems.Add(NomeSat)
            lstXMLPendentes.Items(cont).SubItems.Add(nomepc)
            lstXMLPendentes.Items(cont).SubItems.Add(DataHoraAtualizacao)
            cont = cont + 1
        Next count
        lblEncontrados.Text = cont
    End Sub

    Private Sub btnAtualizar_Click(sender As Object, e As EventArgs) Handles btnAtualizar.Click
        Call Atualizar()
        ' Set regardless of outcome, because row failures are caught and logged inside Atualizar.
        txtTela.Text = "Exportado xml para retorno sat!"

    End Sub

    ''' <summary>
    ''' Runs the same query as the unfiltered list but works straight from the database, not from
    ''' the list view. It always returns True; failures show only in the log.
    ''' </summary>
    Public Function Automatica_Atualizar_XML()
        Dim strComando As String = ""
        strComando = "
        select a.codigovenda, a.RetornoSat ,NomeSat,nomepc,DataHoraAtualizacao 
        from tblSatMansagemRetorno  (NOLOCK) a
        where a.RetornoSat like '%|06000|%' and 
        not exists (select*from tblRetornoSatXml  (NOLOCK) where CodigoVenda = a.CodigoVenda)"

        Dim con As New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")

        Dim cmd As New SqlCommand(strComando)
        cmd.Connection = con
        Dim ds As New DataSet
        Dim da As New SqlDataAdapter
        Try
            con.Open()
            da.SelectCommand = cmd
            da.Fill(ds, "tblSatMansagemRetorno")
            con.Close()
        Catch ex As Exception
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Automatica_Atualizar_XML.", "FormXMLSatPendente")
            con.Dispose()
        End Try
        Dim cont As Integer = 0
        Try
            ' This Try also catches the missing table when the fill above failed. A row whose
            ' answer can't be read is logged in its own Try, and the next rows go on.
            For count As Integer = 0 To ds.Tables("tblSatMansagemRetorno").Rows.Count - 1
                Dim codigovenda As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("codigovenda")
                Dim RetornoSat As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("RetornoSat")
                Dim NomeSat As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("NomeSat")
                Dim nomepc As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("nomepc")
                Dim DataHoraAtualizacao As String = ds.Tables("tblSatMansagemRetorno").Rows(count)("DataHoraAtualizacao")

                Try
                    Call Ler_Lote_XML(codigovenda, RetornoSat, "", "")
                Catch ex As Exception
                    Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Ler_Lote_XML " & codigovenda & ".", "FormXMLSatPendente")
                End Try

                cont = cont + 1
            Next count
        Catch ex As Exception
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Automatica_Atualizar_XML.", "FormXMLSatPendente")
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Exports whatever rows the list view currently shows, reading the five columns back as text,
    ''' so run a search first to pick the rows.
    ''' </summary>
    Sub Atualizar()
        contadorfalha = 0
        Dim cont1 As Integer = 0
        If lstXMLPendentes.Items.Count > 0 Then
            Dim a As Short
            Dim ITENS(4) As String
            ' A row that throws is logged and the loop moves on. cont1 counts rows attempted, not
            ' rows saved: three rows with one failure still show 3 in lblRealizados.
            For c As Integer = 0 To lstXMLPendentes.Items.Count - 1
                For a = 0 To 4
                    ITENS(a) = lstXMLPendentes.Items(c).SubItems(a).Text
                Next a

                Dim codigovenda As String = ITENS(0)
                Dim RetornoSat As String = ITENS(1)
                Dim NomeSat As String = ITENS(2)
                Dim nomepc As String = ITENS(3)
                Dim DataHoraAtualizacao As String = ITENS(4)

                Try
                    Call Ler_Lote_XML(codigovenda, RetornoSat, "", "")
                Catch ex As Exception
                    Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Ler_Lote_XML " & codigovenda & ".", "FormXMLSatPendente")
                End Try
                cont1 = cont1 + 1
            Next
        End If
        lblRealizados.Text = cont1
    End Sub
    ''' <summary>
    ''' Returns True after an insert, and False when the access key is already stored or the insert
    ''' fails. Errors in parsing the answer or the XML are not caught here and go to the caller.
    ''' </summary>
    Public Function Ler_Lote_XML(codigoVenda, RetornoSat, Data_Venda, Hora_Venda)
        ' Only the date part of now; it becomes DataConfirmacao when Data_Venda is empty.
        Dim DataHoraAtualizacao As String = Now.ToString("yyyy-MM-dd")
        Dim QrCodKey As String = ""
        Dim ValorCupomConvert As String = "0"
        Dim ValorCupomElementa As String = 0

        Dim ListaCodigos As New ArrayList
        Dim NumeroExtrato As String = ""

        ' The seventh pipe-separated field of the device answer holds the receipt XML in Base64,
        ' read here as UTF-8. If there are fewer than seven fields or the Base64 is bad, this
        ' throws before anything is saved, to the caller, which logs it.
        Dim XMLBUFFER() As Byte = Convert.FromBase64String(RetornoSat.ToString.Split("|"c)(6).ToString)

        ' conteudo is the XML as re-serialized by XElement and is what gets stored, not the
        ' decoded bytes themselves.
        Dim doc As XElement = XElement.Parse(System.Text.Encoding.UTF8.GetString(XMLBUFFER))
        Dim conteudo As String = doc.ToString

        Dim navigator As XPathNavigator = doc.CreateNavigator
        Dim nodoProdutosDoLote As XPathNavigator = navigator.SelectSingleNode("/CFe/infCFe")
        ' SelectSingleNode returns Nothing when the element is missing, so a receipt lacking dEmi,
        ' hEmi, nCFe, vCFe or assinaturaQRCODE throws a NullReferenceException here. ToString
        ' returns the node's text value.
        Dim dEmi As String = navigator.SelectSingleNode("//dEmi").ToString
        ' The time text is converted to Integer implicitly and throws if it is not numeric.
        Dim hEmi As Integer = navigator.SelectSingleNode("//hEmi").ToString
        NumeroExtrato = navigator.SelectSingleNode("//nCFe").ToString
        ValorCupomElementa = navigator.SelectSingleNode("//vCFe").ToString
        QrCodKey = navigator.SelectSingleNode("//assinaturaQRCODE").ToString
        ' Fields 8 and 9 of the pipe-split answer; fewer than ten fields throws. The amount saved
        ' comes from the XML's vCFe, not from field 9.
        Dim ChaveConsulta As String = RetornoSat.ToString.Split("|"c)(8).ToString
        Dim ValorCupom As String = RetornoSat.ToString.Split("|"c)(9).ToString

        ' The dot from the XML becomes a comma, read with pt-BR's decimal comma whatever the
        ' machine's culture: "15.90" becomes "15,90" and then 15.9.
        ValorCupomElementa = Replace(ValorCupomElementa, ".", ",", 1, -1, CompareMethod.Binary)

        ' ValorCupomConvert is the fixed "0", so the total equals the parsed vCFe: 15.9 + 0 =
        ' 15.9.
        Dim ValorCupomCalculado As Double = Double.Parse(ValorCupomElementa, New Globalization.CultureInfo("pt-BR")) + CDbl(ValorCupomConvert)

        Dim Situacao As String = "Confirmada"
        ' When Consultar_Xml_Cupom reports the key as present, nothing is written and no unique ID
        ' is generated.
        If SepararLoteXmlSat.Consultar_Xml_Cupom(ChaveConsulta) Then
            Return False
        Else
            ' Has to run before the insert, because Codigo_Id_Unico, DataHoraAtualizacao and
            ' IncluirNomePc of Mod_Gerar_Id_Unico are read from it below.
            Call Mod_Gerar_Id_Unico.gerar_Id_Unica("tblRetornoSatXml")
            Dim DataHoraAtualizacaoASer As String = ""
            Dim DataConfirmacao As String = ""

            ' The callers in this file pass an empty Data_Venda, so they take the generated
            ' timestamp and today's date. A non-empty value uses the receipt's own emission date
            ' and time instead.
            If Data_Venda = "" Then
                DataHoraAtualizacaoASer = Mod_Gerar_Id_Unico.DataHoraAtualizacao
                DataConfirmacao = DataHoraAtualizacao
            Else
                Dim DataHoraEmissao As DateTime = CDate(dEmi & hEmi)
                DataHoraAtualizacaoASer = DataHoraEmissao.ToString("yyyyMMdd HH:mm:ss")
                DataConfirmacao = CDate(dEmi).ToString("yyyy-MM-dd")
            End If

            ' An empty sale code is stored as "000" and also passed as "000" to
            ' alterarStatusCupomSat.
            If codigoVenda = "" Then
                codigoVenda = "000"
            End If
            ' CpfCnpj is always written as an empty literal, and ChaveConsulta is stored twice, in
            ' ChaveConsulta and chaveAcesso9.
            strCmdSalvar_xmlRetorn = ("INSERT INTO tblRetornoSatXml (A.NumeroExtrato, A.ChaveConsulta, A.ValorCupom, A.XmlRetorno, A.Situacao,
        A.DataConfirmacao, A.CodigoVenda, A.QrCold,CpfCnpj,A.IdUnica, A.NomePc, A.DataHoraAtualizacao,A.chaveAcesso9) 
        values (@NumeroExtrato, @ChaveConsulta, @ValorCupom, 
        @XmlRetorno, @Situacao, @DataConfirmacao, @CodigoVenda,
        @QrCold,'',@IdUnica,@NomePc,
        @DataHoraAtualizacao,@chaveAcesso9)")
            con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
            Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
            Cmd_xmlRetorn.Parameters.AddWithValue("@NumeroExtrato", NumeroExtrato)
            Cmd_xmlRetorn.Parameters.AddWithValue("@ChaveConsulta", ChaveConsulta)
            ' CStr formats with the machine's culture; on a decimal-comma machine 15.9 becomes
            ' "15,9" and the Replace turns it into "15.9".
            Cmd_xmlRetorn.Parameters.AddWithValue("@ValorCupom", Replace(CStr(ValorCupomCalculado), ",", ".", 1, -1, CompareMethod.Binary))
            Cmd_xmlRetorn.Parameters.AddWithValue("@XmlRetorno", conteudo)
            Cmd_xmlRetorn.Parameters.AddWithValue("@Situacao", Situacao)
            Cmd_xmlRetorn.Parameters.AddWithValue("@DataConfirmacao", DataConfirmacao)
            ' Appending "" turns a Nothing value into an empty string, so the parameter is never
            ' left without a value.
            Cmd_xmlRetorn.Parameters.AddWithValue("@CodigoVenda", codigoVenda & "")
            Cmd_xmlRetorn.Parameters.AddWithValue("@QrCold", QrCodKey)
            Cmd_xmlRetorn.Parameters.AddWithValue("@IdUnica", Mod_Gerar_Id_Unico.Codigo_Id_Unico & "")
            Cmd_xmlRetorn.Parameters.AddWithValue("@NomePc", Mod_Gerar_Id_Unico.IncluirNomePc & "")
            Cmd_xmlRetorn.Parameters.AddWithValue("@DataHoraAtualizacao", DataHoraAtualizacaoASer & "")
            Cmd_xmlRetorn.Parameters.AddWithValue("@chaveAcesso9", ChaveConsulta)
            Try

                con_xmlRetorn.Open()
                Cmd_xmlRetorn.ExecuteNonQuery()
                ' Runs only after the insert succeeded. If it throws, the receipt row is already
                ' stored, yet the Catch still logs, stops the app and returns False.
                Call Salvando_xmlRetornoSat.alterarStatusCupomSat(codigoVenda)

                Return True
            Catch ex As Exception
                Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Ler_Lote_XML.", "FormXMLSatPendente")
                Call Form1.pararApp()
                Return False
            Finally
                con_xmlRetorn.Dispose()

                con_xmlRetorn.Dispose()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Selects cancelled rows in tblCancelamentoSatXml whose sale is still 'Enviado' or
    ''' 'Aguardando' in tblgeradoxmlvenda. Once alterarStatus_Cancelamento sets that sale to
    ''' 'Cancelado', the EXISTS test no longer matches, so the sale is not picked up on the next
    ''' pass.
    ''' </summary>
    Public Function Automatica_Atualizar_Cancelamento()

        Try
            Dim strComando As String = ""
            strComando = "
        select a.*
        from tblCancelamentoSatXml  (NOLOCK) a
        where a.situacao = 'Cancelada' and
        exists (select*from tblgeradoxmlvenda  (NOLOCK) where CodigoVenda = a.CodigoVenda and situacao in ('Enviado','Aguardando'))"

            Dim con As New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
                uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")

            Dim cmd As New SqlCommand(strComando)
            cmd.Connection = con
            Dim ds As New DataSet
            Dim da As New SqlDataAdapter
            Try
                con.Open()
                da.SelectCommand = cmd
                da.Fill(ds, "tblCancelamentoSatXml")
                con.Close()
            Catch ex As Exception
                Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Automaticamente_Atualizar_Cancelamento.", "FormXMLSatPendente")
                con.Dispose()
            End Try
            Dim cont As Integer = 0
            For count As Integer = 0 To ds.Tables("tblCancelamentoSatXml").Rows.Count - 1
                ' One exception here or in the update ends the loop; rows after it wait for the
                ' next run.
                Dim codigovenda As String = ds.Tables("tblCancelamentoSatXml").Rows(count)("codigovenda")

                Call alterarStatus_Cancelamento(codigovenda)

                cont = cont + 1

            Next count
        Catch ex As Exception
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Automatica_Atualizar_Cancelamento.", "FormXMLSatPendente")
        End Try
        Return True
    End Function

    Public Function alterarStatus_Cancelamento(CodigoVenda)
        strCmdSalvar_SatPendente = ("
declare @codigoVenda as nvarchar(max);
declare @CodigoVendaTraco as nvarchar(max);
declare @Cancelado as nvarchar(max);

set @codigoVenda = @CodigoVendaParametro
set @CodigoVendaTraco = @codigoVenda + '-'
set @Cancelado = 'Cancelado'

UPDATE tblProdVendido set Situacao=@Cancelado where CodigoVenda=@codigoVenda
                        UPDATE tblGeradoXmlVenda set Situacao=@Cancelado where CodigoVenda=@codigoVenda 
                        UPDATE tblRetornoSatXml set Situacao=@Cancelado where CodigoVenda=@codigoVenda
                        UPDATE tblRecebimento set Situacao=@Cancelado where CodigoVenda=@codigoVenda
                        UPDATE tblCupomVenda set StatusVenda=@Cancelado,MotivoCancelamento='Cancelado Automaticamente' 
                        where CodigoVenda=@codigoVenda
                        UPDATE tblPagamentoAntecipado SET situacao = @Cancelado
                        WHERE CodigoVenda = @codigoVenda
                        UPDATE tblPagamentoParcial SET Situacao = @Cancelado
                        WHERE CodigoVenda=@codigoVenda
                        UPDATE tblContaAreceber SET Situacao = @Cancelado
                        WHERE NumCupomCaixa like @CodigoVendaTraco
                        UPDATE tblRecebimentoCartoes SET Situacao = @Cancelado
                        WHERE CodigoVenda=@codigoVenda")

        con_SatPendente = New SqlConnection(strCon_SatPendente)
        Cmd_SatPendente = New SqlCommand(strCmdSalvar_SatPendente, con_SatPendente)
        ' Appending "" means a Nothing code is sent as an empty string rather than as a missing
        ' value.
        Cmd_SatPendente.Parameters.AddWithValue("@CodigoVendaParametro", CodigoVenda & "")
        Try
            con_SatPendente.Open()
            Cmd_SatPendente.ExecuteNonQuery()
            Return False
        Catch ex As Exception
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao alterarStatus_Cancelamento.", "FormXMLSatPendente")
            ' A failed cancellation update stops the application after logging, matching the
            ' insert path in Ler_Lote_XML.
            Call Form1.pararApp()
            Return False
        Finally
            con_SatPendente.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reloads the list with the current code box filter.
    ''' </summary>
    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        carregarListaSatPendente()
    End Sub

    Private Sub lstXMLPendentes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstXMLPendentes.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Exports only the first selected row. The list is not reloaded afterwards, so the row stays
    ''' visible until the next search.
    ''' </summary>
    Private Sub lstXMLPendentes_DoubleClick(sender As Object, e As EventArgs) Handles lstXMLPendentes.DoubleClick
        Dim codigovenda As String = lstXMLPendentes.SelectedItems(0).SubItems(0).Text
        Dim RetornoSat As String = lstXMLPendentes.SelectedItems(0).SubItems(1).Text
        Try
            Call Ler_Lote_XML(codigovenda, RetornoSat, "", "")
        Catch ex As Exception
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Ler_Lote_XML " & codigovenda & ".", "FormXMLSatPendente")
        End Try
    End Sub
End Class
End Namespace
