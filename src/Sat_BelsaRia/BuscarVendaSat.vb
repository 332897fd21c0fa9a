' Picks up SAT work queued in the database and hands each item on: sales waiting to be sent go to
' EnviarDadosVend, and pending cancellations go to CancelarVendaSat. Buscar_Vendas runs the
' closed-register pass first and then the open-register pass; the closed pass also reruns the open
' pass after every sale it sends. Each sales pass raises ContadorEnvio first and then selects only
' rows whose counter is now 1. Before each send, the row's register number is stored in the public
' CodCaixa. Every function returns False, and failures are only logged through Ultima_Falha_Sat.
Namespace Sat_BelsaRia
Module BuscarVendaSat
    Dim strCon_Sat As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim con_Sat As New SqlClient.SqlConnection(strCon_Sat)

    Dim Cmd_Sat As SqlClient.SqlCommand
    Dim dr_Sat As SqlClient.SqlDataReader
    Dim strCmdSalvar_Sat As String
    Dim resultado_Sat As MsgBoxResult
    ''' <summary>
    ''' Register number (NumCadCaixa) of the sale being sent. It is overwritten before each
    ''' EnviarDadosVend call and keeps the last row's value after a pass.
    ''' </summary>
    Public CodCaixa As String = ""
    Dim strCmdAlterar_Sat As String


    ''' <summary>
    ''' One pass over sales of registers whose opening is 'Aberto'. Trace for a waiting sale whose
    ''' counter is NULL: pass 1 raises it to 1 and sends it; pass 2 raises it to 2; pass 3 raises it
    ''' to 3. After that the `&lt; 3` filter leaves it at 3, so this query sends it only once.
    ''' </summary>
    Function Buscar_Vendas_Aberto(ByVal FabricanteSat)

        Try

            Dim strComandoVendasPendentesAberto As String = "update tblgeradoxmlvenda set ContadorEnvio = isnull(ContadorEnvio,0) + 1
from tblgeradoxmlvenda  (NOLOCK) a, tblCupomVenda (NOLOCK)  b, tblAberturaCaixa  (NOLOCK) c, tblCadastroCaixa (NOLOCK)  d
        where a.Situacao='Aguardando' and a.Sat='Sim' and b.CodigoVenda=a.CodigoVenda and
        b.NumeroAberturaCaixa=c.NumeroCaixa and c.NumeroPcTerminal = d.NumeroPcTerminal and isnull(ContadorEnvio,0) < 3 and c.Situacao = 'Aberto'

select d.NumCadCaixa ,a.CodigoVenda,a. ValorTotal,a.xmlGerado, a.Cpf_Cnpj,a.Sat
        from tblgeradoxmlvenda  (NOLOCK) a, tblCupomVenda  (NOLOCK) b, tblAberturaCaixa  (NOLOCK) c, tblCadastroCaixa (NOLOCK)  d
        where a.Situacao='Aguardando' and a.Sat='Sim' and a.ContadorEnvio = '1' and b.CodigoVenda=a.CodigoVenda and
        b.NumeroAberturaCaixa=c.NumeroCaixa and c.NumeroPcTerminal = d.NumeroPcTerminal and c.Situacao = 'Aberto'"

            Dim strConMov_Sat As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
            Dim conMov_Sat As New SqlClient.SqlConnection(strConMov_Sat)
            Dim cmdSelect_Sat = New SqlClient.SqlCommand(strComandoVendasPendentesAberto)
            cmdSelect_Sat.Connection = conMov_Sat
            Dim ds_Sat As New DataSet
            Dim da_Sat As New SqlClient.SqlDataAdapter

            Try
                conMov_Sat.Open()
                da_Sat.SelectCommand = cmdSelect_Sat
                ' The UPDATE in the batch returns no rows, so the table gets the SELECT's result.
                ' The counters stay raised whatever happens to the sends below.
                da_Sat.Fill(ds_Sat, "tblgeradoxmlvenda")
                conMov_Sat.Close()
            Catch ex As Exception
                ' After a failed Open or Fill the DataSet has no such table. Tables(...) below
                ' then returns Nothing, the loop throws at once, and a second failure is logged.
                Ultima_Falha_Sat("Falha ao Buscar_Vendas.", "BuscarVendaSat")
                conMov_Sat.Dispose()
            End Try

            Dim n As Integer = 0

            Dim lv As New ListViewItem

            Try

                For i As Integer = 0 To ds_Sat.Tables("tblgeradoxmlvenda").Rows.Count - 1

                    ' A NULL CodigoVenda or xmlGerado makes the conversion to String throw. That
                    ' ends the loop, and the remaining rows are not sent although their counters
                    ' were already raised. A sale with no customer document (NULL Cpf_Cnpj) is
                    ' sent with "".
                    Dim CodigoVenda As String = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("CodigoVenda")
                    Dim xmlGerado As String = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("xmlGerado")
                    Dim Cpf_Cnpj As String = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("Cpf_Cnpj").ToString

                    ' NumCadCaixa is also converted to String, so a NULL here ends the loop too.
                    CodCaixa = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("NumCadCaixa")

                    ' An exception from EnviarDadosVend also ends the loop, leaving later rows
                    ' unsent with their counters already raised.
                    Call EnviarDadosVend(CodigoVenda, xmlGerado, Cpf_Cnpj, FabricanteSat)
                    n += 1
                Next
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao Buscar_Vendas 1º parte.", "BuscarVendaSat")

            End Try

        Catch ex As Exception
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Same pass as Buscar_Vendas_Aberto, but for registers whose opening has Situacao 'fechado',
    ''' with the same NULL and failure behavior.
    ''' </summary>
    Function Buscar_Vendas_Fechado(ByVal FabricanteSat)

        Try

            Dim strComandoVendasPendentesFechado As String = "update tblgeradoxmlvenda set ContadorEnvio = isnull(ContadorEnvio,0) + 1
from tblgeradoxmlvenda  (NOLOCK) a, tblCupomVenda (NOLOCK)  b, tblAberturaCaixa  (NOLOCK) c, tblCadastroCaixa (NOLOCK)  d
        where a.Situacao='Aguardando' and a.Sat='Sim' and b.CodigoVenda=a.CodigoVenda and
        b.NumeroAberturaCaixa=c.NumeroCaixa and c.NumeroPcTerminal = d.NumeroPcTerminal and isnull(ContadorEnvio,0) < 3 and c.Situacao = 'fechado'

select d.NumCadCaixa ,a.CodigoVenda,a. ValorTotal,a.xmlGerado, a.Cpf_Cnpj,a.Sat
        from tblgeradoxmlvenda  (NOLOCK) a, tblCupomVenda  (NOLOCK) b, tblAberturaCaixa  (NOLOCK) c, tblCadastroCaixa (NOLOCK)  d
        where a.Situacao='Aguardando' and a.Sat='Sim' and a.ContadorEnvio = '1' and b.CodigoVenda=a.CodigoVenda and
        b.NumeroAberturaCaixa=c.NumeroCaixa and c.NumeroPcTerminal = d.NumeroPcTerminal and c.Situacao = 'fechado'"

            Dim strConMov_Sat As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
            Dim conMov_Sat As New SqlClient.SqlConnection(strConMov_Sat)
            Dim cmdSelect_Sat = New SqlClient.SqlCommand(strComandoVendasPendentesFechado)
            cmdSelect_Sat.Connection = conMov_Sat
            Dim ds_Sat As New DataSet
            Dim da_Sat As New SqlClient.SqlDataAdapter

            Try
                conMov_Sat.Open()
                da_Sat.SelectCommand = cmdSelect_Sat
                da_Sat.Fill(ds_Sat, "tblgeradoxmlvenda")
                conMov_Sat.Close()
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao Buscar_Vendas.", "BuscarVendaSat")
                conMov_Sat.Dispose()
            End Try

            Dim n As Integer = 0

            Dim lv As New ListViewItem

            Try

                For i As Integer = 0 To ds_Sat.Tables("tblgeradoxmlvenda").Rows.Count - 1

                    Dim CodigoVenda As String = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("CodigoVenda")
                    Dim xmlGerado As String = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("xmlGerado")
                    Dim Cpf_Cnpj As String = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("Cpf_Cnpj").ToString

                    CodCaixa = ds_Sat.Tables("tblgeradoxmlvenda").Rows(i)("NumCadCaixa")

                    Call EnviarDadosVend(CodigoVenda, xmlGerado, Cpf_Cnpj, FabricanteSat)
                    n += 1
                    ' A full open-register pass runs after each closed-register sale. With two
                    ' closed sales plus the later call in Buscar_Vendas, a waiting open sale goes
                    ' from NULL to 3 within one Buscar_Vendas call. It is sent only on the first
                    ' of those passes.
                    Buscar_Vendas_Aberto(FabricanteSat)

                Next
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao Buscar_Vendas 1º parte.", "BuscarVendaSat")

            End Try

        Catch ex As Exception
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Runs closed-register sales before open-register ones. Any exception is swallowed and False
    ''' is returned.
    ''' </summary>
    Function Buscar_Vendas(ByVal FabricanteSat)

        Try
            Buscar_Vendas_Fechado(FabricanteSat)
            Buscar_Vendas_Aberto(FabricanteSat)

        Catch ex As Exception
        End Try

        Return False

    End Function

    ''' <summary>
    ''' Selects rows of tblRetornoSatXml with Sat 'Canc' and Situacao 'Confirmada' or 'Enviado',
    ''' linked to their register through tblGeradoXmlVenda.NomePc. The query changes nothing, so a
    ''' row comes back on every call for as long as those values hold.
    ''' </summary>
    Function Buscar_Cancelamento(ByVal FabricanteSat)
        Try

            Dim strComandoCancelamentosPendentes As String = "
