Namespace Sat_BelsaRia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.btnSair = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.CadastroSatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BancoDeDadosToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CadastroSatToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DetalhesXmlSatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogAppToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LogSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReiniciarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InterfaceSatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XMLPendenteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCodigoSat = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblFabricante = New System.Windows.Forms.Label()
        Me.lblNomeSat = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstPDVs = New System.Windows.Forms.ListView()
        Me.btnSalvar = New System.Windows.Forms.Button()
        Me.btnParar = New System.Windows.Forms.Button()
        Me.btnIniciar = New System.Windows.Forms.Button()
        Me.lblAppSituacao = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ControleSat = New System.Windows.Forms.Timer(Me.components)
        Me.lblContador = New System.Windows.Forms.Label()
        Me.btnTestar = New System.Windows.Forms.Button()
        Me.lblConexao = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbxBuscarAutomatico = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnSair
        '
        Me.btnSair.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair.Location = New System.Drawing.Point(820, 247)
        Me.btnSair.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(160, 46)
        Me.btnSair.TabIndex = 0
        Me.btnSair.Text = "Minimizar"
        Me.btnSair.UseVisualStyleBackColor = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.GreenYellow
        Me.MenuStrip1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CadastroSatToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1025, 32)
        Me.MenuStrip1.TabIndex = 1104
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'CadastroSatToolStripMenuItem
        '
        Me.CadastroSatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BancoDeDadosToolStripMenuItem, Me.CadastroSatToolStripMenuItem1, Me.DetalhesXmlSatToolStripMenuItem, Me.LogAppToolStripMenuItem, Me.LogSToolStripMenuItem, Me.ReiniciarToolStripMenuItem, Me.InterfaceSatToolStripMenuItem, Me.XMLPendenteToolStripMenuItem})
        Me.CadastroSatToolStripMenuItem.Name = "CadastroSatToolStripMenuItem"
        Me.CadastroSatToolStripMenuItem.Size = New System.Drawing.Size(74, 28)
        Me.CadastroSatToolStripMenuItem.Text = "Menu"
        '
        'BancoDeDadosToolStripMenuItem
        '
        Me.BancoDeDadosToolStripMenuItem.Name = "BancoDeDadosToolStripMenuItem"
        Me.BancoDeDadosToolStripMenuItem.Size = New System.Drawing.Size(244, 28)
        Me.BancoDeDadosToolStripMenuItem.Text = "Banco de Dados"
        '
        'CadastroSatToolStripMenuItem1
        '
        Me.CadastroSatToolStripMenuItem1.Name = "CadastroSatToolStripMenuItem1"
        Me.CadastroSatToolStripMenuItem1.Size = New System.Drawing.Size(244, 28)
        Me.CadastroSatToolStripMenuItem1.Text = "Cadastro Sat"
        '
        'DetalhesXmlSatToolStripMenuItem
        '
        Me.DetalhesXmlSatToolStripMenuItem.Name = "DetalhesXmlSatToolStripMenuItem"
        Me.DetalhesXmlSatToolStripMenuItem.Size = New System.Drawing.Size(244, 28)
        Me.DetalhesXmlSatToolStripMenuItem.Text = "Detalhes xml Sat"
        '
        'LogAppToolStripMenuItem
        '
        Me.LogAppToolStripMenuItem.Name = "LogAppToolStripMenuItem"
        Me.LogAppToolStripMenuItem.Size = New System.Drawing.Size(244, 28)
        Me.LogAppToolStripMenuItem.Text = "Log App"
        '
        'LogSToolStripMenuItem
        '
        Me.LogSToolStripMenuItem.Name = "LogSToolStripMenuItem"
        Me.LogSToolStripMenuItem.Size = New System.Drawing.Size(244, 28)
        Me.LogSToolStripMenuItem.Text = "Log Sat"
        '
        'ReiniciarToolStripMenuItem
        '
        Me.ReiniciarToolStripMenuItem.Name = "ReiniciarToolStripMenuItem"
        Me.ReiniciarToolStripMenuItem.Size = New System.Drawing.Size(244, 28)
        Me.ReiniciarToolStripMenuItem.Text = "Reiniciar"
        '
        'InterfaceSatToolStripMenuItem
        '
        Me.InterfaceSatToolStripMenuItem.Name = "InterfaceSatToolStripMenuItem"
        Me.InterfaceSatToolStripMenuItem.Size = New System.Drawing.Size(244, 28)
        Me.InterfaceSatToolStripMenuItem.Text = "Teste Sat"
        '
        'XMLPendenteToolStripMenuItem
        '
        Me.XMLPendenteToolStripMenuItem.Name = "XMLPendenteToolStripMenuItem"
        Me.XMLPendenteToolStripMenuItem.Size = New System.Drawing.Size(244, 28)
        Me.XMLPendenteToolStripMenuItem.Text = "XML Pendente"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(223, 68)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 31)
        Me.Label1.TabIndex = 1105
        Me.Label1.Text = "Codigo: "
        '
        'lblCodigoSat
        '
        Me.lblCodigoSat.AutoSize = True
        Me.lblCodigoSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoSat.Location = New System.Drawing.Point(364, 68)
        Me.lblCodigoSat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCodigoSat.Name = "lblCodigoSat"
        Me.lblCodigoSat.Size = New System.Drawing.Size(30, 31)
        Me.lblCodigoSat.TabIndex = 1106
        Me.lblCodigoSat.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(223, 135)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(162, 31)
        Me.Label5.TabIndex = 1107
        Me.Label5.Text = "Fabricante:"
        '
        'lblFabricante
        '
        Me.lblFabricante.AutoSize = True
        Me.lblFabricante.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFabricante.Location = New System.Drawing.Point(405, 135)
        Me.lblFabricante.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFabricante.Name = "lblFabricante"
        Me.lblFabricante.Size = New System.Drawing.Size(255, 31)
        Me.lblFabricante.TabIndex = 1108
        Me.lblFabricante.Text = "Modelo Fabricante"
        '
        'lblNomeSat
        '
        Me.lblNomeSat.AutoSize = True
        Me.lblNomeSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNomeSat.Location = New System.Drawing.Point(336, 101)
        Me.lblNomeSat.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNomeSat.Name = "lblNomeSat"
        Me.lblNomeSat.Size = New System.Drawing.Size(142, 31)
        Me.lblNomeSat.TabIndex = 1110
        Me.lblNomeSat.Text = "Nome Sat"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(223, 101)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 31)
        Me.Label7.TabIndex = 1109
        Me.Label7.Text = "Nome:"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(349, 208)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(128, 31)
        Me.lblStatus.TabIndex = 1112
        Me.lblStatus.Text = "Situação"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(223, 208)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 31)
        Me.Label3.TabIndex = 1111
        Me.Label3.Text = "Status:"
        '
        'lstPDVs
        '
        Me.lstPDVs.CheckBoxes = True
        Me.lstPDVs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPDVs.HideSelection = False
        Me.lstPDVs.Location = New System.Drawing.Point(765, 50)
        Me.lstPDVs.Margin = New System.Windows.Forms.Padding(4)
        Me.lstPDVs.Name = "lstPDVs"
        Me.lstPDVs.Size = New System.Drawing.Size(213, 155)
        Me.lstPDVs.TabIndex = 1113
        Me.lstPDVs.TabStop = False
        Me.lstPDVs.UseCompatibleStateImageBehavior = False
        '
        'btnSalvar
        '
        Me.btnSalvar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSalvar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvar.Location = New System.Drawing.Point(652, 247)
        Me.btnSalvar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.Size = New System.Drawing.Size(160, 46)
        Me.btnSalvar.TabIndex = 1
        Me.btnSalvar.Text = "Salvar"
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'btnParar
        '
        Me.btnParar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnParar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnParar.Location = New System.Drawing.Point(316, 247)
        Me.btnParar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParar.Name = "btnParar"
        Me.btnParar.Size = New System.Drawing.Size(160, 46)
        Me.btnParar.TabIndex = 3
        Me.btnParar.Text = "Parar"
        Me.btnParar.UseVisualStyleBackColor = False
        '
        'btnIniciar
        '
        Me.btnIniciar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnIniciar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIniciar.Location = New System.Drawing.Point(484, 247)
        Me.btnIniciar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnIniciar.Name = "btnIniciar"
        Me.btnIniciar.Size = New System.Drawing.Size(160, 46)
        Me.btnIniciar.TabIndex = 2
        Me.btnIniciar.Text = "Iniciar"
        Me.btnIniciar.UseVisualStyleBackColor = False
        '
        'lblAppSituacao
        '
        Me.lblAppSituacao.AutoSize = True
        Me.lblAppSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppSituacao.ForeColor = System.Drawing.Color.Red
        Me.lblAppSituacao.Location = New System.Drawing.Point(384, 174)
        Me.lblAppSituacao.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAppSituacao.Name = "lblAppSituacao"
        Me.lblAppSituacao.Size = New System.Drawing.Size(107, 31)
        Me.lblAppSituacao.TabIndex = 1118
        Me.lblAppSituacao.Text = "Parado"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(223, 174)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(141, 31)
        Me.Label4.TabIndex = 1117
        Me.Label4.Text = "Aplicativo"
        '
        'ControleSat
        '
        Me.ControleSat.Enabled = True
        Me.ControleSat.Interval = 1000
        '
        'lblContador
        '
        Me.lblContador.AutoSize = True
        Me.lblContador.Font = New System.Drawing.Font("Arial Rounded MT Bold", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContador.ForeColor = System.Drawing.Color.Blue
        Me.lblContador.Location = New System.Drawing.Point(523, 165)
        Me.lblContador.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblContador.Name = "lblContador"
        Me.lblContador.Size = New System.Drawing.Size(55, 43)
        Me.lblContador.TabIndex = 1119
        Me.lblContador.Text = "..."
        '
        'btnTestar
        '
        Me.btnTestar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnTestar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestar.Location = New System.Drawing.Point(148, 247)
        Me.btnTestar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTestar.Name = "btnTestar"
        Me.btnTestar.Size = New System.Drawing.Size(160, 46)
        Me.btnTestar.TabIndex = 4
        Me.btnTestar.Text = "Testar"
        Me.btnTestar.UseVisualStyleBackColor = False
        '
        'lblConexao
        '
        Me.lblConexao.AutoSize = True
        Me.lblConexao.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConexao.Location = New System.Drawing.Point(487, 37)
        Me.lblConexao.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblConexao.Name = "lblConexao"
        Me.lblConexao.Size = New System.Drawing.Size(201, 31)
        Me.lblConexao.TabIndex = 1122
        Me.lblConexao.Text = "Desconectado"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(223, 37)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(237, 31)
        Me.Label6.TabIndex = 1121
        Me.Label6.Text = "Banco de Dados:"
        '
        'cbxBuscarAutomatico
        '
        Me.cbxBuscarAutomatico.AutoSize = True
        Me.cbxBuscarAutomatico.Location = New System.Drawing.Point(4, 194)
        Me.cbxBuscarAutomatico.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxBuscarAutomatico.Name = "cbxBuscarAutomatico"
        Me.cbxBuscarAutomatico.Size = New System.Drawing.Size(215, 21)
        Me.cbxBuscarAutomatico.TabIndex = 1123
        Me.cbxBuscarAutomatico.Text = "Busca Automatica Pendentes"
        Me.cbxBuscarAutomatico.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.login_sat_BelsaRia
        Me.PictureBox1.Location = New System.Drawing.Point(3, 36)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(209, 155)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(1025, 314)
        Me.Controls.Add(Me.cbxBuscarAutomatico)
        Me.Controls.Add(Me.lblConexao)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnTestar)
        Me.Controls.Add(Me.lblContador)
        Me.Controls.Add(Me.lblAppSituacao)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnIniciar)
        Me.Controls.Add(Me.btnParar)
        Me.Controls.Add(Me.btnSalvar)
        Me.Controls.Add(Me.lstPDVs)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblNomeSat)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblFabricante)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblCodigoSat)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sat BelsaRia"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnSair As Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents CadastroSatToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents BancoDeDadosToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReiniciarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Label1 As Label
    Friend WithEvents lblCodigoSat As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents lblFabricante As Label
    Friend WithEvents lblNomeSat As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents lblStatus As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lstPDVs As ListView
    Friend WithEvents btnSalvar As Button
    Friend WithEvents btnParar As Button
    Friend WithEvents btnIniciar As Button
    Friend WithEvents lblAppSituacao As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ControleSat As Timer
    Friend WithEvents lblContador As Label
    Friend WithEvents btnTestar As Button
    Friend WithEvents lblConexao As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents cbxBuscarAutomatico As CheckBox
    Friend WithEvents InterfaceSatToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents XMLPendenteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LogSToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CadastroSatToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents LogAppToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DetalhesXmlSatToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
