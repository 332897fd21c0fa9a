Public Class InicioTests

    <Fact>
    Sub Inicio_abre_Form1_parado_com_os_padroes_gravados()
        Configurar()
        Config.Sat_Dias_Pesquisas = ""
        Config.Sat_MinutosPesquisa = ""
        Dim tela = Telas.Form1
        tela.Show()
        Assert.Equal("Parado", tela.lblAppSituacao.Text)
        Assert.Equal("2", Config.Sat_Dias_Pesquisas)
        Assert.Equal("30", Config.Sat_MinutosPesquisa)
    End Sub

End Class
