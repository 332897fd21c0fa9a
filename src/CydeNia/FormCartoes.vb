' Loads card records from tblCartoes into the list view lstCartao, then answers lookups by card
' name by scanning the list's rows instead of querying the database again. Carregar_cartoes must
' therefore run first; otherwise both lookups find no rows and return an empty string. The exit
' button and the Escape handler both close the form through sair.
Imports System.Data.SqlClient
Namespace CydeNia
Public Class FormCartoes


    Private Sub FormCartoes_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Reloads the list from tblCartoes. Returns False whether the load succeeds or fails; failures
    ''' are only reported through Ultima_Falha_Sat.
    ''' </summary>
    Function Carregar_cartoes()
        lstCartao.Items.Clear()
        ' The connection string is built from four application settings: server, database, user
        ' and password.
        Dim SqlCon As New SqlConnection("server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & "")
        Dim SqlQuery As New SqlCommand("select id, NomeCartao,TipoCartao,vezes,dias, porcentagem From tblCartoes (NOLOCK) ")
        SqlQuery.Connection = SqlCon
        Dim DataS As New DataSet
        Dim DataAD As New SqlDataAdapter
        Const TABELA = "tblCartoes"
        Dim Contadora As Integer
        Try
            SqlCon.Open()
            DataAD.SelectCommand = SqlQuery
            ' Fill puts the rows into a table named by TABELA, and the loop below reads that same
            ' name.
            DataAD.Fill(DataS, TABELA)
            SqlCon.Close()
        Catch ex As Exception
            Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao Carregar_Cartoes.", "formCartoes")
            ' On failure the list stays empty because it was cleared before connecting.
            SqlCon.Dispose()
            Return False
        End Try
        Contadora = 0
        Dim item As New ListViewItem

        ' The list was cleared first, so Contadora always equals Contador and points at the item
        ' just added. The subitems are stored in the order id, name, type, vezes, dias,
        ' porcentagem, and the searches read indexes 0 to 5 in that order.
        For Contador As Integer = 0 To DataS.Tables(TABELA).Rows.Count - 1
            With DataS.Tables(TABELA).Rows(Contador)

                lstCartao.Items.Add(.Item("id"))
                lstCartao.Items(Contadora).SubItems.Add(.Item("NomeCartao"))
                lstCartao.Items(Contadora).SubItems.Add(.Item("TipoCartao"))
                lstCartao.Items(Contadora).SubItems.Add(.Item("vezes"))
                lstCartao.Items(Contadora).SubItems.Add(.Item("dias"))
                lstCartao.Items(Contadora).SubItems.Add(.Item("porcentagem"))

            End With
            Contadora += 1
        Next

        Return False
    End Function

    Function BuscarTipo_Monetario(Pesquisa)
        Dim Codigo As String = ""
        Dim i As Short
        Dim item(5) As String
        Dim id As String
        Dim nome As String
        Dim tipo As String
        Dim vezes As Double
        Dim dias As Double
        Dim Porcentagem As Double
        For l As Integer = 0 To lstCartao.Items.Count - 1
            For i = 0 To 5
                item(i) = lstCartao.Items(l).SubItems(i).Text
            Next

            id = item(0)
            nome = item(1)
            tipo = item(2)
            ' If any of these three columns holds text that is not numeric, CDbl throws and the
            ' search stops.
            vezes = CDbl(item(3))
            dias = CDbl(item(4))
            Porcentagem = CDbl(item(5))

            If nome = Pesquisa Then
                ' For example, a type of "Credito" gives "3" and "Debito" gives "4". Any other
                ' type still returns at once, with an empty string.
                If tipo = "Credito" Then
                    Codigo = 3
                End If
                If tipo = "Debito" Then
                    Codigo = 4
                End If
                Return Codigo
            End If
        Next
        ' An empty list or a name with no match gives an empty string.
        Return Codigo
    End Function


    Function BuscarTipo_Cartao(Pesquisa)
        Dim Codigo As String = ""
        Dim id As String
        Dim nome As String
        Dim tipo As String
        Dim vezes As Double
        Dim dias As Double
        Dim Porcentagem As Double
        Dim i As Short
        Dim item(5) As String
        For l As Integer = 0 To lstCartao.Items.Count - 1
            For i = 0 To 5
                item(i) = lstCartao.Items(l).SubItems(i).Text
            Next

            id = item(0)
            nome = item(1)
            tipo = item(2)
            vezes = CDbl(item(3))
            dias = CDbl(item(4))
            Porcentagem = CDbl(item(5))

            If nome = Pesquisa Then
                ' The first row with a matching name wins, and its type text is returned
                ' unchanged.
                Codigo = tipo

                Return Codigo
            End If

        Next
        Return Codigo
    End Function


    Private Sub sair()
        Close()
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        sair()
    End Sub

    Private Sub FormCartoes_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            sair()
        End If
    End Sub

End Class
End Namespace
