Imports System.Data.SqlClient

Namespace CydeNia
Module Dados_Empresa

    ''' <summary>
    ''' Dados da empresa em texto, usados como assinatura do e-mail.
    ''' </summary>
    Public cadastro_Dados_Empresa As String = ""

    ''' <summary>
    ''' Lê a empresa 1 de tblDadosEmpresa para as configurações. True quando a linha existe.
    ''' </summary>
    Public Function Puxar_Dados_Empresa()
        ' Built anew on each call from the four Sat_ settings, so a changed server or login takes
        ' effect at the next read.
        Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
        Dim strCmd As String = "SELECT RasaoSocial, NomeFantasia, CnpjEmpresa, IEEmpresa, Endereco, NumEmpresa, CidEmpresa,
        EstEmpresa, CepEmpresa, TelEmpresa, CelEmpresa FROM tblDadosEmpresa (NOLOCK) where CodigoEmpresa = @CodigoEmpresa"
        Dim con As New SqlConnection(strCon)
        Dim cmd As New SqlCommand(strCmd, con)
        ' Only company 1 is ever read; other rows of tblDadosEmpresa are ignored.
        cmd.Parameters.AddWithValue("@CodigoEmpresa", 1)
        Try
            con.Open()
            Dim dr As SqlDataReader = cmd.ExecuteReader
            ' With no such row nothing changes: the settings and cadastro_Dados_Empresa keep their
            ' old values, and the function returns False.
            If dr.Read Then
                ' ToString turns a NULL column into "", so a null field also clears its setting.
                My.Settings.RasaoSocial = dr("RasaoSocial").ToString
                My.Settings.NomeFantasia = dr("NomeFantasia").ToString
                My.Settings.CnpjEmpresa = dr("CnpjEmpresa").ToString
                My.Settings.IEEmpresa = dr("IEEmpresa").ToString
                My.Settings.Endereco = dr("Endereco").ToString
                My.Settings.NumEmpresa = dr("NumEmpresa").ToString
                My.Settings.CidEmpresa = dr("CidEmpresa").ToString
                My.Settings.EstEmpresa = dr("EstEmpresa").ToString
                My.Settings.CepEmpresa = dr("CepEmpresa").ToString
                My.Settings.TelEmpresa = dr("TelEmpresa").ToString
                My.Settings.CelEmpresa = dr("CelEmpresa").ToString
                ' The settings are saved before the signature is built. If Save throws, the catch
                ' returns False even though the values have already changed in memory.
                My.Settings.Save()

                ' The signature has five lines, for example: the razão social, the fantasia name,
                ' "CNPJ: x  IE: y", "Rua A, 10 - Cidade/UF  CEP: z" and "Fone: a  Cel: b".
                cadastro_Dados_Empresa = My.Settings.RasaoSocial & vbNewLine &
                    My.Settings.NomeFantasia & vbNewLine &
                    "CNPJ: " & My.Settings.CnpjEmpresa & "  IE: " & My.Settings.IEEmpresa & vbNewLine &
                    My.Settings.Endereco & ", " & My.Settings.NumEmpresa & " - " & My.Settings.CidEmpresa & "/" & My.Settings.EstEmpresa & "  CEP: " & My.Settings.CepEmpresa & vbNewLine &
                    "Fone: " & My.Settings.TelEmpresa & "  Cel: " & My.Settings.CelEmpresa
                Return True
            End If
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao Puxar_Dados_Empresa", "Dados_Empresa")
        Finally
            ' Disposing the connection also closes the reader opened on it.
            con.Dispose()
        End Try
        Return False
    End Function

End Module
End Namespace
