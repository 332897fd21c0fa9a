Namespace CydeNia
Module Aguarde_Em_Andamento
    Public Fechar_Form_Aguarde As String

    Public Sub Iniciar_Espera()
        Try

            ' FormAguarde lives on the calling thread (its default instance is that thread's own),
            ' not modal, so the work's own message boxes still answer; repeated calls show the same
            ' window. Painted at once: this thread is busy with the work until Finalizar_espera.
            FormAguarde.Show()
            Pintar(FormAguarde)


        Catch ex As Exception

        End Try
    End Sub

    ' Refresh paints the control itself, not its children (under Mono each child is a window of
    ' its own), so each child is painted too.
    Private Sub Pintar(tela As Control)
        tela.Refresh()
        For Each filho As Control In tela.Controls
            Pintar(filho)
        Next
    End Sub

    Public Sub Finalizar_espera()
        Try
            ' Closes the window that Iniciar_Espera opened on this same thread.
            FormAguarde.Close()
        Catch ex As Exception

        End Try
    End Sub



End Module
End Namespace
