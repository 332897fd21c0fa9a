' Builds the SAT cancellation request: a chCanc attribute with the key of the sale to cancel, plus
' an ide block with CnpjSoftHouse, signAC and the register number. carregarXmlCancel writes this
' structure into the file at localxmlSatCancel, inside the file's existing root. criarXml builds
' it in memory under a CFeCanc root, without infAdic. Both read the shared header values as they
' stand at call time.
Namespace Sat_BelsaRia
Module Cancelamento

    Dim strCon As String = "server = " & My.Settings.Sat_Local_Servidor & ";database = " & My.Settings.Sat_Nome_Banco & "; uid = " & My.Settings.Sat_Usuario_Banco & "; pwd = " & My.Settings.Sat_Senha_Banco & ""
    Dim con As New SqlClient.SqlConnection(strCon)
    Dim nomePc As String = System.Environment.MachineName


    Private logado As Boolean
    Private Cmd As SqlClient.SqlCommand
    Private dr As SqlClient.SqlDataReader
    Private strCmdSalvar As String
    Private resultado As MsgBoxResult
    Private lvwwCheia As Integer
    Private strCmdAlterar As String
    Private idVenda, verificaoSenha As String

    ''' <summary>
    ''' Rewrites the file at localxmlSatCancel as a cancellation request for ChaveConsulta. It
    ''' always returns True, because a failure is only logged through Ultima_Falha_Sat.
    ''' </summary>
    Public Function carregarXmlCancel(ByVal ChaveConsulta, ByVal NumCadCaixa)

        Try

            ' The file must exist and hold well-formed XML, or Load throws and only the log entry
            ' results. RemoveNodes drops every child of the root but keeps the root element and
            ' its attributes.
            Dim xElementLoad = XElement.Load(localxmlSatCancel)
            xElementLoad.RemoveNodes()
            xElementLoad.Save(localxmlSatCancel)

            Dim xml1 As XElement = XElement.Load(localxmlSatCancel)

            xml1.Add(New XElement("infCFe",
               New XAttribute("chCanc", ChaveConsulta),
            New XElement("ide"),
            New XElement("emit"),
            New XElement("dest"),
            New XElement("total"),
            New XElement("infAdic")))
            ' This intermediate save leaves ide empty; if a later step fails, the file stays that
            ' way.
            xml1.Save(localxmlSatCancel)


            ' Descendants("ide")(0) is the ide element just added. CnpjSoftHouse and signAC are
            ' the values that BuscarSoftwareHouse loads.
            xml1.Descendants("ide")(0).Add(
                New XElement("CNPJ", CnpjSoftHouse),
                New XElement("signAC", signAC),
                New XElement("numeroCaixa", NumCadCaixa))

            xml1.Save(localxmlSatCancel)

        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao carregarXmlCancel.", "Cancelamento")
        End Try
        Return True
    End Function

    ''' <summary>
    ''' There is no As clause, so the return type is Object. It returns the XDocument when
    ''' construction succeeds and the Boolean True only if it throws. The declaration has version
    ''' 1.0 and no encoding or standalone value.
    ''' </summary>
    Public Function criarXml(ByVal ChaveConsulta, ByVal NumCadCaixa)

        Try
            Return New XDocument(
                                    New XDeclaration("1.0", Nothing, Nothing),
                                    New XElement("CFeCanc",
                                                    New XElement("infCFe",
                                                    New XAttribute("chCanc", ChaveConsulta),
                                                        New XElement("ide",
                                                       New XElement("CNPJ", CnpjSoftHouse),
                                                       New XElement("signAC", signAC),
                                                       New XElement("numeroCaixa", NumCadCaixa)),
                                                        New XElement("emit"),
                                                        New XElement("dest"),
                                                        New XElement("total"))))
        Catch ex As Exception
        End Try
        Return True

    End Function

End Module
End Namespace
