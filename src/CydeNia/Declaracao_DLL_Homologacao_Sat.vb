' Declares the same eight SAT calls as its sibling modules, against C:\SAT\SAT.dll with Cdecl, so
' choosing this module over another with the same path changes only the name the caller writes,
' not the library that runs. Each function has an empty body, because DllImport makes the runtime
' forward the call to the named export. An export that is absent throws
' EntryPointNotFoundException on first use. Results are IntPtr values that the marshaller leaves
' unread.
Namespace CydeNia
Module Declaracao_DLL_Homologacao_Sat

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarSAT", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ConsultarSAT(ByVal nSessionRandom As Integer) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="EnviarDadosVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function EnviarDadosVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal dadosVenda As String) As IntPtr
    End Function

    ''' <summary>
    ''' Chave and dadosCancelamento are passed as two separate ANSI strings after the activation
    ''' code.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="CancelarUltimaVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function CancelarUltimaVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal Chave As String, ByVal dadosCancelamento As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarStatusOperacional", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ConsultarStatusOperacional(ByVal sessao As Integer, ByVal cod As String) As IntPtr
    End Function

    ''' <summary>
    ''' Both session arguments are Integer, so the compiler does not check their order: sessao comes
    ''' first and sessao_a_ser_consultada last.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarNumeroSessao", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ConsultarNumeroSessao(ByVal sessao As Integer, ByVal cod As String, ByVal sessao_a_ser_consultada As Integer) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ComunicarCertificadoICPBRASIL", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ComunicarCertificadoICPBRASIL(ByVal sessao As Integer, ByVal cod As String, ByVal csr As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConfigurarInterfaceDeRede", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ConfigurarInterfaceDeRede(ByVal sessao As Integer, ByVal cod As String, ByVal xmlConfig As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ExtrairLogs", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ExtrairLogs(ByVal sessao As Integer, ByVal cod_ativacao As String) As IntPtr
    End Function

End Module
End Namespace
