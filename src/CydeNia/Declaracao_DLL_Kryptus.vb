' Routes the SAT operations to C:\SAT\SAT.dll with the Cdecl convention. Each Public Function is
' only a declaration, and its empty body never runs because DllImport sends the call to the export
' named in EntryPoint. Arguments travel by value, strings as ANSI pointers, and each result comes
' back as an unconverted IntPtr that the caller has to read. Other modules here share these names,
' so callers pick this set by writing Declaracao_DLL_Kryptus before the function name.
Imports System.Runtime.CompilerServices

Namespace CydeNia
''' <summary>
''' Classe de declação da DLL principal
''' </summary>
Module Declaracao_DLL_Kryptus

    ''' <summary>
    ''' EntryPoint is the exact export name. Renaming the VB function is harmless, but changing this
    ''' string binds to a different export or fails with EntryPointNotFoundException.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarSAT", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ConsultarSAT(ByVal nSessionRandom As Integer) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="EnviarDadosVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function EnviarDadosVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal dadosVenda As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="CancelarUltimaVenda", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function CancelarUltimaVenda(ByVal numeroSessao As Integer, ByVal codigoDeAtivacao As String, ByVal Chave As String, ByVal dadosCancelamento As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarStatusOperacional", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ConsultarStatusOperacional(ByVal sessao As Integer, ByVal cod As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConsultarNumeroSessao", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ConsultarNumeroSessao(ByVal sessao As Integer, ByVal cod As String, ByVal sessao_a_ser_consultada As Integer) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ComunicarCertificadoICPBRASIL", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ComunicarCertificadoICPBRASIL(ByVal sessao As Integer, ByVal cod As String, ByVal csr As String) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ConfigurarInterfaceDeRede", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ConfigurarInterfaceDeRede(ByVal sessao As Integer, ByVal cod As String, ByVal xmlConfig As String) As IntPtr
    End Function

    ''' <summary>
    ''' cod_ativacao is the only text argument, and the result pointer is returned as is.
    ''' </summary>
    <Runtime.InteropServices.DllImport("C:\SAT\SAT.dll", EntryPoint:="ExtrairLogs", CallingConvention:=Runtime.InteropServices.CallingConvention.Cdecl)>
    Public Function ExtrairLogs(ByVal sessao As Integer, ByVal cod_ativacao As String) As IntPtr
    End Function

End Module
End Namespace
