Namespace CydeNia
Module Aguarde_Em_Andamento
    Dim Esperar As System.Threading.Thread
    Dim Sair_Tela As System.Threading.Thread
    Public Fechar_Form_Aguarde As String

    Public Sub Iniciar_Espera()
        Try

            ' Starts a wait thread only when the last one has ended (its FormAguarde closed), so
            ' repeated calls don't stack dialogs, also when they come before the window opens.
            If Esperar Is Nothing OrElse Not Esperar.IsAlive Then
                ' Cleared before the thread starts, so an old "Fechar" isn't read by the new
                ' dialog and a Finalizar_espera that comes first isn't undone by it.
                Fechar_Form_Aguarde = ""
                Esperar = New System.Threading.Thread(AddressOf Abrir_Tela_Espera)
                ' A background thread does not keep the process alive on exit.
                Esperar.IsBackground = True
                Esperar.Start()
            End If


        Catch ex As Exception

        End Try
    End Sub

    Public Sub Abrir_Tela_Espera()
        Try

            FormAguarde.ShowDialog()


        Catch ex As Exception
        End Try
    End Sub

    Public Sub sair_Tela_Aguardando()
        Try


            ' Only sets the flag; nothing here closes the form.
            Fechar_Form_Aguarde = "Fechar"


        Catch ex As Exception
        End Try
    End Sub

    Public Sub Finalizar_espera()
        Try
            Sair_Tela = New System.Threading.Thread(AddressOf sair_Tela_Aguardando)
            Sair_Tela.IsBackground = True
            Sair_Tela.Start()
        Catch ex As Exception

        End Try
    End Sub



End Module
End Namespace
