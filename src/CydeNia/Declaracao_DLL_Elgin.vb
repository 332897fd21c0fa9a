' Binds the SAT operations to the library at C:\SAT\SAT.dll with the Cdecl convention, which has
' to match how that library exports them or the stack is left unbalanced in 32-bit processes. No
' CharSet is set, so String arguments are marshalled as ANSI. Every result comes back as a raw
' IntPtr for the caller to turn into text. Other modules here use the same path and signatures, so
' they reach the same library file, and calls must name the module to pick one declaration.
Namespace CydeNia
Module Declaracao_DLL_Elgin

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarSAT", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ConsultarSAT(ByVal nSessionRandom As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' numeroSessao is an Integer passed by value, while codigoDeAtivacao and dadosVenda are both
    ''' String. Swapping those two still compiles, and only the library can notice the mistake.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="EnviarDadosVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function EnviarDadosVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal dadosVenda As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="CancelarUltimaVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function CancelarUltimaVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal Chave As String, ByVal dadosCancelamento As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarStatusOperacional", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ConsultarStatusOperacional(ByVal sessao As Integer, ByVal cod As String) As IntPtr
    End Function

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
