Imports System.Runtime.InteropServices
Imports System.Text
Imports Ionic.Zip

Public Class ModulosTests

    <Fact>
    Sub Resposta_do_SAT_em_UTF8_chega_com_acentos()
        ' The trailing NUL ends the native string where PtrToStringAnsi stops reading.
        Dim bytes = Encoding.UTF8.GetBytes("123|08000|SAT em operação||" & ChrW(0))
        Dim memoria = Marshal.AllocHGlobal(bytes.Length)
        Try
            Marshal.Copy(bytes, 0, memoria, bytes.Length)
            ' The UTF-8 bytes are read back in the ANSI code page, so each accented letter arrives
            ' as two characters. UTF8_Decode must join them back into one.
            Assert.Equal("123|08000|SAT em operação||", UTF8_Decode(Marshal.PtrToStringAnsi(memoria)))
        Finally
            Marshal.FreeHGlobal(memoria)
        End Try
        ' No Windows, PtrToStringAnsi lê cada byte como um caractere da página ANSI.
        Assert.Equal("SAT em operação", UTF8_Decode(Encoding.GetEncoding(1252).GetString(Encoding.UTF8.GetBytes("SAT em operação"))))
    End Sub

    <Fact>
    Sub Zip_guarda_cada_arquivo_uma_vez_e_substitui_o_antigo()
        Dim pasta = Path.Combine(Path.GetTempPath(), "zip" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(pasta)
        Dim a = Path.Combine(pasta, "CFe1.xml"), b = Path.Combine(pasta, "CFe2.xml")
        File.WriteAllText(a, "<CFe>1</CFe>")
        File.WriteAllText(b, "<CFe>2</CFe>")
        Dim zip = Path.Combine(pasta, "mes.zip")
        ' A file already at the target path must be replaced, not kept or added to.
        File.WriteAllText(zip, "antigo")

        ' The list holds a twice, yet the archive must contain it only once.
        ZipZap.CriarArquivoZip(New List(Of String) From {a, b, a}, zip)

        Using lido = ZipFile.Read(zip)
            Assert.Equal({"CFe1.xml", "CFe2.xml"}, lido.Entries.Select(Function(e) e.FileName).OrderBy(Function(n) n).ToArray())
        End Using
    End Sub

    <Fact>
    Sub Falha_registrada_aparece_no_Log_App()
        ' The failure is recorded with its message and the routine name. The log screen must then
        ' show both along with today's date.
        Ultima_Falha_Sat("Falha ao SalvarXmlRetorno", "Salvando_XmlRetornoSat")
        Dim tela = Telas.Ultima_Falha
        tela.Show()
        Try
            Assert.Contains("Falha ao SalvarXmlRetorno", tela.txtFalha.Text)
            Assert.Contains("Salvando_XmlRetornoSat", tela.txtFalha.Text)
            ' The first ten characters of the label are the date in dd/MM/yyyy.
            Assert.Equal(Now.ToString("dd/MM/yyyy"), tela.lblDataHora.Text.Substring(0, 10))
        Finally
            tela.Close()
        End Try
    End Sub

End Class
