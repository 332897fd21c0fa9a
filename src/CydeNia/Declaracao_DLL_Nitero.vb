' Declares the SAT operations against a different library file, C:\sygmansat\dllsat.dll, with
' Cdecl, so this module is the one to call when that file is the installed library. The signatures
' match the sibling declaration modules, which lets calling code switch sets by changing only the
' module name. The file is loaded on the first call, and a missing file throws
' DllNotFoundException at that point. Every function hands back an IntPtr that the marshaller does
' not convert.
Namespace CydeNia
Module Declaracao_DLL_Nitero

    ''' <summary>
    ''' ConsultarSAT takes only the session number and no activation code, unlike every other call
    ''' in this module.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="ConsultarSAT", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ConsultarSAT(ByVal nSessionRandom As Integer) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="EnviarDadosVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function EnviarDadosVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal dadosVenda As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="CancelarUltimaVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function CancelarUltimaVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal Chave As String, ByVal dadosCancelamento As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="ConsultarStatusOperacional", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ConsultarStatusOperacional(ByVal sessao As Integer, ByVal cod As String) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="ConsultarNumeroSessao", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ConsultarNumeroSessao(ByVal sessao As Integer, ByVal cod As String, ByVal sessao_a_ser_consultada As Integer) As IntPtr
    End Function
    ''' <summary>
    ''' csr is passed as one ANSI string, so characters outside the system code page may not reach
    ''' the library intact.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="ComunicarCertificadoICPBRASIL", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ComunicarCertificadoICPBRASIL(ByVal sessao As Integer, ByVal cod As String, ByVal csr As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="ConfigurarInterfaceDeRede", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ConfigurarInterfaceDeRede(ByVal sessao As Integer, ByVal cod As String, ByVal xmlConfig As String) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("C:\sygmansat\dllsat.dll", EntryPoint:="ExtrairLogs", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)> _
    Public Function ExtrairLogs(ByVal sessao As Integer, ByVal cod_ativacao As String) As IntPtr
    End Function


End Module

End Namespace
