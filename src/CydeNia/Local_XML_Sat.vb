' Holds public module-wide fields that any code in the namespace can read and write. A value set
' by one routine stays visible to every later one until something overwrites it.
Namespace CydeNia
Module Local_XML_Sat

    Public localxmlSatVenda As String
    Public localxmlSatVendaRetorno As String
    Public localxmlSatCancel As String
    Public localxmlSatCancelRetorno As String
    Public localxmlVerDadosCupom As String
    Public localxmlSatVerDadosCancel As String
    Public cpfCupom As String
    Public cnpjCupom As String
    Public nomeCupom As String
    Public ruaCupom As String
    Public numCupom As String
    Public complCupom As String
    Public BairroCupom As String
    Public MunCupom As String
    Public USCupom As String


    Public ChaveVendaCancel As String
    Public DadosCancelSat As String
    ''' <summary>
    ''' NumSessao starts at 0, and every String field starts as Nothing until it is assigned.
    ''' </summary>
    Public NumSessao As Integer
    Public cadastro As String
    Public CnpjEmpresa As String
    Public IEEmpresa As String
    Public indRatISSQN As String
    Public cRegTrib As String
    Public IM As String
    Public CnpjSoftHouse As String

    Public signAC As String

End Module
End Namespace
