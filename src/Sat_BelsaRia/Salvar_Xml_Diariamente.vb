Imports System.Xml
Namespace Sat_BelsaRia
Module Salvar_Xml_Diariamente

    ''' <summary>
    ''' Always returns False, even after a successful save. Errors are only reported through
    ''' Ultima_Falha_Sat.
    ''' </summary>
    Private Function salvarXmlDiariamenteNaPasta(xmlsat, ChaveConsulta, Pasta)

        Try
            Dim XMLDataS As XElement = System.Xml.Linq.XElement.Parse(xmlsat)
            Dim NomeXml As String = Pasta + "\" + ChaveConsulta + ".xml"
            XMLDataS.Save(NomeXml)
        Catch ex As Exception
            'caso o XML não gere terá o cupom impresso porem não terá como integrar
            Ultima_Falha_Sat("Erro função salvarXmlDiariamenteNaPasta: " & ex.Message & "", "FormArquivoXmlSatFiscal")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Runs only when the setting is exactly "Sim". Returns True once the month folder exists,
    ''' whether or not the file was written.
    ''' </summary>
    Function XmlVendaSatDiario(xmlsat, ChaveConsulta)
        If My.Settings.salvarXmlDiariamente <> "Sim" Then
            Return False
        End If
        Dim Caminho As String
        Dim Pasta As String
        Try
            Caminho = "C:\Taltedex_\XMLSatVendas"
            Pasta = Mes_Atual()
            If Pasta = "" Then
                Return False
            End If

            If Not System.IO.Directory.Exists(Caminho) Then

                System.IO.Directory.CreateDirectory(Caminho)

            End If
            If Not System.IO.Directory.Exists(Pasta) Then
                System.IO.Directory.CreateDirectory(Pasta)
            End If
            If System.IO.Directory.Exists(Pasta) Then
                salvarXmlDiariamenteNaPasta(xmlsat, ChaveConsulta, Pasta)
                Return True
            End If

        Catch ex As Exception
            Ultima_Falha_Sat("Ocorreu uma falha ao gerar Arquivi automatvicamente, feche o modulo e tente novamente!", "FormArquivoXmlSatFiscal")
        End Try

        Return False
    End Function
    Private Function Mes_Atual()
        ' Today goes through the culture's short date text and back. The month is not padded,
        ' giving Mes_3 rather than Mes_03.
        Dim hojeTexto As String = DateAndTime.Now.ToString("d")
        Dim D1 As Date = hojeTexto
        Dim DataAtual As String = hojeTexto
        Dim Hoje As Date = hojeTexto

        Dim dataTexto As String = D1
        Return ("C:\Taltedex_\XMLSatVendas\" & "Mes_" & Month(dataTexto) & "_de_" & Year(dataTexto))
    End Function

    'Função para retorna Data Referente Ao Ultimo Dia Do Mês Atual:
    'Ultimo Dia Do Mês Atual
    Private Function Func_Ultimo_Dia_Mes_atual(ByVal paramDataX As Date) As Date
        Dim resultado_Data As Date
        ' First day of the next month minus one day, so February gives 28 or 29.
        resultado_Data = DateAdd("m", 1, DateSerial(Year(paramDataX), Month(paramDataX), 1))
        resultado_Data = DateAdd("d", -1, resultado_Data)
        Return resultado_Data
    End Function

End Module
End Namespace