select c.NumCadCaixa, a.ChaveConsulta, a.CodigoVenda
from tblRetornoSatXml (NOLOCK)  a, tblGeradoXmlVenda (NOLOCK)  b ,tblCadastroCaixa (NOLOCK)  c
where Sat = 'Canc'
and a.CodigoVenda = b.codigovenda and a.Situacao in ('Confirmada','Enviado')
and b.NomePc=c.NumeroPcTerminal"

            Dim strConMov_Sat As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
            Dim conMov_Sat As New SqlClient.SqlConnection(strConMov_Sat)
            Dim cmdSelect_Sat = New SqlClient.SqlCommand(strComandoCancelamentosPendentes)
            cmdSelect_Sat.Connection = conMov_Sat
            Dim ds_Sat As New DataSet
            Dim da_Sat As New SqlClient.SqlDataAdapter

            Try
                conMov_Sat.Open()
                da_Sat.SelectCommand = cmdSelect_Sat
                da_Sat.Fill(ds_Sat, "tblRetornoSatXml")
                conMov_Sat.Close()
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao Buscar_Cancelamento.", "BuscarVendaSat")
                conMov_Sat.Dispose()
            End Try

            Dim n As Integer = 0

            Dim lv As New ListViewItem

            Try
                For i As Integer = 0 To ds_Sat.Tables("tblRetornoSatXml").Rows.Count - 1

                    ' A NULL in NumCadCaixa, ChaveConsulta or CodigoVenda throws on the conversion
                    ' to String and stops the remaining cancellations.
                    Dim NumCadCaixa As String = ds_Sat.Tables("tblRetornoSatXml").Rows(i)("NumCadCaixa")
                    Dim ChaveConsulta As String = ds_Sat.Tables("tblRetornoSatXml").Rows(i)("ChaveConsulta")
                    Dim CodigoVenda As String = ds_Sat.Tables("tblRetornoSatXml").Rows(i)("CodigoVenda")
                    ' The third argument is an empty string for every cancellation.
                    Call CancelarVendaSat(NumCadCaixa, CodigoVenda, "", ChaveConsulta, FabricanteSat)
                    n += 1
                Next
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao Buscar_Cancelamento 1º parte.", "BuscarVendaSat")

            End Try

        Catch ex As Exception
        End Try

        Return False
    End Function

End Module
End Namespace
