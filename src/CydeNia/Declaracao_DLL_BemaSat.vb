' Declares eight entry points of a native SAT library loaded from a fixed absolute path. Each
' result comes back as an IntPtr, which the marshaller does not convert, so callers must read it
' themselves. No calling convention is given, so the platform default (Winapi) applies, unlike the
' Cdecl declarations in the sibling modules. Several modules in this namespace declare the same
' function names, so a caller must qualify each call with the module name to avoid an
' ambiguous-name error.
Namespace CydeNia
Module Declaracao_DLL_BemaSat

    ''' <summary>
    ''' The library is loaded on the first call, not at startup. If the file is missing, that call
    ''' throws DllNotFoundException.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="ConsultarSAT")> _
    Public Function ConsultarSAT(ByVal sSessao As Integer) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="EnviarDadosVenda")> _
    Public Function EnviarDadosVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal dadosVenda As String) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="CancelarUltimaVenda")> _
    Public Function CancelarUltimaVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal Chave As String, ByVal dadosCancelamento As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="ConsultarStatusOperacional")> _
    Public Function ConsultarStatusOperacional(ByVal sessao As Integer, ByVal cod As String) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="ConsultarNumeroSessao")> _
    Public Function ConsultarNumeroSessao(ByVal sessao As Integer, ByVal cod As String, ByVal sessao_a_ser_consultada As Integer) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="ComunicarCertificadoICPBRASIL")> _
    Public Function ComunicarCertificadoICPBRASIL(ByVal sessao As Integer, ByVal cod As String, ByVal csr As String) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="ConfigurarInterfaceDeRede")> _
    Public Function ConfigurarInterfaceDeRede(ByVal sessao As Integer, ByVal cod As String, ByVal xmlConfig As String) As IntPtr
    End Function
    <Runtime.InteropServices.DllImport("C:\Taltedex_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll", EntryPoint:="ExtrairLogs")> _
    Public Function ExtrairLogs(ByVal sessao As Integer, ByVal cod_ativacao As String) As IntPtr
    End Function


End Module

End Namespace
