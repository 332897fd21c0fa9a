' Keeps the sat records in table tblSat of a SQL Server database: it lists them, loads a chosen
' row into the edit fields, and inserts or updates a row on save. Saving runs salvarSat, which
' calls obrigatoriedade, which first calls consultarSatEmUso to stop a second sat being marked for
' use on the same computer, and then checks the required fields. The computer is identified by its
' machine name, which is stored in NomeComputador when "use" is checked and cleared when it is
' not. After a successful save, iniciar clears the fields, reloads the list and calls
' Form1.BuscarSatAtribuido.
Imports System.Data.SqlClient
Namespace CydeNia
Public Class FormCadastroSat
    ''' <summary>
    ''' The string is built once from four My.Settings values when the form is created, so settings
    ''' changed later do not reach this form instance.
    ''' </summary>
    Private strCon_Sat As String = "server = " & Global.My.MySettings.Default.Sat_Local_Servidor & ";" &
                              "database = " & Global.My.MySettings.Default.Sat_Nome_Banco & "; uid = " &
                              Global.My.MySettings.Default.Sat_Usuario_Banco & "; pwd = " & Global.My.MySettings.Default.Sat_Senha_Banco & ""

    ''' <summary>
    ''' consultarSatEmUso and salvarSat replace this with a new connection before use and dispose it
    ''' in their Finally blocks, so no connection carries over between calls.
    ''' </summary>
    Dim con_Sat As New SqlConnection(strCon_Sat)
    Dim Cmd_Sat As SqlCommand
    Dim dr_Sat As SqlDataReader

    Private strCmdSalvar_Sat As String
    Private resultado_Sat As MsgBoxResult
    Private strCmdAlterar_Sat As String
    ''' <summary>
    ''' This is the key compared with NomeComputador to decide which row belongs to this computer.
    ''' </summary>
    Dim nomePc As String = System.Environment.MachineName

    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        salvarSat()
    End Sub

    ''' <summary>
    ''' Returns True when "use" is unchecked or there is no conflict. Returns False on a conflict,
    ''' when no row comes back, or on a database error.
    ''' </summary>
    Private Function consultarSatEmUso()

        If cbxUsarSat.Checked = True Then
            'Verifica se tem algum sat com esse nome
            Dim consultarSatComputador As String = ""
            ' @satMonitorado counts this computer's rows with another code and adds
            ' @codigoSatAtivo, which is 1 when the code in Form1.lblCodigoSat is also on this
            ' computer. When @CodigoSatNoPc equals that code, it adds it again. Example: one other
            ' sat here plus Form1's code here gives 1 + 1 + 1 = 3. When Form1's code is not here,
            ' @CodigoSatNoPc is NULL, the comparison fails, and 0 is added. Below, only whether
            ' the result is above 0 matters.
            consultarSatComputador = vbCrLf & "declare @satMonitorado as int;" & vbCrLf &
            "declare @codigoSatAtivo as int;" & vbCrLf &
            "declare @codigoSatNovo as nvarchar(max);" & vbCrLf &
            "declare @nomecomputador as nvarchar(max);" & vbCrLf &
            "declare @CodigoSatNoPc as nvarchar(max);" & vbCrLf & vbCrLf &
            "set @codigoSatNovo=@codigoSatParametro" & vbCrLf &
            "set @nomecomputador=@nomeComputadorParametro" & vbCrLf & vbCrLf &
            "set @satMonitorado = (SELECT count(*) FROM tblSat where nomeComputador = @nomecomputador and Codigo <> @codigoSatNovo)" & vbCrLf &
            "set @codigoSatAtivo= (SELECT count(*) FROM tblSat where nomeComputador = @nomecomputador and Codigo = @codigoSatNovo)" & vbCrLf &
            "set @CodigoSatNoPc = (SELECT isnull(codigo,0) FROM tblSat where nomeComputador = @nomecomputador and Codigo = @codigoSatNovo)" & vbCrLf &
            "set @satMonitorado = @satMonitorado + @codigoSatAtivo" & vbCrLf & vbCrLf &
            "if @codigoSatNovo = @CodigoSatNoPc" & vbCrLf &
            "  set @satMonitorado = @satMonitorado + @codigoSatAtivo" & vbCrLf &
            "else " & vbCrLf &
            "  set @satMonitorado = @satMonitorado + 0" & vbCrLf & vbCrLf &
            "SELECT @satMonitorado as '@satMonitorado', @satMonitorado as '@satMonitorado', @codigoSatAtivo as '@codigoSatAtivo'"

            con_Sat = New SqlConnection(strCon_Sat)
            Cmd_Sat = New SqlCommand(consultarSatComputador, con_Sat)
            Cmd_Sat.Parameters.AddWithValue("@codigoSatParametro", Form1.lblCodigoSat.Text)
            Cmd_Sat.Parameters.AddWithValue("@nomeComputadorParametro", nomePc)

            Try
                con_Sat.Open()
                dr_Sat = Cmd_Sat.ExecuteReader

                If dr_Sat.Read Then
                    ' The value is read as text, and VB converts it to a number for the comparison
                    ' with 0 below.
                    Dim SatNoPc = dr_Sat.Item("@satMonitorado").ToString()
                    SituacaoConexaoSat("")
                    ' A positive count is accepted only when the edited code equals Form1's code
                    ' or Form1 shows "0". Otherwise the box is unchecked, which also turns its
                    ' color black through cbxUsarSat_CheckedChanged, and the save stops.
                    If SatNoPc > 0 Then
                        If txtCodigoSat.Text = Form1.lblCodigoSat.Text Then
                            Return True
                        ElseIf Form1.lblCodigoSat.Text = "0" Then
                            Return True
                        Else
                            MsgBox("Este computador já tem um sat ativo, para alterar o sat abra o cadatro do sat atual e desabilita o uso!")
                            cbxUsarSat.Checked = False
                            Return False
                        End If
                    Else
                        Return True
                    End If
                Else
                    ' If the query returns no row, this counts as a failure and blocks the save.
                    Return False
                End If
            Catch ex As Exception
                ' On any error, the failure is recorded through Ultima_Falha_Sat, shown to the
                ' user, and the save is blocked.
                Ultima_Falha_Sat("Falha ao consultarSatEmUso.", "formCadastroSat")
                MsgBox("Não foi possível conectar ao banco de dados, erro teste:" & vbCrLf & ex.ToString,
                   MsgBoxStyle.Information,
                   "Erro ao Conectar")
                Return False
            Finally
                con_Sat.Dispose()
            End Try
        End If

        Return True
    End Function

    ''' <summary>
    ''' The in-use check runs first, then the name, the serial number and the manufacturer. The
    ''' first empty field gets focus and stops the save. A failed in-use check also returns False.
    ''' </summary>
    Private Function obrigatoriedade()
        If consultarSatEmUso() Then
            If txtCodigoSat.Text = "" Then
            End If
            If txtNomeSat.Text = "" Then
                MsgBox("O Campo Nome sat não pode estar em branco!")
                txtNomeSat.Focus()
                Return False
            ElseIf txtNumeroSat.Text = "" Then
                MsgBox("O Campo Numero de Serie do sat não pode estar em branco!")
                txtNumeroSat.Focus()
                Return False
            ElseIf txtModeloSat.Text = "" Then
                MsgBox("O Campo Fabricante sat não pode estar em branco!")
                txtModeloSat.Focus()
                Return False
            End If
            Return True
        End If

        Return False
    End Function

    Private Function salvarSat()
        If obrigatoriedade() Then
            Dim nomeComputadorSalvar = ""
            ' When the box is unchecked the name stays empty, so an update also removes the sat
            ' from whatever computer it was assigned to.
            If cbxUsarSat.Checked = True Then nomeComputadorSalvar = nomePc
            ' An empty @pCodigo inserts a row with the code row count + 1; for example, 4 rows
            ' give code 5. Any other code updates the row with that code, and if no row has it,
            ' nothing changes.
            strCmdSalvar_Sat = vbCrLf & "declare @Codigo as nvarchar(max);" & vbCrLf &
            "declare @codigoEncontrado as nvarchar (max);" & vbCrLf &
            "declare @quantidade as int;" & vbCrLf &
            "declare @NovoCodigo as int;" & vbCrLf & vbCrLf & vbCrLf &
            "set @Codigo=@pCodigo" & vbCrLf & vbCrLf &
            "set @codigoEncontrado=(select isnull(codigo,0) from tblSat  (NOLOCK) where Codigo=@Codigo)" & vbCrLf & vbCrLf &
            "set @quantidade=(select count(*) from tblSat (NOLOCK) )" & vbCrLf & vbCrLf &
            "set @NovoCodigo= @quantidade + 1" & vbCrLf & vbCrLf &
            "IF @Codigo = '' " & vbCrLf &
            "     insert into tblSat (Codigo,NomeSat,NumeroSerie,Fabricante,SignAC,NomeComputador)" & vbCrLf &
            "     values" & vbCrLf &
            "     (@NovoCodigo,@pNomeSat,@pNumeroSerie,@pFabricante," & vbCrLf &
            "     @pSignAC,@pNomeComputador)" & vbCrLf &
            "ELSE " & vbCrLf &
            "     update tblSat set NomeSat=@pNomeSat,NumeroSerie=@pNumeroSerie," & vbCrLf &
            "     Fabricante=@pFabricante,SignAC=@pSignAC,NomeComputador=@pNomeComputador" & vbCrLf &
            "     where Codigo=@Codigo"
            con_Sat = New SqlConnection(strCon_Sat)
            Cmd_Sat = New SqlCommand(strCmdSalvar_Sat, con_Sat)
            Cmd_Sat.Parameters.AddWithValue("@pCodigo", txtCodigoSat.Text)
            Cmd_Sat.Parameters.AddWithValue("@pNomeSat", txtNomeSat.Text)
            Cmd_Sat.Parameters.AddWithValue("@pNumeroSerie", txtNumeroSat.Text)
            Cmd_Sat.Parameters.AddWithValue("@pFabricante", txtModeloSat.Text)
            Cmd_Sat.Parameters.AddWithValue("@pSignAC", txtSignAC.Text)
            Cmd_Sat.Parameters.AddWithValue("@pNomeComputador", nomeComputadorSalvar)

            Try
                con_Sat.Open()
                Cmd_Sat.ExecuteNonQuery()
                ' After a successful write the list is reloaded, so it shows the saved data.
                iniciar()
                Return True
            Catch ex As Exception
                Ultima_Falha_Sat("Falha ao salvarSat.", "formCadastroSat")
                MsgBox("Não foi possivel conectar ao banco de dados para Salvar Sat, erro:" & vbCrLf & ex.ToString,
                   MsgBoxStyle.Information,
                   "Erro ao Conectar")
                Return False
            Finally
                con_Sat.Dispose()
                Cmd_Sat.Dispose()
            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' The order is clear, then reload, then Form1.BuscarSatAtribuido. It runs when the form loads
    ''' and after each successful save.
    ''' </summary>
    Public Sub iniciar()
        limparCampos()
        carregar_sat_Cadastrado()
        Form1.BuscarSatAtribuido()
    End Sub

    ''' <summary>
    ''' Emptying txtCodigoSat makes the next save an insert rather than an update.
    ''' </summary>
    Public Sub limparCampos()
        lblLocalDll.Text = "..."
        txtCodigoSat.Text = ""
        txtNomeSat.Text = ""
        txtNumeroSat.Text = ""
        txtSignAC.Text = ""
        txtModeloSat.Text = ""
        cbxUsarSat.Checked = False
    End Sub

    Private Sub FormCadastroSat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        iniciar()

    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch on every call. On a database error it records the failure and
    ''' leaves the list empty.
    ''' </summary>
    Public Sub carregar_sat_Cadastrado()
        lstSat.Items.Clear()

        Dim strCmd_Sat = ""

        ' isnull turns a column left NULL (a device entered by the shop's own SQL, without SignAC,
        ' say) into '', since each one is added to the list as text.
        strCmd_Sat = "select isnull(codigo,'') as codigo, isnull(nomesat,'') as nomesat, isnull(NumeroSerie,'') as NumeroSerie," & vbCrLf &
        "        isnull(Fabricante,'') as Fabricante, isnull(SignAC,'') as SignAC, isnull(NomeComputador,'') as NomeComputador" & vbCrLf &
        "        from tblSat (NOLOCK) " & vbCrLf &
        "        order by CONVERT(INT, LEFT(Codigo, CHARINDEX('-', Codigo + '-') - 1))"

        ' This opens its own connection from the same four settings instead of using strCon_Sat.
        Dim conCarregarSat As New SqlConnection("server = " & Global.My.MySettings.Default.Sat_Local_Servidor & ";" &
                                         "database = " & Global.My.MySettings.Default.Sat_Nome_Banco & ";" & vbCrLf &
                "                uid = " & Global.My.MySettings.Default.Sat_Usuario_Banco & "; pwd = " & Global.My.MySettings.Default.Sat_Senha_Banco & "")
        Dim cmd_carregar_sat As New SqlCommand(strCmd_Sat)

        cmd_carregar_sat.Connection = conCarregarSat
        Dim dadoSat As New DataSet
        Dim da_Sat As New SqlDataAdapter

        Try
            conCarregarSat.Open()
            da_Sat.SelectCommand = cmd_carregar_sat
            da_Sat.Fill(dadoSat, "tblSat")
            conCarregarSat.Close()
        Catch ex As Exception
            Ultima_Falha_Sat("Falha ao carregar_Sat_Cadastrado.", "formCadastroSat")
            conCarregarSat.Dispose()
            Exit Sub
        End Try

        Dim cont As Integer = 0

        ' cont advances together with x, so item cont is always the item just added.
        For x = 0 To dadoSat.Tables("tblSat").Rows.Count - 1
            ' NomeComputador is assigned to a String: empty when the device is not used on this
            ' computer.
            Dim nomeComputadorTabela As String = dadoSat.Tables("tblSat").Rows(x).Item("NomeComputador")
            ' The first column holds blank text, and the data goes into subitems 1 to 6, the same
            ' indices that selecionarSat reads back.
            lstSat.Items.Add("")

            lstSat.Items(cont).SubItems.Add(dadoSat.Tables("tblSat").Rows(x).Item("codigo"))
            ' Red marks the row whose sat is assigned to this computer.
            If nomeComputadorTabela = nomePc Then
                lstSat.Items(cont).ForeColor = Color.Red
            Else
                lstSat.Items(cont).ForeColor = Color.Black
            End If

            lstSat.Items(cont).SubItems.Add(dadoSat.Tables("tblSat").Rows(x).Item("nomesat"))
            lstSat.Items(cont).SubItems.Add(dadoSat.Tables("tblSat").Rows(x).Item("NumeroSerie"))
            lstSat.Items(cont).SubItems.Add(dadoSat.Tables("tblSat").Rows(x).Item("Fabricante"))
            lstSat.Items(cont).SubItems.Add(dadoSat.Tables("tblSat").Rows(x).Item("SignAC"))
            lstSat.Items(cont).SubItems.Add(nomeComputadorTabela)

            cont = cont + 1
        Next

    End Sub

    ''' <summary>
    ''' The form is closed and then disposed.
    ''' </summary>
    Private Sub Sair()
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Sair()
    End Sub

    ''' <summary>
    ''' Copies subitems 1 to 6 back into the fields using the same indices carregar_sat_Cadastrado
    ''' wrote. With nothing selected it does nothing. The check box and its color show whether the
    ''' row's NomeComputador equals this machine.
    ''' </summary>
    Private Sub selecionarSat()
        If lstSat.SelectedItems.Count > 0 Then
            txtCodigoSat.Text = lstSat.SelectedItems(0).SubItems(1).Text
            txtNomeSat.Text = lstSat.SelectedItems(0).SubItems(2).Text
            txtNumeroSat.Text = lstSat.SelectedItems(0).SubItems(3).Text
            txtModeloSat.Text = lstSat.SelectedItems(0).SubItems(4).Text
            txtSignAC.Text = lstSat.SelectedItems(0).SubItems(5).Text
            Dim nomeComputadorTabela = lstSat.SelectedItems(0).SubItems(6).Text
            If nomePc = nomeComputadorTabela Then
                cbxUsarSat.Checked = True
                cbxUsarSat.ForeColor = Color.Red
            Else
                cbxUsarSat.Checked = False
                cbxUsarSat.ForeColor = Color.Black
            End If
        End If
    End Sub
    Private Sub lstSat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSat.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Enter here and a double-click below both load the selected row for editing.
    ''' </summary>
    Private Sub lstSat_KeyDown(sender As Object, e As KeyEventArgs) Handles lstSat.KeyDown
        If e.KeyCode = Keys.Enter Then
            selecionarSat()
        End If
    End Sub

    Private Sub lstSat_DoubleClick(sender As Object, e As EventArgs) Handles lstSat.DoubleClick
        selecionarSat()
    End Sub

    ''' <summary>
    ''' Keeps the color in step with the checked state, including when code changes it.
    ''' </summary>
    Private Sub cbxUsarSat_CheckedChanged(sender As Object, e As EventArgs) Handles cbxUsarSat.CheckedChanged
        If cbxUsarSat.Checked Then
            cbxUsarSat.ForeColor = Color.Red
        End If
        If cbxUsarSat.Checked = False Then
            cbxUsarSat.ForeColor = Color.Black
        End If
    End Sub

    Private Sub txtCodigoSat_TextChanged(sender As Object, e As EventArgs) Handles txtCodigoSat.TextChanged

    End Sub

    Private Sub txtCodigoSat_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCodigoSat.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtSignAC_TextChanged(sender As Object, e As EventArgs) Handles txtSignAC.TextChanged

    End Sub

    Private Sub txtSignAC_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSignAC.KeyPress
        If "".IndexOf(e.KeyChar) = -1 Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtModeloSat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles txtModeloSat.SelectedIndexChanged
        ' Each recognized manufacturer name shows its DLL path, and any other text leaves the
        ' label as it is. The label is only displayed; salvarSat does not store it.
        If txtModeloSat.Text = "Kryptus" Then lblLocalDll.Text = "C:\SAT\SAT.dll"
        If txtModeloSat.Text = "Bematech" Then lblLocalDll.Text = "C:\Hermes_\Dll_Sistema\Sat\Bematech\BemaSAT32.dll"
        If txtModeloSat.Text = "Elgin" Then lblLocalDll.Text = "C:\SAT\SAT.dll"
        If txtModeloSat.Text = "Sefaz" Then lblLocalDll.Text = "C:\SAT\SAT.dll"
    End Sub

End Class
End Namespace
