Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' O que os testes compartilham: as configurações do programa apontadas para os substitutos
''' (banco, SAT, caminhos) que o comando de testes do README inicia, o banco e as caixas de
''' mensagem, que um temporizador fecha como um usuário faria.
''' </summary>
Friend Module Apoio

    Private configurado As Boolean

    Public ReadOnly Property Config As Global.My.MySettings
        Get
            Return Global.My.MySettings.Default
        End Get
    End Property

    Public ReadOnly Property Telas As Global.My.MyProject.MyForms
        Get
            Return Global.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>
    ''' Os módulos do programa montam a conexão uma vez só; por isso todos os testes usam o
    ''' mesmo banco, configurado antes do primeiro uso.
    ''' </summary>
    Public Sub Configurar()
        If configurado Then Return
        configurado = True
        Config.Sat_Local_Servidor = Environment.GetEnvironmentVariable("SAT_SQL_SERVIDOR")
        Config.Sat_Nome_Banco = Environment.GetEnvironmentVariable("SAT_SQL_BANCO")
        Config.Sat_Usuario_Banco = Environment.GetEnvironmentVariable("SAT_SQL_USUARIO")
        Config.Sat_Senha_Banco = Environment.GetEnvironmentVariable("SAT_SQL_SENHA")
        Config.Sat_nomePc = Environment.MachineName
        Config.Save()
    End Sub

    Public Function Conexao() As String
        Return "server = " & Config.Sat_Local_Servidor & ";database = " & Config.Sat_Nome_Banco & "; uid = " & Config.Sat_Usuario_Banco & "; pwd = " & Config.Sat_Senha_Banco
    End Function

    Public Function Executar(sql As String, ParamArray valores() As Object) As Integer
        Using con As New SqlConnection(Conexao()), cmd As New SqlCommand(sql, con)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            con.Open()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function Consultar(sql As String, ParamArray valores() As Object) As DataTable
        Using con As New SqlConnection(Conexao()), cmd As New SqlCommand(sql, con)
            For i As Integer = 0 To valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            Dim tabela As New DataTable
            con.Open()
            tabela.Load(cmd.ExecuteReader())
            Return tabela
        End Using
    End Function

    ''' <summary>
    ''' Roda a ação fechando cada caixa de mensagem que ela abrir (botão padrão, como um usuário,
    ''' que só clica numa caixa habilitada) e devolve o texto das caixas, em ordem.
    ''' </summary>
    Public Function FecharCaixas(acao As Action) As List(Of String)
        Dim vistas As New List(Of String)
        ComUsuario(acao,
            Sub()
                For Each tela As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If tela.GetType().Name = "MessageBoxForm" AndAlso tela.Visible AndAlso tela.Enabled Then
                        Dim campo = tela.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        vistas.Add(CStr(campo?.GetValue(tela)))
                        tela.DialogResult = DialogResult.OK
                        tela.Close()
                    End If
                Next
            End Sub)
        Return vistas
    End Function

    ''' <summary>Roda a ação, lê o texto do cupom (FormCupom) que ela mostrar e o fecha no Sair, como o usuário.</summary>
    Public Function LerCupom(acao As Action) As String
        Dim texto As String = Nothing
        ComUsuario(acao,
            Sub()
                For Each cupom In Application.OpenForms.OfType(Of FormCupom).Where(Function(f) f.Visible).ToList()
                    texto = cupom.txtCupomSat.Text
                    cupom.btnSair.PerformClick()
                Next
            End Sub)
        Return texto
    End Function

    ''' <summary>
    ''' Roda a ação enquanto um temporizador faz, a cada 100 ms, o que o usuário faria nas janelas
    ''' que ela abrir.
    ''' </summary>
    Public Sub ComUsuario(acao As Action, usuario As Action)
        Dim relogio As New Timer With {.Interval = 100}
        AddHandler relogio.Tick, Sub() usuario()
        relogio.Start()
        Try
            acao()
        Finally
            relogio.Stop()
            relogio.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Roda a ação sem acesso ao banco (a senha das configurações não é mais a do servidor, que
    ''' recusa a conexão) e depois devolve a senha.
    ''' </summary>
    Public Sub SemBanco(acao As Action)
        Dim senha = Config.Sat_Senha_Banco
        Config.Sat_Senha_Banco = "senha antiga"
        Try
            acao()
        Finally
            Config.Sat_Senha_Banco = senha
        End Try
    End Sub

    ''' <summary>Roda a ação como num computador com outra cultura (separador decimal, datas).</summary>
    Public Sub NaCultura(nome As String, acao As Action)
        Dim antes = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(nome)
        Try
            acao()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = antes
        End Try
    End Sub

    ''' <summary>Deixa a fila de mensagens andar um pouco, como o tempo passa para o usuário.</summary>
    Public Sub Esperar(milissegundos As Integer)
        Dim fim = Now.AddMilliseconds(milissegundos)
        While Now < fim
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

End Module
