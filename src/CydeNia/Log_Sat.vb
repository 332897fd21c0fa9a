' Form that lists the SAT return messages stored between two picked dates in a details ListView.
' The list stays empty on load and is filled by the search button or by calling carregarLogsSat
' directly. The query is parameterised with day strings, and its end bound is stretched to the end
' of the last day. Failures in either the query or the list-filling part are logged through
' Consultar_Status_Sat.Ultima_Falha_Sat rather than raised.
Imports System.Data.SqlClient

Namespace CydeNia
Public Class Log_Sat

    Dim con_SatPendente As SqlConnection
    Dim strCon_SatPendente As String = If("server = " + My.Settings.Sat_Local_Servidor + ";database = " + My.Settings.Sat_Nome_Banco + "; uid = " + My.Settings.Sat_Usuario_Banco + "; pwd = " + My.Settings.Sat_Senha_Banco, "")
    Dim adpt_SatPendente As SqlDataAdapter
    Dim tabela_SatPendente As DataTable
    Dim Cmd_SatPendente As SqlCommand
    Dim dr_SatPendente As SqlDataReader
    Dim incluindo_SatPendente As Boolean
    Dim strCmdSalvar_SatPendente As String
    Dim verificaoSenha_SatPendente As String

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        carregarLogsSat()
    End Sub

    Public Sub carregarLogsSat()
        Try
            ' Clear also removes the columns, so adding them again below does not duplicate them
            ' on repeated searches.
            lstLog.Clear()
            lstLog.Items.Clear()
            lstLog.View = View.Details
            lstLog.Columns.Add("Data Hora", 190, HorizontalAlignment.Left)
            lstLog.Columns.Add("Retorno Sat", 820, HorizontalAlignment.Left)
            lstLog.CheckBoxes = False
            lstLog.FullRowSelect = False

            Dim dataComeco = CDate(Me.dtpInicio.Text)
            Dim dataFim = CDate(Me.dtpFim.Text)
            ' The yyyyMMdd form is read by SQL Server as the same date whatever the session
            ' language.
            Dim dataStringComeco As String = dataComeco.ToString("yyyyMMdd")
            Dim dataStringFim As String = dataFim.ToString("yyyyMMdd")

            Dim cmdSql As String = ""
            ' GROUP BY on both columns collapses rows that repeat the same message at the same
            ' timestamp.
            cmdSql = "
        select RetornoSat, DatahoraAtualizacao from tblSatMansagemRetorno  (NOLOCK) 
        where DatahoraAtualizacao >= @dataComeco and DatahoraAtualizacao <= @dataFim
        group by RetornoSat, DatahoraAtualizacao 
        order by DatahoraAtualizacao"

            Dim strCon = If("server = " + My.Settings.Sat_Local_Servidor + ";database = " + My.Settings.Sat_Nome_Banco + ";
                uid = " + My.Settings.Sat_Usuario_Banco + "; pwd = " + My.Settings.Sat_Senha_Banco, "")
            Dim sqlConexao = New SqlConnection(strCon)
            Dim sqlCmd = New SqlCommand(cmdSql)
            sqlCmd.Parameters.AddWithValue("@dataComeco", dataStringComeco)
            ' Appending 23:59:59 makes the end bound include the picked day. For example, choosing
            ' one day for both pickers returns that day's rows from midnight onward.
            sqlCmd.Parameters.AddWithValue("@dataFim", dataStringFim + " 23:59:59")
            sqlCmd.Connection = sqlConexao
            Dim sqlDataAdpt As SqlDataAdapter
            Dim sqlDataSet As DataSet
            sqlDataSet = New DataSet
            sqlDataAdpt = New SqlDataAdapter

            Try
                sqlConexao.Open()
                sqlDataAdpt.SelectCommand = sqlCmd
                sqlDataAdpt.Fill(sqlDataSet, "tblSatMansagemRetorno")
                sqlConexao.Close()
            Catch ex As Exception
                ' When Open or Fill fails, the named table is never created. The loop below then
                ' fails on the missing table and is reported by the outer handler as the second
                ' part.
                Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao CarregarLogsSat 1º parte.", "Log_Sat")
                sqlConexao.Dispose()
            End Try

            Dim li As Integer = 0
            For i As Integer = 0 To sqlDataSet.Tables("tblSatMansagemRetorno").Rows.Count - 1
                ' The cell is converted implicitly from Object. A DBNull value throws and ends the
                ' fill in the outer handler.
                Dim retornoSat As String = sqlDataSet.Tables("tblSatMansagemRetorno").Rows(i)("RetornoSat")
                Dim dataHora As String = sqlDataSet.Tables("tblSatMansagemRetorno").Rows(i)("DatahoraAtualizacao")
                lstLog.Items.Add(dataHora)
                ' li mirrors the row index because the list was emptied first, so Items(li) is the
                ' item just added.
                lstLog.Items(li).SubItems.Add(retornoSat)
                li = li + 1
            Next
        Catch ex As Exception
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao CarregarLogsSat 2º parte.", "Log_Sat")
        End Try
    End Sub

    Private Sub Log_Sat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Removes any designer columns and items, so nothing shows until the first search.
        lstLog.Clear()
    End Sub
End Class
End Namespace
