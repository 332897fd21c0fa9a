' Finds sales whose stored SAT return reports a successful emission but that have no saved receipt
' XML, and hands each one to salvarXmlRetorno. Candidate rows are read into a DataSet. For each
' row the pipe-separated return is split, its base64 receipt is decoded, and the emission date,
' time, number, value and QR-code signature are pulled out with XPath and reformatted. A failure
' on one sale writes a text file and the loop continues, while other failures go to
' Consultar_Status_Sat.Ultima_Falha_Sat and end the run.
Imports System.Data.SqlClient
Imports System.Xml.XPath
Imports System.IO

Namespace CydeNia
Friend Module VerificarSatEmitidoENaoSalvo

    Dim con_xmlRetorn As SqlConnection
    Dim adpt_xmlRetorn As SqlDataAdapter
    Dim tabela_xmlRetorn As DataTable
    Dim Cmd_xmlRetorn As SqlCommand
    Dim dr_xmlRetorn As SqlDataReader
    Dim incluindo_xmlRetorn As Boolean
    Dim strCmdSalvar_xmlRetorn As String
    Dim verificaoSenha_xmlRetorn As String
    Dim strCon_xmlRetorn As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""

    ''' <summary>
    ''' DataInicio and DataFim are untyped and pass through CDate, so input it cannot parse reaches
    ''' the outer handler. Every path returns False, whether rows were saved, none matched or the
    ''' query failed.
    ''' </summary>
    Public Function VerificarSatEmitidoENaoSalvoBanco(DataInicio, DataFim) As Object

        Try

            Dim index As Integer = 0

            Dim DataInicioString As String = CDate(DataInicio).ToString("yyyy-MM-dd")
            Dim DataFimString As String = CDate(DataFim).ToString("yyyy-MM-dd")

            Aguarde_Em_Andamento.Iniciar_Espera()

            ' Rebuilt from the current settings on each call. The literal spans a line break, so
            ' that newline is part of the connection string.
            Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & ";
        uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
            Dim con As SqlClient.SqlConnection
            con = New SqlClient.SqlConnection(strCon)

            ' A candidate needs a non-zero sale code, the success text within the first 50
            ' characters of RetornoSat, and no row in tblRetornoSatXml. TOP 1 without ORDER BY
            ' takes any one Cpf_Cnpj when a sale has several.
            Dim SqlInfo As String = "
select b.Codigovenda, b.RetornoSat, b.NomePc, b.DataHoraAtualizacao, 
(select top 1 Cpf_Cnpj from tblGeradoXmlVenda (NOLOCK) c where c.codigovenda = b.codigovenda) as Cpf_Cnpj
from tblSatMansagemRetorno (NOLOCK) b where b.datahoraatualizacao >= @DataInicio and  b.datahoraatualizacao <= @DataFim
and b.CodigoVenda <> 0 and LEFT(b.RetornoSat,50) like '%Emitido com sucesso%'
and not exists (select*from tblRetornoSatXml (NOLOCK) a where a.codigovenda = b.codigovenda)"


            Dim cmd_1 As SqlCommand
            cmd_1 = New SqlCommand(SqlInfo)
            cmd_1.Connection = con
            cmd_1.Parameters.AddWithValue("@DataInicio", DataInicioString)
            ' Appending 23:59:59 makes the end bound cover the whole last day, while the start
            ' bound is the first day's midnight.
            cmd_1.Parameters.AddWithValue("@DataFim", DataFimString & " 23:59:59")

            Dim ds As DataSet = New DataSet()
            Dim da As SqlDataAdapter = New SqlDataAdapter()

            Try
                con.Open()
                da.SelectCommand = cmd_1
                da.Fill(ds, "tblSatMansagemRetorno")
                con.Close()

            Catch ex As Exception
                ' A failed open or fill returns False before any row is processed.
                con.Dispose()
                Return False

            End Try

            Dim cont As Integer = 0

            For infos As Integer = 0 To ds.Tables("tblSatMansagemRetorno").Rows.Count - 1

                ' Item returns Object, which is converted to String implicitly. A NULL in any of
                ' these four columns throws into the outer handler and stops the remaining rows.
                Dim Codigovenda As String = ds.Tables("tblSatMansagemRetorno").Rows.Item(infos).Item("Codigovenda")
                Dim Dados_Msg_Sat As String = ds.Tables("tblSatMansagemRetorno").Rows.Item(infos).Item("RetornoSat")
                Dim Nome_Pc As String = ds.Tables("tblSatMansagemRetorno").Rows.Item(infos).Item("NomePc")
                Dim DataHoraAtualizacao As String = ds.Tables("tblSatMansagemRetorno").Rows.Item(infos).Item("DataHoraAtualizacao")
                ' NULL when the sale has no row (or no Cpf_Cnpj) in tblGeradoXmlVenda: read as "".
                Dim Cpf_Cnpj As String = ds.Tables("tblSatMansagemRetorno").Rows.Item(infos).Item("Cpf_Cnpj").ToString()

                ' RetornoSat is pipe-separated. Field 6 holds the base64 receipt XML, field 8 the
                ' consultation key and field 9 the total value.
                Dim conteudoRetorno As String = Dados_Msg_Sat.ToString().Split("|")(6).ToString()

                ' Only the work below is handled per sale. The field-6 split just above sits
                ' outside this Try, so a RetornoSat with fewer than seven fields ends the whole
                ' loop.
                Try

                    Dim base64EncodedBytes As Byte() = System.Convert.FromBase64String(conteudoRetorno)

                    ' The bytes are decoded as UTF-8 before parsing. Bad base64 or bad XML goes to
                    ' the catch below, which writes a file for this sale and moves on to the next
                    ' one.
                    Dim XMLContentRetorno = XElement.Parse(System.Text.Encoding.UTF8.GetString(base64EncodedBytes))

                    Dim ChaveConsulta As String = Dados_Msg_Sat.ToString().Split("|")(8).ToString()
                    Dim ValorCupom As String = Dados_Msg_Sat.ToString().Split("|")(9).ToString()

                    Dim xmlRetorno As String = XMLContentRetorno.ToString()

                    Dim nav = XMLContentRetorno.CreateNavigator()
                    Dim docCfe As XPath.XPathNavigator = nav.SelectSingleNode("/CFe/infCFe")
                    ' SelectSingleNode returns Nothing for an absent element, and ToString then
                    ' throws; otherwise ToString yields the node's text.
                    Dim EmissaoData As String = nav.SelectSingleNode("//dEmi").ToString()
                    Dim EmissaoHora As String = nav.SelectSingleNode("//hEmi").ToString()


                    ' dEmi and hEmi are cut by position: the date into four digits, two digits and
                    ' the rest, and the time into two, two and the rest. For example, an hEmi of
                    ' 143005 becomes 14:30:05, and values that are too short throw in Substring
                    ' and are handled per sale.
                    Dim ano = EmissaoData.Substring(0, 4)
                    Dim mes = EmissaoData.Remove(0, 4).Substring(0, 2)
                    Dim dia = EmissaoData.Remove(0, 6)

                    Dim DatadeEmissaoSat As String = ano & "-" & mes & "-" & dia

                    Dim hora = EmissaoHora.Substring(0, 2)
                    Dim minutos = EmissaoHora.Remove(0, 2).Substring(0, 2)
                    Dim segundos = EmissaoHora.Remove(0, 4)

                    Dim HoradeEmissaoSat As String = hora & ":" & minutos & ":" & segundos

                    Dim numeroCfe As String = nav.SelectSingleNode("//nCFe").ToString()
                    Dim valorCfe As String = nav.SelectSingleNode("//vCFe").ToString()

                    ' Only the XML value switches to a comma, so 12.50 becomes 12,50, while
                    ' ValorCupom from field 9 stays as it came.
                    valorCfe = Replace(valorCfe, ".", ",")

                    Dim AssQrCodeCfeSat As String = nav.SelectSingleNode("//assinaturaQRCODE").ToString()

                    Call salvarXmlRetorno(Codigovenda, ChaveConsulta, Cpf_Cnpj, ValorCupom, xmlRetorno, valorCfe, numeroCfe, AssQrCodeCfeSat, DatadeEmissaoSat, HoradeEmissaoSat)

                Catch ex As Exception

                    ' Create Or Open a file To WRITE value For the first Time.

                    Dim win As New System.IO.StreamWriter("C:\Taltedex_\Impressoes_\Falha_Codigovenda_" & Codigovenda & ".txt")
                    ' The writer opened above overwrites any earlier file for this sale, so only
                    ' the last failure is kept. If the folder is missing, that exception escapes
                    ' to the outer handler and stops the loop.
                    win.WriteLine("Codigovenda: " & Codigovenda)
                    win.WriteLine("----------------------------------------------------------------------")
                    win.WriteLine("Codigovenda: " & Dados_Msg_Sat)
                    win.WriteLine("----------------------------------------------------------------------")
                    win.WriteLine("ex.ToString: " & ex.ToString)
                    win.Close()

                End Try

                cont = cont + 1
                index = index + 1

            Next infos


        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao VerificarSatEmitidoENaoSalvoBanco: " & ex.Message & "", "VerificarSatEmitidoENaoSalvo")
        End Try

        Return False

    End Function

End Module
End Namespace
