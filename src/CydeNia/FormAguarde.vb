' Shows a waiting animation: each timer tick steps the dots label one state and closes the form
' once the shared Fechar_Form_Aguarde value equals "Fechar".
Namespace CydeNia
Public Class FormAguarde
    Private Sub Controle_Tick(sender As Object, e As EventArgs) Handles Controle.Tick


        contadoroperacao()

    End Sub
    Sub sair()

        Me.Close()
    End Sub
    Sub contadoroperacao()

        If Aguarde_Em_Andamento.Fechar_Form_Aguarde = "Fechar" Then

            sair()


        End If


        ' Each branch exits after one change, so a tick advances one step; without the exits "."
        ' would pass through all four states and end on "." again.
        If lblPontinhos.Text = "." Then

            lblPontinhos.Text = ".."
            Exit Sub
        End If
        If lblPontinhos.Text = ".." Then

            lblPontinhos.Text = "..."
            Exit Sub
        End If


        If lblPontinhos.Text = "..." Then

            lblPontinhos.Text = ""
            Exit Sub
        End If


        If lblPontinhos.Text = "" Then

            lblPontinhos.Text = "."
            Exit Sub
        End If

    End Sub

    Private Sub FormAguarde_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
