Imports System.Reflection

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

        ' O relógio renova o carimbo de uso também quando o anterior é de um dia maior de um mês
        ' ou ano anterior (31/12 do ano passado): é comparado como data, não como texto.
        Config.Sat_DataHoraEmUso = "31/12/" & (Now.Year - 1) & " 10:00:00"
        GetType(Form1).GetMethod("ControleSat_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(tela, {tela, EventArgs.Empty})
        Assert.Equal(Today, CDate(Config.Sat_DataHoraEmUso).Date)
    End Sub

End Class
