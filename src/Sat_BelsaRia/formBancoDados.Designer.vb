Namespace Sat_BelsaRia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formBancoDados
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formBancoDados))
        Me.btnSairSistema = New System.Windows.Forms.Button()
        Me.btnReiniciar = New System.Windows.Forms.Button()
        Me.lblInforme = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnGravar = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txbSenhaBancoDados = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txbUsuarioBancoDados = New System.Windows.Forms.TextBox()
        Me.txbNomeBancoDados = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txbLocalServidor = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.cbxXMLPasta = New System.Windows.Forms.CheckBox()
        Me.cbxHabilitarTeste = New System.Windows.Forms.CheckBox()
        Me.cbxDiasBuscas = New System.Windows.Forms.ComboBox()
        Me.cbxMinutosPesquisa = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cbxSalvarXmlDiaria = New System.Windows.Forms.ComboBox()
        Me.cbxEnviarEmailXml = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cbxMonitorarMesAtual = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbxSegundosIniciar = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CbxHorasReiniciarApp = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'btnSairSistema
        '
        Me.btnSairSistema.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSairSistema.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSairSistema.Location = New System.Drawing.Point(533, 287)
        Me.btnSairSistema.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSairSistema.Name = "btnSairSistema"
        Me.btnSairSistema.Size = New System.Drawing.Size(128, 28)
        Me.btnSairSistema.TabIndex = 31
        Me.btnSairSistema.Text = "Sair Sistema"
        Me.btnSairSistema.UseVisualStyleBackColor = False
        '
        'btnReiniciar
        '
        Me.btnReiniciar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnReiniciar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReiniciar.Location = New System.Drawing.Point(533, 207)
        Me.btnReiniciar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnReiniciar.Name = "btnReiniciar"
        Me.btnReiniciar.Size = New System.Drawing.Size(128, 28)
        Me.btnReiniciar.TabIndex = 30
        Me.btnReiniciar.Text = "Reiniciar"
        Me.btnReiniciar.UseVisualStyleBackColor = False
        '
        'lblInforme
        '
        Me.lblInforme.AutoSize = True
        Me.lblInforme.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInforme.ForeColor = System.Drawing.Color.Red
        Me.lblInforme.Location = New System.Drawing.Point(41, 62)
        Me.lblInforme.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInforme.Name = "lblInforme"
        Me.lblInforme.Size = New System.Drawing.Size(83, 25)
        Me.lblInforme.TabIndex = 29
        Me.lblInforme.Text = "informe"
        Me.lblInforme.Visible = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.GreenYellow
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(533, 159)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(128, 28)
        Me.Button2.TabIndex = 28
        Me.Button2.Text = "Cancelar"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.GreenYellow
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Location = New System.Drawing.Point(533, 249)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(128, 28)
        Me.Button3.TabIndex = 27
        Me.Button3.Text = "Sair"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'btnGravar
        '
        Me.btnGravar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnGravar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGravar.Location = New System.Drawing.Point(533, 117)
        Me.btnGravar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnGravar.Name = "btnGravar"
        Me.btnGravar.Size = New System.Drawing.Size(128, 28)
        Me.btnGravar.TabIndex = 26
        Me.btnGravar.Text = "Gravar"
        Me.btnGravar.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(41, 32)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(597, 29)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Configurações de acesso ao banco de dados SQL"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(43, 266)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 20)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Senha do Banco de dados"
        '
        'txbSenhaBancoDados
        '
        Me.txbSenhaBancoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbSenhaBancoDados.Location = New System.Drawing.Point(284, 257)
        Me.txbSenhaBancoDados.Margin = New System.Windows.Forms.Padding(4)
        Me.txbSenhaBancoDados.Name = "txbSenhaBancoDados"
        Me.txbSenhaBancoDados.Size = New System.Drawing.Size(203, 26)
        Me.txbSenhaBancoDados.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(43, 217)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(220, 20)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "Usuário do Banco de Dados"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(43, 169)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(206, 20)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Nome do Banco de Dados"
        '
        'txbUsuarioBancoDados
        '
        Me.txbUsuarioBancoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbUsuarioBancoDados.Location = New System.Drawing.Point(284, 208)
        Me.txbUsuarioBancoDados.Margin = New System.Windows.Forms.Padding(4)
        Me.txbUsuarioBancoDados.Name = "txbUsuarioBancoDados"
        Me.txbUsuarioBancoDados.Size = New System.Drawing.Size(203, 26)
        Me.txbUsuarioBancoDados.TabIndex = 20
        '
        'txbNomeBancoDados
        '
        Me.txbNomeBancoDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbNomeBancoDados.Location = New System.Drawing.Point(284, 160)
        Me.txbNomeBancoDados.Margin = New System.Windows.Forms.Padding(4)
        Me.txbNomeBancoDados.Name = "txbNomeBancoDados"
        Me.txbNomeBancoDados.Size = New System.Drawing.Size(203, 26)
        Me.txbNomeBancoDados.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(43, 117)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 20)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Local do Servidor"
        '
        'txbLocalServidor
        '
        Me.txbLocalServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txbLocalServidor.Location = New System.Drawing.Point(284, 113)
        Me.txbLocalServidor.Margin = New System.Windows.Forms.Padding(4)
        Me.txbLocalServidor.Name = "txbLocalServidor"
        Me.txbLocalServidor.Size = New System.Drawing.Size(203, 26)
        Me.txbLocalServidor.TabIndex = 17
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.GreenYellow
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(533, 68)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(128, 28)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "Testar"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'cbxXMLPasta
        '
        Me.cbxXMLPasta.AutoSize = True
        Me.cbxXMLPasta.Location = New System.Drawing.Point(46, 300)
        Me.cbxXMLPasta.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxXMLPasta.Name = "cbxXMLPasta"
        Me.cbxXMLPasta.Size = New System.Drawing.Size(117, 21)
        Me.cbxXMLPasta.TabIndex = 32
        Me.cbxXMLPasta.Text = "Xml Em Pasta"
        Me.cbxXMLPasta.UseVisualStyleBackColor = True
        '
        'cbxHabilitarTeste
        '
        Me.cbxHabilitarTeste.AutoSize = True
        Me.cbxHabilitarTeste.Location = New System.Drawing.Point(171, 300)
        Me.cbxHabilitarTeste.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxHabilitarTeste.Name = "cbxHabilitarTeste"
        Me.cbxHabilitarTeste.Size = New System.Drawing.Size(117, 21)
        Me.cbxHabilitarTeste.TabIndex = 33
        Me.cbxHabilitarTeste.Text = "Habilitar teste"
        Me.cbxHabilitarTeste.UseVisualStyleBackColor = True
        '
        'cbxDiasBuscas
        '
        Me.cbxDiasBuscas.FormattingEnabled = True
        Me.cbxDiasBuscas.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.cbxDiasBuscas.Location = New System.Drawing.Point(207, 387)
        Me.cbxDiasBuscas.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxDiasBuscas.Name = "cbxDiasBuscas"
        Me.cbxDiasBuscas.Size = New System.Drawing.Size(89, 24)
        Me.cbxDiasBuscas.TabIndex = 34
        Me.cbxDiasBuscas.Text = "2"
        '
        'cbxMinutosPesquisa
        '
        Me.cbxMinutosPesquisa.FormattingEnabled = True
        Me.cbxMinutosPesquisa.Items.AddRange(New Object() {"5", "10", "20", "30", "40", "50", "60"})
        Me.cbxMinutosPesquisa.Location = New System.Drawing.Point(207, 358)
        Me.cbxMinutosPesquisa.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxMinutosPesquisa.Name = "cbxMinutosPesquisa"
        Me.cbxMinutosPesquisa.Size = New System.Drawing.Size(89, 24)
        Me.cbxMinutosPesquisa.TabIndex = 35
        Me.cbxMinutosPesquisa.Text = "30"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 358)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(181, 17)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Minu p/ iniciar Busca venda"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(44, 387)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(147, 17)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Dias anteriro p/ busca"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(439, 336)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 17)
        Me.Label8.TabIndex = 41
        Me.Label8.Text = "Enviar Xml Mensal"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(47, 419)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(153, 17)
        Me.Label9.TabIndex = 40
        Me.Label9.Text = "Salvar Xml diáriamente"
        '
        'cbxSalvarXmlDiaria
        '
        Me.cbxSalvarXmlDiaria.FormattingEnabled = True
        Me.cbxSalvarXmlDiaria.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxSalvarXmlDiaria.Location = New System.Drawing.Point(207, 415)
        Me.cbxSalvarXmlDiaria.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxSalvarXmlDiaria.Name = "cbxSalvarXmlDiaria"
        Me.cbxSalvarXmlDiaria.Size = New System.Drawing.Size(89, 24)
        Me.cbxSalvarXmlDiaria.TabIndex = 39
        Me.cbxSalvarXmlDiaria.Text = "Não"
        '
        'cbxEnviarEmailXml
        '
        Me.cbxEnviarEmailXml.FormattingEnabled = True
        Me.cbxEnviarEmailXml.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxEnviarEmailXml.Location = New System.Drawing.Point(572, 332)
        Me.cbxEnviarEmailXml.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxEnviarEmailXml.Name = "cbxEnviarEmailXml"
        Me.cbxEnviarEmailXml.Size = New System.Drawing.Size(89, 24)
        Me.cbxEnviarEmailXml.TabIndex = 38
        Me.cbxEnviarEmailXml.Text = "Sim"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(60, 334)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(134, 17)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "Monitorar Mês Atual"
        '
        'cbxMonitorarMesAtual
        '
        Me.cbxMonitorarMesAtual.FormattingEnabled = True
        Me.cbxMonitorarMesAtual.Items.AddRange(New Object() {"Sim", "Não"})
        Me.cbxMonitorarMesAtual.Location = New System.Drawing.Point(207, 330)
        Me.cbxMonitorarMesAtual.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxMonitorarMesAtual.Name = "cbxMonitorarMesAtual"
        Me.cbxMonitorarMesAtual.Size = New System.Drawing.Size(89, 24)
        Me.cbxMonitorarMesAtual.TabIndex = 42
        Me.cbxMonitorarMesAtual.Text = "Sim"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(353, 362)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(210, 17)
        Me.Label11.TabIndex = 45
        Me.Label11.Text = "Segundos para Iniciar Aplicativo"
        '
        'cbxSegundosIniciar
        '
        Me.cbxSegundosIniciar.FormattingEnabled = True
        Me.cbxSegundosIniciar.Items.AddRange(New Object() {"5", "10", "20", "30", "40", "50", "60"})
        Me.cbxSegundosIniciar.Location = New System.Drawing.Point(572, 360)
        Me.cbxSegundosIniciar.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxSegundosIniciar.Name = "cbxSegundosIniciar"
        Me.cbxSegundosIniciar.Size = New System.Drawing.Size(89, 24)
        Me.cbxSegundosIniciar.TabIndex = 44
        Me.cbxSegundosIniciar.Text = "30"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(401, 391)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(162, 17)
        Me.Label12.TabIndex = 47
        Me.Label12.Text = "Horas para reiniciar App"
        '
        'CbxHorasReiniciarApp
        '
        Me.CbxHorasReiniciarApp.FormattingEnabled = True
        Me.CbxHorasReiniciarApp.Items.AddRange(New Object() {"0", "6", "8", "12", "24"})
        Me.CbxHorasReiniciarApp.Location = New System.Drawing.Point(572, 389)
        Me.CbxHorasReiniciarApp.Margin = New System.Windows.Forms.Padding(4)
        Me.CbxHorasReiniciarApp.Name = "CbxHorasReiniciarApp"
        Me.CbxHorasReiniciarApp.Size = New System.Drawing.Size(89, 24)
        Me.CbxHorasReiniciarApp.TabIndex = 46
        Me.CbxHorasReiniciarApp.Text = "0"
        '
        'formBancoDados
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(713, 448)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.CbxHorasReiniciarApp)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.cbxSegundosIniciar)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.cbxMonitorarMesAtual)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.cbxSalvarXmlDiaria)
        Me.Controls.Add(Me.cbxEnviarEmailXml)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cbxMinutosPesquisa)
        Me.Controls.Add(Me.cbxDiasBuscas)
        Me.Controls.Add(Me.cbxHabilitarTeste)
        Me.Controls.Add(Me.cbxXMLPasta)
        Me.Controls.Add(Me.btnSairSistema)
        Me.Controls.Add(Me.btnReiniciar)
        Me.Controls.Add(Me.lblInforme)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.btnGravar)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txbSenhaBancoDados)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txbUsuarioBancoDados)
        Me.Controls.Add(Me.txbNomeBancoDados)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txbLocalServidor)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "formBancoDados"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro Banco de Dados"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSairSistema As System.Windows.Forms.Button
    Friend WithEvents btnReiniciar As System.Windows.Forms.Button
    Friend WithEvents lblInforme As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents btnGravar As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txbSenhaBancoDados As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txbUsuarioBancoDados As System.Windows.Forms.TextBox
    Friend WithEvents txbNomeBancoDados As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txbLocalServidor As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents cbxXMLPasta As System.Windows.Forms.CheckBox
    Friend WithEvents cbxHabilitarTeste As System.Windows.Forms.CheckBox
    Friend WithEvents cbxDiasBuscas As System.Windows.Forms.ComboBox
    Friend WithEvents cbxMinutosPesquisa As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cbxSalvarXmlDiaria As System.Windows.Forms.ComboBox
    Friend WithEvents cbxEnviarEmailXml As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cbxMonitorarMesAtual As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cbxSegundosIniciar As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CbxHorasReiniciarApp As System.Windows.Forms.ComboBox
End Class
End Namespace
