' Dialog form whose Sim button opens formBancoDados modally and then closes itself, while Não and
' Cancelar close it at once. A timer closes the form on its own unless Sim was pressed first.
Namespace Sat_BelsaRia
Public Class ResultadoMensagem
    Dim contagem As Integer = 0
    Dim contar As String = ""


    Private Sub ResultadoMensagem_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnSim_Click(sender As Object, e As EventArgs) Handles btnSim.Click
        contar = "Nao"
        formBancoDados.ShowDialog()
        Me.Close()
        Me.Dispose()

    End Sub

    Private Sub btnNao_Click(sender As Object, e As EventArgs) Handles btnNao.Click
        sair()

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        sair()
    End Sub

    Private Sub txtTela_TextChanged(sender As Object, e As EventArgs) Handles txtTela.TextChanged

    End Sub

    Private Sub txtTela_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTela.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then
            e.Handled = True
        End If

    End Sub

    Private Sub sair()
        Me.Close()
        Me.Dispose()
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Ticks are counted only while contar still holds its initial value; btnSim changes it, so
        ' pressing Sim stops the countdown.
        If contar = "" Then
            contagem = contagem + 1
        End If
        ' Closes on the fifth counted tick, so the automatic close comes after five timer
        ' intervals.
        If contagem = 5 Then
            sair()
        End If


    End Sub
End Class
End Namespace
