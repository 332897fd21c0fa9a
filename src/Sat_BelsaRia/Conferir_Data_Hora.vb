' Checks the computer's clock and, when it can, resets it from network time. Conf_Data_Hora_Pc
' acts only if the stored last-use stamp is empty or later than now. In that case, if an HTTP
' request to google.com fails, it asks the user to confirm the clock; otherwise it sets the system
' date and time from GetNetworkTime. GetNetworkTime queries an NTP server over UDP and keeps the
' local time on any failure.
Imports System.Net
Imports System.Net.Sockets

Namespace Sat_BelsaRia
Module Conferir_Data_Hora

    Private resultado As MsgBoxResult

    ''' <summary>
    ''' Any exception from creating the request or reading the response, including an HTTP error
    ''' status, gives False.
    ''' </summary>
    Function InternetConnection() As Boolean
        Try
            Dim req As WebRequest = WebRequest.Create("http://www.google.com/")
            Try
                req.GetResponse.Close()
                req = Nothing
                Return True
            Catch ex As Exception
                req = Nothing
                Return False
            End Try

        Catch ex As Exception

        End Try
        Return False
    End Function

    '' we try to get time from internet if it is not available than it will retrun current computer time
    Public Function GetNetworkTime() As DateTime
        Dim dtNetworkTime As Object = Now
        Try
            Dim ntpData(47) As Byte
            ' 27 is 0x1B: leap indicator 0, version 3, mode 3 (client) in the 48-byte NTP header.
            ' The other bytes stay zero.
            ntpData(0) = 27

            Dim addresses As IPAddress() = Dns.GetHostEntry("time.windows.com").AddressList
            ' Only the first resolved address is tried. If it is not IPv4, Connect on the
            ' InterNetwork socket throws and the local time is kept.
            Dim ipEndPoint As New IPEndPoint(addresses(0), 123)
            Dim socket As New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)

            socket.Connect(ipEndPoint)
            ' Connect on a UDP socket sends nothing, so this 1000 ms timeout still covers the
            ' Receive below.
            socket.ReceiveTimeout = 1000

            Try
                socket.Send(ntpData)
                socket.Receive(ntpData)
                socket.Close()
            Catch ex As Exception

                socket.Close()
                ' No reply: the outer Catch keeps the computer's time.
                Throw
            End Try

            ' Bytes 40 to 47 hold the server's transmit timestamp: whole seconds since the epoch
            ' built below, then a fraction in units of 1/2^32 s, both big-endian.
            Dim intPart As ULong = System.BitConverter.ToUInt32(ntpData, 40)
            Dim fractPart As ULong = System.BitConverter.ToUInt32(ntpData, 44)

            intPart = SwapEndianness(intPart)
            fractPart = SwapEndianness(fractPart)

            ' Example: a fraction of 0x80000000 gives 0x80000000 * 1000 / 2^32 = 500 ms. The
            ' division is floating-point, and CLng rounds the total.
            Dim milliseconds = (intPart * 1000) + ((fractPart * 1000) / &H100000000)
            dtNetworkTime = (New DateTime(1900, 1, 1, 0, 0, 0, DateTimeKind.Utc)).AddMilliseconds(CLng(milliseconds))
        Catch ex As Exception
        End Try
        ' Now has Kind Local, so ToLocalTime returns the fallback unchanged; the NTP value has
        ' Kind Utc and is converted.
        Return dtNetworkTime.ToLocalTime()

    End Function

    ''' <summary>
    ''' Reverses the four low bytes; for example, &amp;H11223344 becomes &amp;H44332211. The input
    ''' comes from a UInt32, so its upper bytes are zero.
    ''' </summary>
    Private Function SwapEndianness(ByVal x As ULong) As UInteger
        Return Convert.ToUInt32(((x And &HFFL) << 24) + ((x And &HFF00L) << 8) + ((x And &HFF0000L) >> 8) + ((x And &HFF000000UL) >> 24))
    End Function

    Public Function Conf_Data_Hora_Pc()

        Try

            Dim DataHoraAtual As Date = Now

            ' The stamp is written by Form1 as "dd/MM/yyyy HH:mm:ss" and read back as a date.
            If My.Settings.Sat_DataHoraEmUso = "" OrElse Date.ParseExact(My.Settings.Sat_DataHoraEmUso, "dd/MM/yyyy HH:mm:ss", Nothing) > DataHoraAtual Then

                If InternetConnection() = False Then

                    Dim data As String = Now.ToString("dd/MM/yyyy")
                    Dim horas As String = TimeString

                    resultado = MsgBox("Não é possivel confirmar a data e hora! Você não está conectado a internet!
                
 Confira a data e hora do computador manualmente. Estão Corretas?
                
" & data & " Hora: " & horas & " ", vbYesNo, "confirmação")

                    If resultado = MsgBoxResult.No Then
                        MsgBox("Por favor corrigir a data e hora do computador antes de usar o sistema!!!")
                        ' The empty InputBox blocks until it is closed; then Form1 is disposed and
                        ' the function falls through to return False.
                        InputBox("", "", "")

                        Form1.Dispose()
                    End If

                    If resultado = MsgBoxResult.Yes Then
                        Return True
                    End If

                Else
                    ' The time passes through the current culture's text form, which drops
                    ' fractions of a second. Assigning Today and TimeOfDay sets the system clock;
                    ' if that throws, False is returned.
                    Dim dataAtual = CStr(GetNetworkTime())
                    Today = dataAtual
                    TimeOfDay = dataAtual
                End If
            End If


        Catch ex As Exception
        End Try

        ' True is returned only when the user confirms the clock while offline. The online path
        ' and the no-check path both return False.
        Return False

    End Function

End Module
End Namespace
