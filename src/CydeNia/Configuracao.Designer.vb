Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Configuracao
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Configuracao))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btnSair_Siatema = New System.Windows.Forms.Button()
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnReiniciar = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.btnGravarExterno = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSenhaExterno = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtUsuarioExterno = New System.Windows.Forms.TextBox()
        Me.txtBancoExterno = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtServidorExterno = New System.Windows.Forms.TextBox()
        Me.btnTestarExterno = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnGravar_Local = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtSenhaLocal = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtUsuarioLocal = New System.Windows.Forms.TextBox()
        Me.txtBancoLocal = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServidorLocal = New System.Windows.Forms.TextBox()
        Me.btnTestar_Local = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblStatusEnvio = New System.Windows.Forms.Label()
        Me.btnSalvarEmail = New System.Windows.Forms.Button()
        Me.lstEmails = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColunaDescricao = New System.Windows.Forms.ColumnHeader()
        Me.ColunaValorUnitario = New System.Windows.Forms.ColumnHeader()
        Me.ColunaQuantidade = New System.Windows.Forms.ColumnHeader()
        Me.ColunaValorTotal = New System.Windows.Forms.ColumnHeader()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtPOP_Server_Host = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtPOP_Server_Port = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtHost = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPorta = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtUsuario = New System.Windows.Forms.ComboBox()
        Me.cbxServidorEmail = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbxPadrao = New System.Windows.Forms.ComboBox()
        Me.txtCodEmail = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtRemetente = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtSenha = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtCodUsuario = New System.Windows.Forms.TextBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.lbStatusEnvio = New System.Windows.Forms.Label()
        Me.cbxSelecionarEmail = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnEnviar = New System.Windows.Forms.Button()
        Me.txtMensagem = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.btnProcurar = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lstAnexos = New System.Windows.Forms.ListBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtDestino = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtAssunto = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.btnSair = New System.Windows.Forms.Button()
        Me.btnGravar = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(809, 347)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage1.Controls.Add(Me.btnSair_Siatema)
        Me.TabPage1.Controls.Add(Me.btnCancelar)
        Me.TabPage1.Controls.Add(Me.btnReiniciar)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(801, 321)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Banco de Dados"
        '
        'btnSair_Siatema
        '
        Me.btnSair_Siatema.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair_Siatema.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair_Siatema.Location = New System.Drawing.Point(691, 286)
        Me.btnSair_Siatema.Name = "btnSair_Siatema"
        Me.btnSair_Siatema.Size = New System.Drawing.Size(96, 23)
        Me.btnSair_Siatema.TabIndex = 16
        Me.btnSair_Siatema.Text = "Sair Sistema"
        Me.btnSair_Siatema.UseVisualStyleBackColor = False
        '
        'btnCancelar
        '
        Me.btnCancelar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Location = New System.Drawing.Point(385, 286)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(96, 23)
        Me.btnCancelar.TabIndex = 13
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'btnReiniciar
        '
        Me.btnReiniciar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnReiniciar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReiniciar.Location = New System.Drawing.Point(487, 286)
        Me.btnReiniciar.Name = "btnReiniciar"
        Me.btnReiniciar.Size = New System.Drawing.Size(96, 23)
        Me.btnReiniciar.TabIndex = 14
        Me.btnReiniciar.Text = "Reiniciar"
        Me.btnReiniciar.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.GreenYellow
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(589, 286)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(96, 23)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Sair"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.btnGravarExterno)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.txtSenhaExterno)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.txtUsuarioExterno)
        Me.GroupBox2.Controls.Add(Me.txtBancoExterno)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.txtServidorExterno)
        Me.GroupBox2.Controls.Add(Me.btnTestarExterno)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(411, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(376, 228)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Banco de Dados Servidor"
        '
        'btnGravarExterno
        '
        Me.btnGravarExterno.BackColor = System.Drawing.Color.GreenYellow
        Me.btnGravarExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGravarExterno.Location = New System.Drawing.Point(265, 186)
        Me.btnGravarExterno.Name = "btnGravarExterno"
        Me.btnGravarExterno.Size = New System.Drawing.Size(96, 23)
        Me.btnGravarExterno.TabIndex = 12
        Me.btnGravarExterno.Text = "Gravar"
        Me.btnGravarExterno.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(27, 155)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(169, 16)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Senha do Banco de dados"
        '
        'txtSenhaExterno
        '
        Me.txtSenhaExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenhaExterno.Location = New System.Drawing.Point(208, 148)
        Me.txtSenhaExterno.Name = "txtSenhaExterno"
        Me.txtSenhaExterno.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenhaExterno.Size = New System.Drawing.Size(153, 22)
        Me.txtSenhaExterno.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(27, 115)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(179, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Usuário do Banco de Dados"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(27, 76)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(169, 16)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Nome do Banco de Dados"
        '
        'txtUsuarioExterno
        '
        Me.txtUsuarioExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuarioExterno.Location = New System.Drawing.Point(208, 108)
        Me.txtUsuarioExterno.Name = "txtUsuarioExterno"
        Me.txtUsuarioExterno.Size = New System.Drawing.Size(153, 22)
        Me.txtUsuarioExterno.TabIndex = 8
        '
        'txtBancoExterno
        '
        Me.txtBancoExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBancoExterno.Location = New System.Drawing.Point(208, 69)
        Me.txtBancoExterno.Name = "txtBancoExterno"
        Me.txtBancoExterno.Size = New System.Drawing.Size(153, 22)
        Me.txtBancoExterno.TabIndex = 7
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(27, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(114, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Local do Servidor"
        '
        'txtServidorExterno
        '
        Me.txtServidorExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServidorExterno.Location = New System.Drawing.Point(208, 31)
        Me.txtServidorExterno.Name = "txtServidorExterno"
        Me.txtServidorExterno.Size = New System.Drawing.Size(153, 22)
        Me.txtServidorExterno.TabIndex = 6
        '
        'btnTestarExterno
        '
        Me.btnTestarExterno.BackColor = System.Drawing.Color.GreenYellow
        Me.btnTestarExterno.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestarExterno.Location = New System.Drawing.Point(163, 186)
        Me.btnTestarExterno.Name = "btnTestarExterno"
        Me.btnTestarExterno.Size = New System.Drawing.Size(96, 23)
        Me.btnTestarExterno.TabIndex = 10
        Me.btnTestarExterno.Text = "Testar"
        Me.btnTestarExterno.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnGravar_Local)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtSenhaLocal)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtUsuarioLocal)
        Me.GroupBox1.Controls.Add(Me.txtBancoLocal)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.txtServidorLocal)
        Me.GroupBox1.Controls.Add(Me.btnTestar_Local)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(11, 41)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 228)
        Me.GroupBox1.TabIndex = 33
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Banco de Dados Local"
        '
        'btnGravar_Local
        '
        Me.btnGravar_Local.BackColor = System.Drawing.Color.GreenYellow
        Me.btnGravar_Local.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGravar_Local.Location = New System.Drawing.Point(265, 186)
        Me.btnGravar_Local.Name = "btnGravar_Local"
        Me.btnGravar_Local.Size = New System.Drawing.Size(96, 23)
        Me.btnGravar_Local.TabIndex = 5
        Me.btnGravar_Local.Text = "Gravar"
        Me.btnGravar_Local.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(27, 155)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(169, 16)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Senha do Banco de dados"
        '
        'txtSenhaLocal
        '
        Me.txtSenhaLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSenhaLocal.Location = New System.Drawing.Point(208, 148)
        Me.txtSenhaLocal.Name = "txtSenhaLocal"
        Me.txtSenhaLocal.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSenhaLocal.Size = New System.Drawing.Size(153, 22)
        Me.txtSenhaLocal.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(27, 115)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(179, 16)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Usuário do Banco de Dados"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(27, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 16)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Nome do Banco de Dados"
        '
        'txtUsuarioLocal
        '
        Me.txtUsuarioLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUsuarioLocal.Location = New System.Drawing.Point(208, 108)
        Me.txtUsuarioLocal.Name = "txtUsuarioLocal"
        Me.txtUsuarioLocal.Size = New System.Drawing.Size(153, 22)
        Me.txtUsuarioLocal.TabIndex = 2
        '
        'txtBancoLocal
        '
        Me.txtBancoLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBancoLocal.Location = New System.Drawing.Point(208, 69)
        Me.txtBancoLocal.Name = "txtBancoLocal"
        Me.txtBancoLocal.Size = New System.Drawing.Size(153, 22)
        Me.txtBancoLocal.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(27, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(114, 16)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Local do Servidor"
        '
        'txtServidorLocal
        '
        Me.txtServidorLocal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtServidorLocal.Location = New System.Drawing.Point(208, 31)
        Me.txtServidorLocal.Name = "txtServidorLocal"
        Me.txtServidorLocal.Size = New System.Drawing.Size(153, 22)
        Me.txtServidorLocal.TabIndex = 0
        '
        'btnTestar_Local
        '
        Me.btnTestar_Local.BackColor = System.Drawing.Color.GreenYellow
        Me.btnTestar_Local.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestar_Local.Location = New System.Drawing.Point(163, 186)
        Me.btnTestar_Local.Name = "btnTestar_Local"
        Me.btnTestar_Local.Size = New System.Drawing.Size(96, 23)
        Me.btnTestar_Local.TabIndex = 4
        Me.btnTestar_Local.Text = "Testar"
        Me.btnTestar_Local.UseVisualStyleBackColor = False
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage2.Controls.Add(Me.lblStatusEnvio)
        Me.TabPage2.Controls.Add(Me.btnSalvarEmail)
        Me.TabPage2.Controls.Add(Me.lstEmails)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.txtUsuario)
        Me.TabPage2.Controls.Add(Me.cbxServidorEmail)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.cbxPadrao)
        Me.TabPage2.Controls.Add(Me.txtCodEmail)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.txtRemetente)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.txtSenha)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.lblEmail)
        Me.TabPage2.Controls.Add(Me.txtCodUsuario)
        Me.TabPage2.Controls.Add(Me.txtEmail)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(801, 321)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Configurar E-mail"
        '
        'lblStatusEnvio
        '
        Me.lblStatusEnvio.AutoSize = True
        Me.lblStatusEnvio.Location = New System.Drawing.Point(15, 302)
        Me.lblStatusEnvio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatusEnvio.Name = "lblStatusEnvio"
        Me.lblStatusEnvio.Size = New System.Drawing.Size(37, 13)
        Me.lblStatusEnvio.TabIndex = 124
        Me.lblStatusEnvio.Text = "Status"
        Me.lblStatusEnvio.Visible = False
        '
        'btnSalvarEmail
        '
        Me.btnSalvarEmail.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSalvarEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvarEmail.Location = New System.Drawing.Point(685, 213)
        Me.btnSalvarEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSalvarEmail.Name = "btnSalvarEmail"
        Me.btnSalvarEmail.Size = New System.Drawing.Size(97, 86)
        Me.btnSalvarEmail.TabIndex = 123
        Me.btnSalvarEmail.Text = "Salvar E-mail"
        Me.btnSalvarEmail.UseVisualStyleBackColor = False
        '
        'lstEmails
        '
        Me.lstEmails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColunaDescricao, Me.ColunaValorUnitario, Me.ColunaQuantidade, Me.ColunaValorTotal})
        Me.lstEmails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstEmails.FullRowSelect = True
        Me.lstEmails.Location = New System.Drawing.Point(13, 199)
        Me.lstEmails.Name = "lstEmails"
        Me.lstEmails.Size = New System.Drawing.Size(653, 100)
        Me.lstEmails.TabIndex = 122
        Me.lstEmails.UseCompatibleStateImageBehavior = False
        Me.lstEmails.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Cód"
        Me.ColumnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ColunaDescricao
        '
        Me.ColunaDescricao.Text = "E-mail"
        Me.ColunaDescricao.Width = 270
        '
        'ColunaValorUnitario
        '
        Me.ColunaValorUnitario.Text = "Smtp Server Host"
        Me.ColunaValorUnitario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaValorUnitario.Width = 100
        '
        'ColunaQuantidade
        '
        Me.ColunaQuantidade.Text = "Smtp Server Port"
        Me.ColunaQuantidade.Width = 100
        '
        'ColunaValorTotal
        '
        Me.ColunaValorTotal.Text = "Usuario"
        Me.ColunaValorTotal.Width = 84
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtPOP_Server_Host)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.txtPOP_Server_Port)
        Me.GroupBox4.Controls.Add(Me.Label16)
        Me.GroupBox4.Location = New System.Drawing.Point(433, 51)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(180, 100)
        Me.GroupBox4.TabIndex = 121
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Entrada:"
        '
        'txtPOP_Server_Host
        '
        Me.txtPOP_Server_Host.Location = New System.Drawing.Point(11, 31)
        Me.txtPOP_Server_Host.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPOP_Server_Host.Name = "txtPOP_Server_Host"
        Me.txtPOP_Server_Host.Size = New System.Drawing.Size(157, 20)
        Me.txtPOP_Server_Host.TabIndex = 113
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 16)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(91, 13)
        Me.Label17.TabIndex = 114
        Me.Label17.Text = " POP Server Host"
        '
        'txtPOP_Server_Port
        '
        Me.txtPOP_Server_Port.Location = New System.Drawing.Point(11, 69)
        Me.txtPOP_Server_Port.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPOP_Server_Port.Name = "txtPOP_Server_Port"
        Me.txtPOP_Server_Port.Size = New System.Drawing.Size(157, 20)
        Me.txtPOP_Server_Port.TabIndex = 115
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 53)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(85, 13)
        Me.Label16.TabIndex = 116
        Me.Label16.Text = "POP Server Port"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtHost)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.txtPorta)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Location = New System.Drawing.Point(618, 49)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(173, 102)
        Me.GroupBox3.TabIndex = 120
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Saida:"
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(7, 33)
        Me.txtHost.Margin = New System.Windows.Forms.Padding(4)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(157, 20)
        Me.txtHost.TabIndex = 96
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 18)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(87, 13)
        Me.Label14.TabIndex = 101
        Me.Label14.Text = "SmtpServer.Host"
        '
        'txtPorta
        '
        Me.txtPorta.Location = New System.Drawing.Point(7, 71)
        Me.txtPorta.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPorta.Name = "txtPorta"
        Me.txtPorta.Size = New System.Drawing.Size(157, 20)
        Me.txtPorta.TabIndex = 102
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 55)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 13)
        Me.Label13.TabIndex = 103
        Me.Label13.Text = "SmtpServer.Port"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 10)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(98, 13)
        Me.Label20.TabIndex = 119
        Me.Label20.Text = "Servidore de E-mail"
        '
        'txtUsuario
        '
        Me.txtUsuario.FormattingEnabled = True
        Me.txtUsuario.Location = New System.Drawing.Point(350, 163)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(169, 21)
        Me.txtUsuario.TabIndex = 112
        '
        'cbxServidorEmail
        '
        Me.cbxServidorEmail.FormattingEnabled = True
        Me.cbxServidorEmail.Items.AddRange(New Object() {"Gmail", "Hotmail", "Outlook", "Yahoo", "Outros Emails"})
        Me.cbxServidorEmail.Location = New System.Drawing.Point(11, 26)
        Me.cbxServidorEmail.Name = "cbxServidorEmail"
        Me.cbxServidorEmail.Size = New System.Drawing.Size(103, 21)
        Me.cbxServidorEmail.TabIndex = 111
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(178, 150)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 110
        Me.Label10.Text = "Tipo de uso"
        '
        'cbxPadrao
        '
        Me.cbxPadrao.FormattingEnabled = True
        Me.cbxPadrao.Items.AddRange(New Object() {"ArquivoFiscal", "Marketing", "Sistema"})
        Me.cbxPadrao.Location = New System.Drawing.Point(181, 164)
        Me.cbxPadrao.Name = "cbxPadrao"
        Me.cbxPadrao.Size = New System.Drawing.Size(103, 21)
        Me.cbxPadrao.TabIndex = 109
        '
        'txtCodEmail
        '
        Me.txtCodEmail.Location = New System.Drawing.Point(11, 54)
        Me.txtCodEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCodEmail.Name = "txtCodEmail"
        Me.txtCodEmail.Size = New System.Drawing.Size(43, 20)
        Me.txtCodEmail.TabIndex = 108
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 106)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(59, 13)
        Me.Label11.TabIndex = 107
        Me.Label11.Text = "Remetente"
        '
        'txtRemetente
        '
        Me.txtRemetente.Location = New System.Drawing.Point(11, 119)
        Me.txtRemetente.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRemetente.Name = "txtRemetente"
        Me.txtRemetente.Size = New System.Drawing.Size(410, 20)
        Me.txtRemetente.TabIndex = 106
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(15, 150)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 13)
        Me.Label12.TabIndex = 105
        Me.Label12.Text = "Senha"
        '
        'txtSenha
        '
        Me.txtSenha.Location = New System.Drawing.Point(11, 164)
        Me.txtSenha.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSenha.Name = "txtSenha"
        Me.txtSenha.Size = New System.Drawing.Size(157, 20)
        Me.txtSenha.TabIndex = 104
        Me.txtSenha.UseSystemPasswordChar = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(347, 147)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(43, 13)
        Me.Label15.TabIndex = 100
        Me.Label15.Text = "Usuario"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(62, 67)
        Me.lblEmail.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(35, 13)
        Me.lblEmail.TabIndex = 99
        Me.lblEmail.Text = "E-mail"
        '
        'txtCodUsuario
        '
        Me.txtCodUsuario.Location = New System.Drawing.Point(299, 164)
        Me.txtCodUsuario.Margin = New System.Windows.Forms.Padding(4)
        Me.txtCodUsuario.Name = "txtCodUsuario"
        Me.txtCodUsuario.Size = New System.Drawing.Size(43, 20)
        Me.txtCodUsuario.TabIndex = 97
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(11, 82)
        Me.txtEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(410, 20)
        Me.txtEmail.TabIndex = 98
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(199, 3)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(382, 25)
        Me.Label5.TabIndex = 67
        Me.Label5.Text = "Configuração de E-mail do Sistema"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.Label24)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(801, 321)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Envio E-mail"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.lbStatusEnvio)
        Me.GroupBox6.Controls.Add(Me.cbxSelecionarEmail)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 40)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(789, 52)
        Me.GroupBox6.TabIndex = 99
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Remetente:"
        '
        'lbStatusEnvio
        '
        Me.lbStatusEnvio.AutoSize = True
        Me.lbStatusEnvio.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStatusEnvio.Location = New System.Drawing.Point(443, 19)
        Me.lbStatusEnvio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbStatusEnvio.Name = "lbStatusEnvio"
        Me.lbStatusEnvio.Size = New System.Drawing.Size(119, 20)
        Me.lbStatusEnvio.TabIndex = 107
        Me.lbStatusEnvio.Text = "Status de envio"
        '
        'cbxSelecionarEmail
        '
        Me.cbxSelecionarEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSelecionarEmail.FormattingEnabled = True
        Me.cbxSelecionarEmail.Location = New System.Drawing.Point(6, 14)
        Me.cbxSelecionarEmail.Name = "cbxSelecionarEmail"
        Me.cbxSelecionarEmail.Size = New System.Drawing.Size(395, 28)
        Me.cbxSelecionarEmail.TabIndex = 100
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.btnEnviar)
        Me.GroupBox5.Controls.Add(Me.txtMensagem)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.txtNome)
        Me.GroupBox5.Controls.Add(Me.btnProcurar)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.lstAnexos)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.txtDestino)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.txtAssunto)
        Me.GroupBox5.Location = New System.Drawing.Point(4, 98)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(792, 217)
        Me.GroupBox5.TabIndex = 98
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Destinatario"
        '
        'btnEnviar
        '
        Me.btnEnviar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnEnviar.Location = New System.Drawing.Point(715, 175)
        Me.btnEnviar.Name = "btnEnviar"
        Me.btnEnviar.Size = New System.Drawing.Size(60, 30)
        Me.btnEnviar.TabIndex = 108
        Me.btnEnviar.Text = "Enviar"
        Me.btnEnviar.UseVisualStyleBackColor = False
        '
        'txtMensagem
        '
        Me.txtMensagem.Location = New System.Drawing.Point(4, 120)
        Me.txtMensagem.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMensagem.Multiline = True
        Me.txtMensagem.Name = "txtMensagem"
        Me.txtMensagem.Size = New System.Drawing.Size(705, 85)
        Me.txtMensagem.TabIndex = 107
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(404, 16)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(92, 13)
        Me.Label18.TabIndex = 106
        Me.Label18.Text = "Nome destinatario"
        '
        'txtNome
        '
        Me.txtNome.Location = New System.Drawing.Point(401, 31)
        Me.txtNome.Margin = New System.Windows.Forms.Padding(4)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Size = New System.Drawing.Size(308, 20)
        Me.txtNome.TabIndex = 105
        '
        'btnProcurar
        '
        Me.btnProcurar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnProcurar.Location = New System.Drawing.Point(715, 69)
        Me.btnProcurar.Name = "btnProcurar"
        Me.btnProcurar.Size = New System.Drawing.Size(60, 30)
        Me.btnProcurar.TabIndex = 104
        Me.btnProcurar.Text = "Procurar"
        Me.btnProcurar.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(355, 53)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 13)
        Me.Label19.TabIndex = 103
        Me.Label19.Text = "Anexos :"
        '
        'lstAnexos
        '
        Me.lstAnexos.FormattingEnabled = True
        Me.lstAnexos.Location = New System.Drawing.Point(358, 69)
        Me.lstAnexos.Name = "lstAnexos"
        Me.lstAnexos.Size = New System.Drawing.Size(351, 30)
        Me.lstAnexos.TabIndex = 102
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(7, 16)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(92, 13)
        Me.Label21.TabIndex = 101
        Me.Label21.Text = "E-mail destinatario"
        '
        'txtDestino
        '
        Me.txtDestino.Location = New System.Drawing.Point(4, 31)
        Me.txtDestino.Margin = New System.Windows.Forms.Padding(4)
        Me.txtDestino.Name = "txtDestino"
        Me.txtDestino.Size = New System.Drawing.Size(387, 20)
        Me.txtDestino.TabIndex = 100
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(7, 103)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(59, 13)
        Me.Label22.TabIndex = 99
        Me.Label22.Text = "Mensagem"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(10, 62)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 98
        Me.Label23.Text = "Assunto"
        '
        'txtAssunto
        '
        Me.txtAssunto.Location = New System.Drawing.Point(4, 79)
        Me.txtAssunto.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAssunto.Name = "txtAssunto"
        Me.txtAssunto.Size = New System.Drawing.Size(347, 20)
        Me.txtAssunto.TabIndex = 97
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(231, 12)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(301, 25)
        Me.Label24.TabIndex = 97
        Me.Label24.Text = "Envio de E-mail do Sistema"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(801, 321)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Automatico"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.Honeydew
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(801, 321)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Configuracao Impressora"
        '
        'btnSair
        '
        Me.btnSair.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair.Location = New System.Drawing.Point(701, 365)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(116, 32)
        Me.btnSair.TabIndex = 83
        Me.btnSair.Text = "sair"
        Me.btnSair.UseVisualStyleBackColor = False
        '
        'btnGravar
        '
        Me.btnGravar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnGravar.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGravar.Location = New System.Drawing.Point(579, 365)
        Me.btnGravar.Name = "btnGravar"
        Me.btnGravar.Size = New System.Drawing.Size(116, 32)
        Me.btnGravar.TabIndex = 84
        Me.btnGravar.Text = "Gravar"
        Me.btnGravar.UseVisualStyleBackColor = False
        '
        'Configuracao
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(843, 409)
        Me.Controls.Add(Me.btnGravar)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Configuracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuracao"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents btnSair As Button
    Friend WithEvents btnGravar As Button
    Friend WithEvents btnSair_Siatema As Button
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnReiniciar As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btnGravarExterno As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents txtSenhaExterno As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents txtUsuarioExterno As TextBox
    Friend WithEvents txtBancoExterno As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents txtServidorExterno As TextBox
    Friend WithEvents btnTestarExterno As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents btnGravar_Local As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents txtSenhaLocal As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents txtUsuarioLocal As TextBox
    Friend WithEvents txtBancoLocal As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtServidorLocal As TextBox
    Friend WithEvents btnTestar_Local As Button
    Friend WithEvents btnSalvarEmail As Button
    Friend WithEvents lstEmails As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColunaDescricao As ColumnHeader
    Friend WithEvents ColunaValorUnitario As ColumnHeader
    Friend WithEvents ColunaQuantidade As ColumnHeader
    Friend WithEvents ColunaValorTotal As ColumnHeader
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents txtPOP_Server_Host As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txtPOP_Server_Port As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents txtHost As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents txtPorta As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents txtUsuario As ComboBox
    Friend WithEvents cbxServidorEmail As ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents cbxPadrao As ComboBox
    Friend WithEvents txtCodEmail As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtRemetente As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents txtSenha As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents lblEmail As Label
    Friend WithEvents txtCodUsuario As TextBox
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents cbxSelecionarEmail As ComboBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents txtMensagem As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents txtNome As TextBox
    Friend WithEvents btnProcurar As Button
    Friend WithEvents Label19 As Label
    Friend WithEvents lstAnexos As ListBox
    Friend WithEvents Label21 As Label
    Friend WithEvents txtDestino As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents txtAssunto As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents btnEnviar As Button
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents lblStatusEnvio As Label
    Friend WithEvents lbStatusEnvio As Label
End Class
End Namespace
