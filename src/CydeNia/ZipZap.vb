Imports System.IO
Imports Ionic.Zip

Namespace CydeNia
Module ZipZap

    ''' <summary>
    ''' Cria o ZIP com cada arquivo da lista pelo seu próprio nome, substituindo um ZIP antigo de
    ''' mesmo nome. Um caminho repetido na lista entra uma vez só.
    ''' </summary>
    Public Sub CriarArquivoZip(arquivos As List(Of String), nomeArquivoZip As String)
        If File.Exists(nomeArquivoZip) Then
            File.Delete(nomeArquivoZip)
        End If
        Using zip As New ZipFile()
            For Each arquivo As String In arquivos
                Dim nome As String = arquivo.Substring(arquivo.LastIndexOfAny(New Char() {"\"c, "/"c}) + 1)
                If Not zip.ContainsEntry(nome) Then
                    zip.AddEntry(nome, File.ReadAllBytes(arquivo))
                End If
            Next
            Using destino As FileStream = File.Create(nomeArquivoZip)
                zip.Save(destino)
            End Using
        End Using
    End Sub

End Module
End Namespace
