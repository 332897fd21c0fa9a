' Loads header values from the database into shared variables. The software-house row (Cod 1)
' gives CnpjSoftHouse and signAC; the company row (CodigoEmpresa 1) gives CnpjEmpresa, IEEmpresa,
' indRatISSQN, cRegTrib and IM. Each function returns True only when its row is found; a missing
' row returns False, and a query error is also logged. Each replaces the module's con with a new
' connection and disposes it in Finally, which also runs after Return True, so no connection stays
' open.
Namespace Sat_BelsaRia
Module Carregar_Cabecalho_Sat

    Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim con As New SqlClient.SqlConnection(strCon)
    Dim nomePc As String = System.Environment.MachineName


    Private logado As Boolean
    Private Cmd As SqlClient.SqlCommand
    Private dr As SqlClient.SqlDataReader
    Private strCmdSalvar As String
    Private resultado As MsgBoxResult
    Private lvwwCheia As Integer
    Private strCmdAlterar As String
    Private idVenda, verificaoSenha As String

    Public Function BuscarSoftwareHouse()

        Try
            Dim VarCod As Integer = 1
            ' VarCod is fixed, so the query always reads the row with Cod '1'.
            Dim sqlQry As String = "SELECT * FROM tblSoftwereHouse (NOLOCK)  where Cod ='" & VarCod & "'"
            con = New SqlClient.SqlConnection(strCon)
            Cmd = New SqlClient.SqlCommand(sqlQry, con)
            Try
                con.Open()
                dr = Cmd.ExecuteReader
                If dr.Read Then

                    ' ToString turns a NULL column into an empty string instead of throwing.
                    CnpjSoftHouse = (dr("CnpjEmpresa")).ToString
                    signAC = (dr("signAC")).ToString

                    ' The Form1 flag is set only when the software-house row was actually read.
                    Form1.iniciarRelogio = "Sim"

                    Return True
                End If
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao BuscarSoftwareHouse.", "Carregar_Cabecalho_Sat")
                Return False
            Finally
                con.Dispose()
            End Try
        Catch ex As Exception
        End Try
        Return False

    End Function

    Public Function carregarCabecalhoSat()

        Try
            Dim VarCod As Integer = 1
            Dim sqlQry As String = "SELECT * FROM tblDadosEmpresa (NOLOCK)  where CodigoEmpresa ='" & VarCod & "'"
            con = New SqlClient.SqlConnection(strCon)
            Cmd = New SqlClient.SqlCommand(sqlQry, con)
            Try
                con.Open()
                dr = Cmd.ExecuteReader
                If dr.Read Then

                    CnpjEmpresa = (dr("CnpjEmpresa")).ToString
                    IEEmpresa = (dr("IEEmpresa")).ToString
                    indRatISSQN = (dr("indRatISSQN")).ToString
                    cRegTrib = (dr("RegimeTributario")).ToString
                    IM = (dr("IM")).ToString

                    Return True

                End If
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao carregarCabecalhoSat.", "Carregar_Cabecalho_Sat")
                Return False
            Finally
                con.Dispose()
            End Try
        Catch ex As Exception
        End Try
        Return False

    End Function

End Module
End Namespace
