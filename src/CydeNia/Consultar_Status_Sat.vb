Imports System.Data.SqlClient
Imports System.Text

Namespace CydeNia
Module Consultar_Status_Sat

    ''' <summary>
    ''' Campo 2 da resposta do ConsultarSAT, gravado por ModuloSat.Main.
    ''' </summary>
    Public RetornoStatusSat As String = ""

    Private Function strCon_Sat() As String
        Return "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    End Function

    ''' <summary>
    ''' Registra a ultima falha (mensagem e origem) e quando ocorreu. Também é chamada pela thread
    ''' de busca, por isso não toca em formulário e nunca lança exceção. Essa thread não grava: no
    ''' Mono um Save junto com o do relógio de Form1 (que grava a cada segundo) corrompe o
    ''' user.config, e o relógio grava a falha logo em seguida.
    ''' </summary>
    Public Sub Ultima_Falha_Sat(mensagem, origem)
        Try
            My.Settings.Sat_Ultima_Falha = Convert.ToString(origem) & ": " & Convert.ToString(mensagem)
            My.Settings.Sat_Ultima_Falha_Registrada = Now.ToString("dd/MM/yyyy HH:mm:ss")
            If Not Threading.Thread.CurrentThread.IsBackground Then
                My.Settings.Save()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' O SAT responde em UTF-8 e PtrToStringAnsi pode ter lido cada byte como um caractere ANSI
    ''' (Windows): os bytes voltam pela mesma página e são lidos como UTF-8, assim "operação" chega
    ''' inteiro. Um texto que já veio certo (Mono lê UTF-8) não forma UTF-8 válido e fica como está.
    ''' </summary>
    Public Function UTF8_Decode(texto As String) As String
        If texto Is Nothing Then Return texto
        Try
            Dim paginaAnsi As Integer = If(texto.Any(Function(c) AscW(c) > 255), 1252, 28591)
            Dim ansi As Encoding = Encoding.GetEncoding(paginaAnsi, EncoderFallback.ExceptionFallback, DecoderFallback.ExceptionFallback)
            Return New UTF8Encoding(False, True).GetString(ansi.GetBytes(texto))
        Catch ex As Exception
            Return texto
        End Try
    End Function

    Public Sub Consultar_Situacao_sat()
        Try
            RetornoStatusSat = ""
            Main(Form1.lblFabricante.Text)
            If RetornoStatusSat <> "" Then
                Form1.lblStatus.Text = RetornoStatusSat
            End If
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao Consultar_Situacao_sat", "Consultar_Status_Sat")
        End Try
    End Sub

    ''' <summary>
    ''' Toda venda ainda 'Aguardando' que já tem retorno 'Confirmada' ou 'Enviado' passa a 'Enviado'.
    ''' </summary>
    Public Function CorrigirSituacaoEnvio()
        Dim strCmd As String = "
update tblGeradoXmlVenda set Situacao = 'Enviado'
where Situacao = 'Aguardando' and CodigoVenda in
(select CodigoVenda from tblRetornoSatXml (NOLOCK) where Situacao in ('Confirmada','Enviado'))"
        Dim con As New SqlConnection(strCon_Sat())
        Dim cmd As New SqlCommand(strCmd, con)
        Try
            con.Open()
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao CorrigirSituacaoEnvio", "Consultar_Status_Sat")
        Finally
            con.Dispose()
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Envia de novo as vendas ainda 'Aguardando' (e não 'Canc') dos PDVs monitorados, dos ultimos
    ''' Sat_Dias_Pesquisas dias e com pelo menos Sat_MinutosPesquisa minutos.
    ''' </summary>
    Public Function Buscar_Vendas_Automaticas(ByVal FabricanteSat)
        Try
            If My.Settings.Sat_PDVs_Monitorados = "" Then
                Return False
            End If
            Dim pdvs As String() = My.Settings.Sat_PDVs_Monitorados.Split(New String() {"','"}, StringSplitOptions.None)
            Dim parametrosPdv As New StringBuilder
            For indicePdv As Integer = 0 To pdvs.Length - 1
                If indicePdv > 0 Then parametrosPdv.Append(",")
                parametrosPdv.Append("@pdv" & indicePdv)
            Next

            Dim strCmd As String = "
select c.NumCadCaixa, a.CodigoVenda, a.xmlGerado, a.Cpf_Cnpj
from tblGeradoXmlVenda (NOLOCK) a, tblCadastroCaixa (NOLOCK) c
where a.Situacao = 'Aguardando' and isnull(a.Sat,'') <> 'Canc' and a.NomePc = c.NumeroPcTerminal
and c.NumCadCaixa in (" & parametrosPdv.ToString() & ")
and a.DataHoraAtualizacao >= @DataInicio and a.DataHoraAtualizacao <= @DataFim"

            Dim con As New SqlConnection(strCon_Sat())
            Dim cmd As New SqlCommand(strCmd, con)
            For indicePdv As Integer = 0 To pdvs.Length - 1
                cmd.Parameters.AddWithValue("@pdv" & indicePdv, pdvs(indicePdv))
            Next
            cmd.Parameters.AddWithValue("@DataInicio", Now.AddDays(-CInt(My.Settings.Sat_Dias_Pesquisas)).ToString("yyyy-MM-dd HH:mm:ss"))
            cmd.Parameters.AddWithValue("@DataFim", Now.AddMinutes(-CInt(My.Settings.Sat_MinutosPesquisa)).ToString("yyyy-MM-dd HH:mm:ss"))
            Dim ds As New DataSet
            Try
                con.Open()
                Dim da As New SqlDataAdapter(cmd)
                da.Fill(ds, "tblGeradoXmlVenda")
            Finally
                con.Dispose()
            End Try

            For Each linha As DataRow In ds.Tables("tblGeradoXmlVenda").Rows
                BuscarVendaSat.CodCaixa = linha("NumCadCaixa").ToString
                Call EnviarDadosVend(linha("CodigoVenda").ToString, linha("xmlGerado").ToString, linha("Cpf_Cnpj").ToString, FabricanteSat)
            Next
            Return True
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao Buscar_Vendas_Automaticas", "Consultar_Status_Sat")
        End Try
        Return False
    End Function

End Module
End Namespace
