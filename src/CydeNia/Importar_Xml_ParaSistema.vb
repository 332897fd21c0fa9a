' Sends a SAT return to the sale saver or the cancellation saver, depending on which kind
' SepararLoteXmlSat counts in it, and returns whether either kind was found.
Namespace CydeNia
Module Importar_Xml_ParaSistema

    Public Function Importar_Xml(RetornoSat)
        If SepararLoteXmlSat.ContarVenda(RetornoSat) > 0 Then
            ' A sale count takes precedence over a cancellation count. True is returned whatever
            ' SalvaVendaXMl holds.
            Dim SalvaVendaXMl As Boolean = Salvar_Xml_Venda.Salvar_Venda_XML("", RetornoSat, "Sim", "Sim")
            Return True
        ElseIf SepararLoteXmlSat.ContarCancelamento(RetornoSat) > 0 Then
            Dim SalvaCancelamentoXml As Boolean = Salvar_Xml_Cancelamento.Salvar_Cancelamento_XML("", RetornoSat, "Sim", "Sim")
            If SalvaCancelamentoXml = True Then
                MsgBox("Xml Cancelamento incluido com sucesso!")
            End If
            Return True
        Else
            Return False
        End If
    End Function
End Module
End Namespace
