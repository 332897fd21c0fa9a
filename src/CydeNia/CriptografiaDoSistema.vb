Imports System.Security.Cryptography
Imports System.Text

Namespace CydeNia
''' <summary>
''' Cifra de cada linha do arquivo de acesso ao banco (AES, chave própria do sistema, Base64).
''' Um texto vazio também dá uma linha não vazia.
''' </summary>
Module CriptografiaDoSistema

    Private Const ChaveSistema As String = "Sat BelsaRia - Acesso Banco de Dados"
    Private ReadOnly SaltSistema As Byte() = Encoding.UTF8.GetBytes("CydeNia.Sat")

    Private Function CriarCifra() As Aes
        Dim cifra As Aes = Aes.Create()
        Dim derivada As New Rfc2898DeriveBytes(ChaveSistema, SaltSistema, 1000)
        cifra.Key = derivada.GetBytes(32)
        cifra.IV = derivada.GetBytes(16)
        Return cifra
    End Function

    Public Function CriptografarArquivo(texto As String) As String
        Using cifra As Aes = CriarCifra(), cripto As ICryptoTransform = cifra.CreateEncryptor()
            Dim dados As Byte() = Encoding.UTF8.GetBytes(If(texto, ""))
            Return Convert.ToBase64String(cripto.TransformFinalBlock(dados, 0, dados.Length))
        End Using
    End Function

    Public Function Descriptografar(linha As String) As String
        Using cifra As Aes = CriarCifra(), decripto As ICryptoTransform = cifra.CreateDecryptor()
            Dim dados As Byte() = Convert.FromBase64String(linha)
            Return Encoding.UTF8.GetString(decripto.TransformFinalBlock(dados, 0, dados.Length))
        End Using
    End Function

End Module
End Namespace
