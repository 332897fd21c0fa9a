' Records the result of a sale's SAT emission or cancellation in SQL Server and keeps the sale's
' row in tblGeradoXmlVenda in step with it. Every function follows the same pattern: it writes SQL
' into the shared command-text field, opens a new SqlConnection from the settings-based connection
' string, runs one parameterized batch with ExecuteNonQuery, and disposes the connection.
' salvarXmlRetorno inserts a confirmed return and then calls alterarStatusCupomSat, which
' recomputes the sale's status from the stored returns. Database errors are logged through
' Ultima_Falha_Sat, and every function returns False on both paths.
Imports System.Data.SqlClient

Namespace Sat_BelsaRia
Module Salvando_xmlRetornoSat

    ''' <summary>
    ''' Built once, when the module is first used, from the four My.Settings values, so later
    ''' changes to those settings do not reach this string.
    ''' </summary>
    Dim strCon_xmlRetorn As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco &
        "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    ''' <summary>
    ''' These fields are shared by every function here, and each call replaces the connection, the
    ''' command and the SQL text held in them.
    ''' </summary>
    Dim con_xmlRetorn As SqlConnection
    Dim adpt_xmlRetorn As SqlDataAdapter
    Dim tabela_xmlRetorn As DataTable
    Dim Cmd_xmlRetorn As SqlCommand
    Dim dr_xmlRetorn As SqlDataReader
    Dim incluindo_xmlRetorn As Boolean
    Dim strCmdSalvar_xmlRetorn As String
    Dim verificaoSenha_xmlRetorn As String

    ''' <summary>
    ''' Parameters are untyped (Object), and each one is converted with CStr when it is bound.
    ''' </summary>
    Public Function salvarXmlRetorno(CodigoVenda, ChaveAcesso, CpfCnpj, chaveAcesso9, XmlRetorno, ValorSat, NumeroExtrato, qrcode, Data, Hora)

        Dim acrescimo As String
        acrescimo = "0"


        Dim DataHora As String
        DataHora = Data & " " & Hora


        Dim valorApagarSat As Double
        ' acrescimo is always "0", so the stored value equals ValorSat. ValorSat comes with a decimal
        ' comma ("12,50"), read with pt-BR's decimal comma whatever the machine's culture.
        valorApagarSat = Double.Parse(ValorSat, New Globalization.CultureInfo("pt-BR")) + CDbl(acrescimo)

        Dim Situacao, ChaveConsulta As String
        Situacao = "Confirmada"
        ChaveConsulta = ChaveAcesso
        ' Must run before @IdUnica is bound from Codigo_Id_Unico. The target table name is passed
        ' in.
        gerar_Id_Unica("tblRetornoSatXml")
        ' One batch with two statements: the insert of the confirmed return, then marking the sale
        ' 'Enviado'. Both statements read the same @CodigoVenda value.
        strCmdSalvar_xmlRetorn = "INSERT INTO tblRetornoSatXml (A.NumeroExtrato, A.ChaveConsulta, A.ValorCupom, A.XmlRetorno, A.Situacao,
        A.DataConfirmacao, A.CodigoVenda, A.QrCold,CpfCnpj,A.IdUnica, A.NomePc, A.DataHoraAtualizacao,A.chaveAcesso9) 
        values (@NumeroExtrato, @ChaveConsulta, @ValorCupom, 
        @XmlRetorno, @Situacao, @DataConfirmacao, @CodigoVenda,
        @QrCold,@CpfCnpj,@IdUnica,@NomePc,
        @DataHoraAtualizacao,@chaveAcesso9)

        update tblGeradoXmlVenda set Situacao = 'Enviado' where CodigoVenda = @CodigoVenda"

        con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        Cmd_xmlRetorn.Parameters.AddWithValue("@NumeroExtrato", CStr(NumeroExtrato))
        Cmd_xmlRetorn.Parameters.AddWithValue("@ChaveConsulta", ChaveConsulta)
        ' The Double becomes a string in the current culture, and commas are then swapped for
        ' dots. Under pt-BR, 12.5 gives "12,5" and then "12.5"; under a dot-decimal culture,
        ' "12.5" passes through unchanged.
        Cmd_xmlRetorn.Parameters.AddWithValue("@ValorCupom", Replace(valorApagarSat, ",", "."))
        Cmd_xmlRetorn.Parameters.AddWithValue("@XmlRetorno", CStr(XmlRetorno))
        Cmd_xmlRetorn.Parameters.AddWithValue("@Situacao", Situacao)
        ' @DataConfirmacao receives only the date part, while @DataHoraAtualizacao receives the
        ' date and time joined by a space.
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataConfirmacao", CStr(Data))
        Cmd_xmlRetorn.Parameters.AddWithValue("@CodigoVenda", CStr(CodigoVenda))
        Cmd_xmlRetorn.Parameters.AddWithValue("@QrCold", CStr(qrcode))
        Cmd_xmlRetorn.Parameters.AddWithValue("@CpfCnpj", CStr(CpfCnpj))
        Cmd_xmlRetorn.Parameters.AddWithValue("@IdUnica", Codigo_Id_Unico)
        Cmd_xmlRetorn.Parameters.AddWithValue("@NomePc", IncluirNomePc)
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataHoraAtualizacao", DataHora)
        Cmd_xmlRetorn.Parameters.AddWithValue("@chaveAcesso9", CStr(chaveAcesso9))
        Try

            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()
            ' Runs only after the insert succeeds, so the new 'Confirmada' row is already counted
            ' and the sale ends up 'Enviado'. An exception here is caught by its own handler, not
            ' by the one below.
            alterarStatusCupomSat(CodigoVenda)

        Catch ex As Exception
            ' A failed insert is logged and the application is told to stop.
            Ultima_Falha_Sat("Falha ao SalvarXmlRetorno", "Salvando_XmlRetornoSat")
            Form1.pararApp()

            Return False
        Finally

            con_xmlRetorn.Dispose()
            con_xmlRetorn.Dispose()

        End Try

        Return False
    End Function

    ''' <summary>
    ''' Recomputes Situacao, Sat and ContadorEnvio for one sale. If a 'Confirmada' or 'Enviado'
    ''' return exists, the sale becomes 'Enviado'; otherwise it becomes 'Aguardando' and Sat
    ''' alternates between values. For example, with no return and Sat not 'Falha', the result is
    ''' Sat='Falha' and counter 0. The next call sees 'Falha' and sets Sat='Erro' with counter
    ''' ContadorEnvio+1, treating null as 0, so the counter becomes 1. The call after that no longer
    ''' finds 'Falha', so it starts again at 'Falha' and 0. The trailing SELECT returns rows, but
    ''' ExecuteNonQuery discards them.
    ''' </summary>
    Public Function alterarStatusCupomSat(CodigoVenda)

        strCmdSalvar_xmlRetorn = "
        declare @Quantidade as int;
declare @codigoVenda as nvarchar(max);
declare @SeJaTemFalha as nvarchar(max);
declare @falha as nvarchar(max);
declare @ContadorEnvio as nvarchar(max);

set @codigoVenda = @pCodigoVenda
set @Quantidade=0

set @SeJaTemFalha = (select COUNT(*) from tblGeradoXmlVenda (NOLOCK)  where CodigoVenda = @codigoVenda and Sat = 'Falha')

if @SeJaTemFalha > 0
set @falha = 'Erro'
else
set @falha = 'Falha'

if @falha = 'Falha'
set @ContadorEnvio = '0'
else
set @ContadorEnvio = (select isnull(ContadorEnvio,0)+ 1 from tblGeradoXmlVenda (NOLOCK)  where CodigoVenda = @codigoVenda)

set @Quantidade = (select COUNT(*) from tblRetornoSatXml  (NOLOCK) 
where CodigoVenda = @codigoVenda and situacao='Confirmada' or CodigoVenda = @codigoVenda and situacao='Enviado')

if @Quantidade > 0

      update tblGeradoXmlVenda set Situacao = 'Enviado', ContadorEnvio = @ContadorEnvio where CodigoVenda = @codigoVenda

else

      update tblGeradoXmlVenda set Situacao = 'Aguardando', Sat = @falha, ContadorEnvio = @ContadorEnvio
       where CodigoVenda = @codigoVenda


select*from tblGeradoXmlVenda  (NOLOCK)  where CodigoVenda = @codigoVenda"

        ' A connection of its own: salvarXmlRetorno calls this while the one in the module field is
        ' still open, and disposes that one afterwards.
        Dim con_xmlRetorn As New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        ' The batch copies @pCodigoVenda into its local @codigoVenda before any query uses it.
        Cmd_xmlRetorn.Parameters.AddWithValue("@pCodigoVenda", CStr(CodigoVenda))
        Try

            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()

        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao AlterarStatusCupomSat", "Salvando_XmlRetornoSat")
            Form1.pararApp()

            Return False
        Finally

            con_xmlRetorn.Dispose()
            con_xmlRetorn.Dispose()

        End Try

        Return False
    End Function
    ''' <summary>
    ''' Marks the sale's Sat as 'Falha', which is the value alterarStatusCupomSat checks for when it
    ''' chooses between 'Falha' and 'Erro'.
    ''' </summary>
    Public Function alterarStatusCancelamento(CodigoVenda)

        strCmdSalvar_xmlRetorn = "
        update tblGeradoXmlVenda set Sat = 'Falha' where CodigoVenda = @CodigoVenda"

        con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        Cmd_xmlRetorn.Parameters.AddWithValue("@CodigoVenda", CStr(CodigoVenda))
        Try

            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()

        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao AlterarStatusCancelamento", "Salvando_XmlRetornoSat")
            Form1.pararApp()
            Return False
        Finally

            con_xmlRetorn.Dispose()
            con_xmlRetorn.Dispose()

        End Try

        Return False
    End Function
    ''' <summary>
    ''' Saves a cancellation return in tblCancelamentoSatXml with Situacao 'Cancelada', today's date
    ''' and an empty QR code. Unlike salvarXmlRetorno, it does not bind chaveAcesso9.
    ''' </summary>
    Public Function salvarXmlCancelamento(CodigoVenda, ChaveAcesso, CpfCnpj, XmlRetorno, ValorSat, NumeroExtrato)

        Dim data As String
        ' The custom format writes the date as year-month-day with literal dashes, so it does not
        ' depend on the machine's date order.
        data = Now.ToString("yyyy-MM-dd")

        Dim QrCode As String
        QrCode = ""

        Dim acrescimo As String
        acrescimo = "0"

        Dim valorApagarSat As Double
        valorApagarSat = Double.Parse(ValorSat, New Globalization.CultureInfo("pt-BR")) + CDbl(acrescimo)

        Dim Situacao, ChaveConsulta As String
        Situacao = "Cancelada"
        ChaveConsulta = ChaveAcesso
        gerar_Id_Unica("tblCancelamentoSatXml")
        strCmdSalvar_xmlRetorn = "INSERT INTO tblCancelamentoSatXml (A.NumeroExtrato, A.ChaveConsulta, A.ValorCupom, A.XmlRetorno,
        A.Situacao,
        A.DataConfirmacao, A.CodigoVenda, QrCold,CpfCnpj,A.IdUnica, A.NomePc, A.DataHoraAtualizacao) 
         values (@NumeroExtrato, @ChaveConsulta, @ValorCupom, 
        @XmlRetorno, @Situacao, @DataConfirmacao, @CodigoVenda,
         @QrCold,@CpfCnpj,@IdUnica,@NomePc,@DataHoraAtualizacao)"

        con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        Cmd_xmlRetorn.Parameters.AddWithValue("@NumeroExtrato", CStr(NumeroExtrato))
        Cmd_xmlRetorn.Parameters.AddWithValue("@ChaveConsulta", ChaveConsulta)
        Cmd_xmlRetorn.Parameters.AddWithValue("@ValorCupom", Replace(valorApagarSat, ",", "."))
        Cmd_xmlRetorn.Parameters.AddWithValue("@XmlRetorno", CStr(XmlRetorno))
        Cmd_xmlRetorn.Parameters.AddWithValue("@Situacao", Situacao)
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataConfirmacao", data)
        Cmd_xmlRetorn.Parameters.AddWithValue("@CodigoVenda", CStr(CodigoVenda))
        Cmd_xmlRetorn.Parameters.AddWithValue("@QrCold", QrCode)
        Cmd_xmlRetorn.Parameters.AddWithValue("@CpfCnpj", CStr(CpfCnpj))
        Cmd_xmlRetorn.Parameters.AddWithValue("@IdUnica", Codigo_Id_Unico)
        Cmd_xmlRetorn.Parameters.AddWithValue("@NomePc", IncluirNomePc)
        ' DataHoraAtualizacao is a value defined outside this module and is not built from this
        ' call's arguments.
        Cmd_xmlRetorn.Parameters.AddWithValue("@DataHoraAtualizacao", DataHoraAtualizacao)
        Try

            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()


        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao SalvarXmlCancelamento", "Salvando_XmlRetornoSat")
            ' This is the only failure path here that logs without calling Form1.pararApp, so the
            ' application keeps running after a failed cancellation insert.
            Return False
        Finally

            con_xmlRetorn.Dispose()
            con_xmlRetorn.Dispose()

        End Try

        Return False
    End Function
    ''' <summary>
    ''' Sets Situacao to 'Cancelado' on every tblRetornoSatXml row for the sale. Those rows then no
    ''' longer count in the 'Confirmada'/'Enviado' check that alterarStatusCupomSat performs.
    ''' </summary>
    Public Function alterarStatusCancelamentoSat(CodigoVenda)

        strCmdSalvar_xmlRetorn = "
        update tblRetornoSatXml set Situacao='Cancelado' where CodigoVenda = @CodigoVenda"

        con_xmlRetorn = New SqlConnection(strCon_xmlRetorn)
        Cmd_xmlRetorn = New SqlCommand(strCmdSalvar_xmlRetorn, con_xmlRetorn)
        Cmd_xmlRetorn.Parameters.AddWithValue("@CodigoVenda", CStr(CodigoVenda))
        Try

            con_xmlRetorn.Open()
            Cmd_xmlRetorn.ExecuteNonQuery()

        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao AlterarStatsCancelamentoSat", "Salvando_XmlRetornoSat")
            Form1.pararApp()
            Return False
        Finally

            con_xmlRetorn.Dispose()
            con_xmlRetorn.Dispose()

        End Try

        Return False
    End Function

End Module
End Namespace
