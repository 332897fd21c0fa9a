' Builds a per-machine identifier: gerar_Id_Unica counts the rows in the given table whose nomePc
' is this computer's name and adds one. It stores numeroPadrao, BuscarVendaSat.CodCaixa and that
' number, joined together, in the public Codigo_Id_Unico. It also stamps DataHoraAtualizacao with
' the current time, so callers read both module fields after the call.
Imports System.Data.SqlClient

Namespace Sat_BelsaRia
Module Mod_Gerar_Id_Unico
    Dim con As SqlConnection
    Dim adpt As SqlDataAdapter
    Dim tabela As DataTable
    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    ''' <summary>
    ''' Built once from My.Settings when the module is first used, so settings changed afterwards
    ''' are not picked up by this string.
    ''' </summary>
    Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim nomePc As String = System.Environment.MachineName 'Identifica o computador que está manuseando o sistema.
    Dim numeroPadrao As String = "5"
    Dim incluindo As Boolean
    Dim strCmdSalvar As String 'Para pasar como parametro
    Dim verificaoSenha As String, resultado As MsgBoxResult, qtdRetorno As String
    Public IncluirNomePc As String = nomePc
    Dim StatusCupom As String = "Nova"
    Public Codigo_Id_Unico As String
    Public DataHoraAtualizacao As String = ""

    Public Function gerar_Id_Unica(nomeTabela)

        DataHoraAtualizacao = Now.ToString("yyyyMMdd HH:mm:ss")

        Dim sql As String

        ' For example, with three rows already saved for this machine the query returns 4, and the
        ' code becomes numeroPadrao, then CodCaixa, then 4.
        sql = "SELECT count(*)+1 as numero FROM " & nomeTabela & " (NOLOCK) 
            WHERE nomePc = @nomePc"


        con = New SqlConnection(strCon)
        Cmd = New SqlCommand(sql, con)
        Cmd.Parameters.AddWithValue("@nomePc", nomePc)

        Try

            con.Open()
            dr = Cmd.ExecuteReader()

        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao gerar_Id_Unica.", "Mod_Gerar_Id_Unico")
            con.Dispose()
            Return False
        End Try

        If dr.Read() Then
            qtdRetorno = dr("numero").ToString()
            Codigo_Id_Unico = numeroPadrao & BuscarVendaSat.CodCaixa & qtdRetorno
            con.Dispose()
        End If

        con.Dispose()

        ' True once the count was read (False when the query failed, leaving Codigo_Id_Unico as
        ' it was); the code itself is read from Codigo_Id_Unico.
        Return True
    End Function

End Module
End Namespace
