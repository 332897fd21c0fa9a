' Helpers around the local SQL Server. A module-level connection string is built from My.Settings.
' teste starts the service held in mySC when it is stopped, then waits on the console. abrirSQL
' flips the MSSQLSERVER service between running and stopped. CarregarBancosEncontrados checks
' whether the configured server accepts the configured login, and logs any failure through
' Consultar_Status_Sat.Ultima_Falha_Sat.
Imports System.Data.SqlClient
Imports System.ServiceProcess

Namespace CydeNia
Module IniciarSQL

    Dim logado As Boolean

    ''' <summary>
    ''' The two-argument If falls back to an empty string only when the concatenation is Nothing.
    ''' </summary>
    Dim strCon As String = If("server = " + My.Settings.Sat_Local_Servidor + ";database = " + My.Settings.Sat_Nome_Banco + "; uid = " + My.Settings.Sat_Usuario_Banco + "; pwd = " + My.Settings.Sat_Senha_Banco, "")
    Dim con As SqlConnection = New SqlConnection(strCon)

    Dim Cmd As SqlCommand
    Dim dr As SqlDataReader
    Dim resultado As MsgBoxResult
    Dim incluindo As Boolean
    Dim strCmdSalvar As String

    Dim versaoAtualBanco As String = "01.01.0002"

    Dim mySC As ServiceController

    Function teste()
        ' Or evaluates both Status reads, not just the first.
        If (mySC.Status.Equals(ServiceControllerStatus.Stopped)) Or
            (mySC.Status.Equals(ServiceControllerStatus.StopPending)) Then
            Try
                Console.WriteLine("Starting the service...")
                mySC.Start()
                ' WaitForStatus has no timeout here, so this blocks until the service reports
                ' Running.
                mySC.WaitForStatus(ServiceControllerStatus.Running)
                Console.WriteLine("The service is now " + mySC.Status.ToString())
            Catch ex As Exception
                Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao teste.", "IniciarSQL")
            End Try
        End If


        Console.WriteLine("Press a key to end the application...")
        ' Blocks until a line is entered on the console. The function then always returns False.
        Console.ReadLine()

        Return False

    End Function

    Private Function abrirSQL()
        ' A service that is stopped or stopping gets started; any other status, including paused
        ' or start-pending, gets a Stop request.
        Using sc As New ServiceController("MSSQLSERVER")

            If sc.Status = ServiceControllerStatus.Stopped Or sc.Status = ServiceControllerStatus.StopPending Then
                sc.Start()
                MsgBox("Stop")

            Else

                sc.Stop()

                MsgBox("Start")

            End If
        End Using

        Return True


    End Function

    Public Function CarregarBancosEncontrados()

        ' No database is named, so this only proves the server and credentials work. The
        ' three-second timeout keeps an unreachable server from stalling the caller.
        Dim conTeste As New SqlConnection("server = " + My.Settings.Sat_Local_Servidor + "; uid = " + My.Settings.Sat_Usuario_Banco + "; pwd = " + My.Settings.Sat_Senha_Banco + "
; Min Pool Size=5;Max Pool Size=250; Connect Timeout=3")
        Try

            conTeste.Open()

            Return True
        Catch ex As Exception
            Call Consultar_Status_Sat.Ultima_Falha_Sat("Falha ao CarregarBancosEncontrados.", "IniciarSQL")
            Return False
        Finally
            ' Runs after Return True as well, so the probe connection is always disposed before
            ' the caller gets the result.
            conTeste.Dispose()
        End Try

    End Function

End Module
End Namespace
