Namespace CydeNia
Public Class Ultima_Falha

    ''' <summary>
    ''' Shows the last failure and its time as Ultima_Falha_Sat last wrote them to the settings.
    ''' </summary>
    Private Sub Ultima_Falha_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtFalha.Text = My.Settings.Sat_Ultima_Falha
        lblDataHora.Text = My.Settings.Sat_Ultima_Falha_Registrada
    End Sub

    Private Sub btnFechar_Click(sender As Object, e As EventArgs) Handles btnFechar.Click
        Me.Close()
    End Sub
End Class
End Namespace
