Imports Ionic.Zip
Imports System.Web
Namespace CydeNia
Public Class FormCupom

    Private Sub FormCupom_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
    Public Sub sair()
        ' Closes rather than disposes: under Mono a modal form that disposes itself never returns
        ' from ShowDialog. The same instance shows the next coupon.
        Close()
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        sair()
    End Sub

    Private Sub txtCupomSat_TextChanged(sender As Object, e As EventArgs) Handles txtCupomSat.TextChanged


    End Sub

    Private Sub txtCupomSat_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCupomSat.KeyPress
        ' Discards every typed character except a backtick, so the receipt cannot be edited by
        ' typing.
        If "`".IndexOf(e.KeyChar) = -1 Then
            e.Handled = True
        End If
    End Sub

    Private Sub FormCupom_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            sair()
        End If
    End Sub

  
End Class
End Namespace
