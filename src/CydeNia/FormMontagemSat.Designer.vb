Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormMontagemSat
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMontagemSat))
        Me.lblNumeroExtrato = New System.Windows.Forms.Label()
        Me.lblCodigoVenda = New System.Windows.Forms.Label()
        Me.txtComprimento = New System.Windows.Forms.TextBox()
        Me.txtLargura = New System.Windows.Forms.TextBox()
        Me.txtValorTotalVenda = New System.Windows.Forms.TextBox()
        Me.btnSeparar = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnSomar = New System.Windows.Forms.Button()
        Me.txtNovaNumeroSessao = New System.Windows.Forms.TextBox()
        Me.txtSomarSessao = New System.Windows.Forms.TextBox()
        Me.txtNuSessao = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtRetornSat = New System.Windows.Forms.TextBox()
        Me.btnDinheiro = New System.Windows.Forms.Button()
        Me.btnTestarSat = New System.Windows.Forms.Button()
        Me.btnEnviarVenda = New System.Windows.Forms.Button()
        Me.btnIniciarSat = New System.Windows.Forms.Button()
        Me.btnLerXMLXDocument = New System.Windows.Forms.Button()
        Me.btnNovoElemento = New System.Windows.Forms.Button()
        Me.btnLerXML_XElement = New System.Windows.Forms.Button()
        Me.txtXML = New System.Windows.Forms.TextBox()
        Me.txtNumeroExtrato = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.txtCorte = New System.Windows.Forms.TextBox()
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtchaveAcesso = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtQrCode = New System.Windows.Forms.TextBox()
        Me.lblRelogio = New System.Windows.Forms.Label()
        Me.lstDadosCliente = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtCodigoCodBar = New System.Windows.Forms.TextBox()
        Me.lstDadosChave = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaDataChave = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstInfTributaria = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnTrib = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstNumeroExtrato = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaNumeroExtrato = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstValorTotal = New System.Windows.Forms.ListView()
        Me.ColunaDesc = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaIntervalo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaValor = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstCabecalho = New System.Windows.Forms.ListView()
        Me.ColunaInici = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaCabecalho = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lstTelaVenda = New System.Windows.Forms.ListView()
        Me.ColunaItem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaCod = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaDescricao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaQtd = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaValorUnitario = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaValorTotal = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.txtCodigoBarras = New System.Windows.Forms.TextBox()
        Me.codBarImagem = New System.Windows.Forms.PictureBox()
        Me.btnDataHoraSat = New System.Windows.Forms.Button()
        CType(Me.codBarImagem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNumeroExtrato
        '
        Me.lblNumeroExtrato.AutoSize = True
        Me.lblNumeroExtrato.Location = New System.Drawing.Point(355, 6)
        Me.lblNumeroExtrato.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNumeroExtrato.Name = "lblNumeroExtrato"
        Me.lblNumeroExtrato.Size = New System.Drawing.Size(16, 17)
        Me.lblNumeroExtrato.TabIndex = 1129
        Me.lblNumeroExtrato.Text = "0"
        '
        'lblCodigoVenda
        '
        Me.lblCodigoVenda.AutoSize = True
        Me.lblCodigoVenda.Location = New System.Drawing.Point(249, 6)
        Me.lblCodigoVenda.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCodigoVenda.Name = "lblCodigoVenda"
        Me.lblCodigoVenda.Size = New System.Drawing.Size(16, 17)
        Me.lblCodigoVenda.TabIndex = 1128
        Me.lblCodigoVenda.Text = "0"
        '
        'txtComprimento
        '
        Me.txtComprimento.Location = New System.Drawing.Point(512, 380)
        Me.txtComprimento.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtComprimento.Name = "txtComprimento"
        Me.txtComprimento.Size = New System.Drawing.Size(60, 22)
        Me.txtComprimento.TabIndex = 1127
        '
        'txtLargura
        '
        Me.txtLargura.Location = New System.Drawing.Point(581, 380)
        Me.txtLargura.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLargura.Name = "txtLargura"
        Me.txtLargura.Size = New System.Drawing.Size(60, 22)
        Me.txtLargura.TabIndex = 1126
        '
        'txtValorTotalVenda
        '
        Me.txtValorTotalVenda.Location = New System.Drawing.Point(321, 417)
        Me.txtValorTotalVenda.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtValorTotalVenda.Name = "txtValorTotalVenda"
        Me.txtValorTotalVenda.Size = New System.Drawing.Size(104, 22)
        Me.txtValorTotalVenda.TabIndex = 1125
        '
        'btnSeparar
        '
        Me.btnSeparar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSeparar.Location = New System.Drawing.Point(271, 336)
        Me.btnSeparar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSeparar.Name = "btnSeparar"
        Me.btnSeparar.Size = New System.Drawing.Size(117, 36)
        Me.btnSeparar.TabIndex = 1124
        Me.btnSeparar.Text = "Imprimir Cupom"
        Me.btnSeparar.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.BackColor = System.Drawing.Color.GreenYellow
        Me.btnOk.Location = New System.Drawing.Point(435, 380)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(45, 30)
        Me.btnOk.TabIndex = 1123
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(296, 384)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(16, 17)
        Me.Label7.TabIndex = 1122
        Me.Label7.Text = "="
        '
        'btnSomar
        '
        Me.btnSomar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSomar.Location = New System.Drawing.Point(129, 380)
        Me.btnSomar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnSomar.Name = "btnSomar"
        Me.btnSomar.Size = New System.Drawing.Size(45, 30)
        Me.btnSomar.TabIndex = 1121
        Me.btnSomar.Text = "+"
        Me.btnSomar.UseVisualStyleBackColor = False
        '
        'txtNovaNumeroSessao
        '
        Me.txtNovaNumeroSessao.Location = New System.Drawing.Point(321, 380)
        Me.txtNovaNumeroSessao.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtNovaNumeroSessao.Name = "txtNovaNumeroSessao"
        Me.txtNovaNumeroSessao.Size = New System.Drawing.Size(104, 22)
        Me.txtNovaNumeroSessao.TabIndex = 1120
        '
        'txtSomarSessao
        '
        Me.txtSomarSessao.Location = New System.Drawing.Point(183, 380)
        Me.txtSomarSessao.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtSomarSessao.Name = "txtSomarSessao"
        Me.txtSomarSessao.Size = New System.Drawing.Size(104, 22)
        Me.txtSomarSessao.TabIndex = 1119
        '
        'txtNuSessao
        '
        Me.txtNuSessao.Location = New System.Drawing.Point(16, 380)
        Me.txtNuSessao.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtNuSessao.Name = "txtNuSessao"
        Me.txtNuSessao.Size = New System.Drawing.Size(104, 22)
        Me.txtNuSessao.TabIndex = 1118
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(461, 6)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 17)
        Me.Label2.TabIndex = 1117
        Me.Label2.Text = "retorno sat"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(132, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 17)
        Me.Label1.TabIndex = 1116
        Me.Label1.Text = "Venda"
        '
        'txtRetornSat
        '
        Me.txtRetornSat.Location = New System.Drawing.Point(347, 32)
        Me.txtRetornSat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtRetornSat.Multiline = True
        Me.txtRetornSat.Name = "txtRetornSat"
        Me.txtRetornSat.Size = New System.Drawing.Size(295, 253)
        Me.txtRetornSat.TabIndex = 1115
        '
        'btnDinheiro
        '
        Me.btnDinheiro.BackColor = System.Drawing.Color.GreenYellow
        Me.btnDinheiro.Location = New System.Drawing.Point(144, 336)
        Me.btnDinheiro.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnDinheiro.Name = "btnDinheiro"
        Me.btnDinheiro.Size = New System.Drawing.Size(119, 36)
        Me.btnDinheiro.TabIndex = 1114
        Me.btnDinheiro.Text = "Visualizar XML"
        Me.btnDinheiro.UseVisualStyleBackColor = False
        '
        'btnTestarSat
        '
        Me.btnTestarSat.BackColor = System.Drawing.Color.GreenYellow
        Me.btnTestarSat.Location = New System.Drawing.Point(521, 293)
        Me.btnTestarSat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnTestarSat.Name = "btnTestarSat"
        Me.btnTestarSat.Size = New System.Drawing.Size(120, 37)
        Me.btnTestarSat.TabIndex = 1113
        Me.btnTestarSat.Text = "TestarSat"
        Me.btnTestarSat.UseVisualStyleBackColor = False
        '
        'btnEnviarVenda
        '
        Me.btnEnviarVenda.BackColor = System.Drawing.Color.GreenYellow
        Me.btnEnviarVenda.Location = New System.Drawing.Point(16, 336)
        Me.btnEnviarVenda.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnEnviarVenda.Name = "btnEnviarVenda"
        Me.btnEnviarVenda.Size = New System.Drawing.Size(120, 36)
        Me.btnEnviarVenda.TabIndex = 1112
        Me.btnEnviarVenda.Text = "Enviar Venda"
        Me.btnEnviarVenda.UseVisualStyleBackColor = False
        '
        'btnIniciarSat
        '
        Me.btnIniciarSat.BackColor = System.Drawing.Color.GreenYellow
        Me.btnIniciarSat.Location = New System.Drawing.Point(15, 293)
        Me.btnIniciarSat.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnIniciarSat.Name = "btnIniciarSat"
        Me.btnIniciarSat.Size = New System.Drawing.Size(120, 36)
        Me.btnIniciarSat.TabIndex = 1111
        Me.btnIniciarSat.Text = "Iniciar sat"
        Me.btnIniciarSat.UseVisualStyleBackColor = False
        '
        'btnLerXMLXDocument
        '
        Me.btnLerXMLXDocument.BackColor = System.Drawing.Color.GreenYellow
        Me.btnLerXMLXDocument.Location = New System.Drawing.Point(268, 293)
        Me.btnLerXMLXDocument.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnLerXMLXDocument.Name = "btnLerXMLXDocument"
        Me.btnLerXMLXDocument.Size = New System.Drawing.Size(120, 36)
        Me.btnLerXMLXDocument.TabIndex = 1110
        Me.btnLerXMLXDocument.Text = " teste Fim A Fim"
        Me.btnLerXMLXDocument.UseVisualStyleBackColor = False
        '
        'btnNovoElemento
        '
        Me.btnNovoElemento.BackColor = System.Drawing.Color.GreenYellow
        Me.btnNovoElemento.Location = New System.Drawing.Point(395, 293)
        Me.btnNovoElemento.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnNovoElemento.Name = "btnNovoElemento"
        Me.btnNovoElemento.Size = New System.Drawing.Size(120, 37)
        Me.btnNovoElemento.TabIndex = 1109
        Me.btnNovoElemento.Text = "Incluir Produto"
        Me.btnNovoElemento.UseVisualStyleBackColor = False
        '
        'btnLerXML_XElement
        '
        Me.btnLerXML_XElement.BackColor = System.Drawing.Color.GreenYellow
        Me.btnLerXML_XElement.Location = New System.Drawing.Point(141, 293)
        Me.btnLerXML_XElement.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnLerXML_XElement.Name = "btnLerXML_XElement"
        Me.btnLerXML_XElement.Size = New System.Drawing.Size(120, 36)
        Me.btnLerXML_XElement.TabIndex = 1108
        Me.btnLerXML_XElement.Text = "venda Gravada"
        Me.btnLerXML_XElement.UseVisualStyleBackColor = False
        '
        'txtXML
        '
        Me.txtXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtXML.Location = New System.Drawing.Point(13, 32)
        Me.txtXML.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtXML.Multiline = True
        Me.txtXML.Name = "txtXML"
        Me.txtXML.Size = New System.Drawing.Size(324, 253)
        Me.txtXML.TabIndex = 1107
        '
        'txtNumeroExtrato
        '
        Me.txtNumeroExtrato.Location = New System.Drawing.Point(15, 530)
        Me.txtNumeroExtrato.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtNumeroExtrato.Name = "txtNumeroExtrato"
        Me.txtNumeroExtrato.Size = New System.Drawing.Size(627, 22)
        Me.txtNumeroExtrato.TabIndex = 1140
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.GreenYellow
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(395, 338)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(120, 38)
        Me.Button2.TabIndex = 1139
        Me.Button2.TabStop = False
        Me.Button2.Text = "Status Sat"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.GreenYellow
        Me.Button1.Location = New System.Drawing.Point(448, 416)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(193, 36)
        Me.Button1.TabIndex = 1138
        Me.Button1.Text = "TESTAR CORTE"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'txtCorte
        '
        Me.txtCorte.Location = New System.Drawing.Point(156, 416)
        Me.txtCorte.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtCorte.Name = "txtCorte"
        Me.txtCorte.Size = New System.Drawing.Size(129, 22)
        Me.txtCorte.TabIndex = 1136
        '
        'txtData
        '
        Me.txtData.Location = New System.Drawing.Point(15, 416)
        Me.txtData.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(128, 22)
        Me.txtData.TabIndex = 1135
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(147, 444)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 17)
        Me.Label6.TabIndex = 1134
        Me.Label6.Text = "Chave de acesso"
        '
        'txtchaveAcesso
        '
        Me.txtchaveAcesso.Location = New System.Drawing.Point(13, 464)
        Me.txtchaveAcesso.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtchaveAcesso.Multiline = True
        Me.txtchaveAcesso.Name = "txtchaveAcesso"
        Me.txtchaveAcesso.Size = New System.Drawing.Size(628, 58)
        Me.txtchaveAcesso.TabIndex = 1133
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(308, 582)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 17)
        Me.Label5.TabIndex = 1132
        Me.Label5.Text = "QRColde"
        '
        'txtQrCode
        '
        Me.txtQrCode.Location = New System.Drawing.Point(13, 602)
        Me.txtQrCode.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtQrCode.Multiline = True
        Me.txtQrCode.Name = "txtQrCode"
        Me.txtQrCode.Size = New System.Drawing.Size(636, 84)
        Me.txtQrCode.TabIndex = 1131
        '
        'lblRelogio
        '
        Me.lblRelogio.AutoSize = True
        Me.lblRelogio.Location = New System.Drawing.Point(16, 559)
        Me.lblRelogio.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblRelogio.Name = "lblRelogio"
        Me.lblRelogio.Size = New System.Drawing.Size(70, 17)
        Me.lblRelogio.TabIndex = 1141
        Me.lblRelogio.Text = "lblRelogio"
        '
        'lstDadosCliente
        '
        Me.lstDadosCliente.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        Me.lstDadosCliente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDadosCliente.Location = New System.Drawing.Point(664, 129)
        Me.lstDadosCliente.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstDadosCliente.Name = "lstDadosCliente"
        Me.lstDadosCliente.Size = New System.Drawing.Size(707, 95)
        Me.lstDadosCliente.TabIndex = 1150
        Me.lstDadosCliente.TabStop = False
        Me.lstDadosCliente.UseCompatibleStateImageBehavior = False
        Me.lstDadosCliente.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "#"
        Me.ColumnHeader5.Width = 10
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Dados Cliente"
        Me.ColumnHeader6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader6.Width = 500
        '
        'txtCodigoCodBar
        '
        Me.txtCodigoCodBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoCodBar.Location = New System.Drawing.Point(664, 725)
        Me.txtCodigoCodBar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtCodigoCodBar.Multiline = True
        Me.txtCodigoCodBar.Name = "txtCodigoCodBar"
        Me.txtCodigoCodBar.Size = New System.Drawing.Size(707, 36)
        Me.txtCodigoCodBar.TabIndex = 1149
        '
        'lstDadosChave
        '
        Me.lstDadosChave.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColunaDataChave})
        Me.lstDadosChave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDadosChave.Location = New System.Drawing.Point(664, 585)
        Me.lstDadosChave.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstDadosChave.Name = "lstDadosChave"
        Me.lstDadosChave.Size = New System.Drawing.Size(707, 83)
        Me.lstDadosChave.TabIndex = 1148
        Me.lstDadosChave.TabStop = False
        Me.lstDadosChave.UseCompatibleStateImageBehavior = False
        Me.lstDadosChave.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "#"
        Me.ColumnHeader4.Width = 10
        '
        'ColunaDataChave
        '
        Me.ColunaDataChave.Text = "Data/Chave/Outros"
        Me.ColunaDataChave.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColunaDataChave.Width = 500
        '
        'lstInfTributaria
        '
        Me.lstInfTributaria.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnTrib})
        Me.lstInfTributaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstInfTributaria.Location = New System.Drawing.Point(664, 498)
        Me.lstInfTributaria.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstInfTributaria.Name = "lstInfTributaria"
        Me.lstInfTributaria.Size = New System.Drawing.Size(707, 80)
        Me.lstInfTributaria.TabIndex = 1147
        Me.lstInfTributaria.TabStop = False
        Me.lstInfTributaria.UseCompatibleStateImageBehavior = False
        Me.lstInfTributaria.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "#"
        Me.ColumnHeader2.Width = 10
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "InformacaoTributo"
        Me.ColumnHeader3.Width = 400
        '
        'ColumnTrib
        '
        Me.ColumnTrib.Text = "ValorTrib"
        Me.ColumnTrib.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnTrib.Width = 100
        '
        'lstNumeroExtrato
        '
        Me.lstNumeroExtrato.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColunaNumeroExtrato})
        Me.lstNumeroExtrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstNumeroExtrato.Location = New System.Drawing.Point(664, 230)
        Me.lstNumeroExtrato.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstNumeroExtrato.Name = "lstNumeroExtrato"
        Me.lstNumeroExtrato.Size = New System.Drawing.Size(707, 75)
        Me.lstNumeroExtrato.TabIndex = 1146
        Me.lstNumeroExtrato.TabStop = False
        Me.lstNumeroExtrato.UseCompatibleStateImageBehavior = False
        Me.lstNumeroExtrato.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "#"
        Me.ColumnHeader1.Width = 10
        '
        'ColunaNumeroExtrato
        '
        Me.ColunaNumeroExtrato.Text = "NumeroExtrato"
        Me.ColunaNumeroExtrato.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColunaNumeroExtrato.Width = 500
        '
        'lstValorTotal
        '
        Me.lstValorTotal.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColunaDesc, Me.ColunaIntervalo, Me.ColunaValor})
        Me.lstValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstValorTotal.Location = New System.Drawing.Point(664, 410)
        Me.lstValorTotal.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstValorTotal.Name = "lstValorTotal"
        Me.lstValorTotal.Size = New System.Drawing.Size(707, 83)
        Me.lstValorTotal.TabIndex = 1145
        Me.lstValorTotal.TabStop = False
        Me.lstValorTotal.UseCompatibleStateImageBehavior = False
        Me.lstValorTotal.View = System.Windows.Forms.View.Details
        '
        'ColunaDesc
        '
        Me.ColunaDesc.Text = "Descricao"
        Me.ColunaDesc.Width = 130
        '
        'ColunaIntervalo
        '
        Me.ColunaIntervalo.Text = ""
        Me.ColunaIntervalo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColunaIntervalo.Width = 290
        '
        'ColunaValor
        '
        Me.ColunaValor.Text = "Valor"
        Me.ColunaValor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaValor.Width = 100
        '
        'lstCabecalho
        '
        Me.lstCabecalho.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColunaInici, Me.ColunaCabecalho})
        Me.lstCabecalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCabecalho.Location = New System.Drawing.Point(664, 32)
        Me.lstCabecalho.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstCabecalho.Name = "lstCabecalho"
        Me.lstCabecalho.Size = New System.Drawing.Size(707, 91)
        Me.lstCabecalho.TabIndex = 1144
        Me.lstCabecalho.TabStop = False
        Me.lstCabecalho.UseCompatibleStateImageBehavior = False
        Me.lstCabecalho.View = System.Windows.Forms.View.Details
        '
        'ColunaInici
        '
        Me.ColunaInici.Text = "#"
        Me.ColunaInici.Width = 10
        '
        'ColunaCabecalho
        '
        Me.ColunaCabecalho.Text = "Cabecalho"
        Me.ColunaCabecalho.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColunaCabecalho.Width = 500
        '
        'lstTelaVenda
        '
        Me.lstTelaVenda.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColunaItem, Me.ColunaCod, Me.ColunaDescricao, Me.ColunaQtd, Me.ColunaValorUnitario, Me.ColunaValorTotal})
        Me.lstTelaVenda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstTelaVenda.Location = New System.Drawing.Point(664, 311)
        Me.lstTelaVenda.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lstTelaVenda.Name = "lstTelaVenda"
        Me.lstTelaVenda.Size = New System.Drawing.Size(707, 93)
        Me.lstTelaVenda.TabIndex = 1143
        Me.lstTelaVenda.TabStop = False
        Me.lstTelaVenda.UseCompatibleStateImageBehavior = False
        Me.lstTelaVenda.View = System.Windows.Forms.View.Details
        '
        'ColunaItem
        '
        Me.ColunaItem.Text = "Item"
        Me.ColunaItem.Width = 46
        '
        'ColunaCod
        '
        Me.ColunaCod.Text = "Cód"
        Me.ColunaCod.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaCod.Width = 50
        '
        'ColunaDescricao
        '
        Me.ColunaDescricao.Text = "Descrição"
        Me.ColunaDescricao.Width = 160
        '
        'ColunaQtd
        '
        Me.ColunaQtd.Text = "Qtd"
        '
        'ColunaValorUnitario
        '
        Me.ColunaValorUnitario.Text = "Vr Unit"
        Me.ColunaValorUnitario.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaValorUnitario.Width = 88
        '
        'ColunaValorTotal
        '
        Me.ColunaValorTotal.Text = "Vr Total"
        Me.ColunaValorTotal.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColunaValorTotal.Width = 94
        '
        'txtCodigoBarras
        '
        Me.txtCodigoBarras.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoBarras.Location = New System.Drawing.Point(664, 676)
        Me.txtCodigoBarras.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtCodigoBarras.Multiline = True
        Me.txtCodigoBarras.Name = "txtCodigoBarras"
        Me.txtCodigoBarras.Size = New System.Drawing.Size(707, 36)
        Me.txtCodigoBarras.TabIndex = 1142
        '
        'codBarImagem
        '
        Me.codBarImagem.BackColor = System.Drawing.Color.White
        Me.codBarImagem.Location = New System.Drawing.Point(13, 700)
        Me.codBarImagem.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.codBarImagem.Name = "codBarImagem"
        Me.codBarImagem.Size = New System.Drawing.Size(637, 52)
        Me.codBarImagem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.codBarImagem.TabIndex = 1137
        Me.codBarImagem.TabStop = False
        '
        'btnDataHoraSat
        '
        Me.btnDataHoraSat.BackColor = System.Drawing.Color.GreenYellow
        Me.btnDataHoraSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDataHoraSat.Location = New System.Drawing.Point(521, 339)
        Me.btnDataHoraSat.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDataHoraSat.Name = "btnDataHoraSat"
        Me.btnDataHoraSat.Size = New System.Drawing.Size(120, 37)
        Me.btnDataHoraSat.TabIndex = 1151
        Me.btnDataHoraSat.Text = "DataHorasat"
        Me.btnDataHoraSat.UseVisualStyleBackColor = False
        '
        'FormMontagemSat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(1387, 788)
        Me.Controls.Add(Me.btnDataHoraSat)
        Me.Controls.Add(Me.lstDadosCliente)
        Me.Controls.Add(Me.txtCodigoCodBar)
        Me.Controls.Add(Me.lstDadosChave)
        Me.Controls.Add(Me.lstInfTributaria)
        Me.Controls.Add(Me.lstNumeroExtrato)
        Me.Controls.Add(Me.lstValorTotal)
        Me.Controls.Add(Me.lstCabecalho)
        Me.Controls.Add(Me.lstTelaVenda)
        Me.Controls.Add(Me.txtCodigoBarras)
        Me.Controls.Add(Me.lblRelogio)
        Me.Controls.Add(Me.txtNumeroExtrato)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.codBarImagem)
        Me.Controls.Add(Me.txtCorte)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtchaveAcesso)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtQrCode)
        Me.Controls.Add(Me.lblNumeroExtrato)
        Me.Controls.Add(Me.lblCodigoVenda)
        Me.Controls.Add(Me.txtComprimento)
        Me.Controls.Add(Me.txtLargura)
        Me.Controls.Add(Me.txtValorTotalVenda)
        Me.Controls.Add(Me.btnSeparar)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnSomar)
        Me.Controls.Add(Me.txtNovaNumeroSessao)
        Me.Controls.Add(Me.txtSomarSessao)
        Me.Controls.Add(Me.txtNuSessao)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRetornSat)
        Me.Controls.Add(Me.btnDinheiro)
        Me.Controls.Add(Me.btnTestarSat)
        Me.Controls.Add(Me.btnEnviarVenda)
        Me.Controls.Add(Me.btnIniciarSat)
        Me.Controls.Add(Me.btnLerXMLXDocument)
        Me.Controls.Add(Me.btnNovoElemento)
        Me.Controls.Add(Me.btnLerXML_XElement)
        Me.Controls.Add(Me.txtXML)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "FormMontagemSat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Montagem Cupom Sat"
        CType(Me.codBarImagem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNumeroExtrato As Label
    Friend WithEvents lblCodigoVenda As Label
    Friend WithEvents txtComprimento As TextBox
    Friend WithEvents txtLargura As TextBox
    Friend WithEvents txtValorTotalVenda As TextBox
    Friend WithEvents btnSeparar As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents btnSomar As Button
    Friend WithEvents txtNovaNumeroSessao As TextBox
    Friend WithEvents txtSomarSessao As TextBox
    Friend WithEvents txtNuSessao As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtRetornSat As TextBox
    Friend WithEvents btnDinheiro As Button
    Friend WithEvents btnTestarSat As Button
    Friend WithEvents btnEnviarVenda As Button
    Friend WithEvents btnIniciarSat As Button
    Friend WithEvents btnLerXMLXDocument As Button
    Friend WithEvents btnNovoElemento As Button
    Friend WithEvents btnLerXML_XElement As Button
    Friend WithEvents txtXML As TextBox
    Friend WithEvents txtNumeroExtrato As TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents codBarImagem As PictureBox
    Friend WithEvents txtCorte As TextBox
    Friend WithEvents txtData As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents txtchaveAcesso As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents txtQrCode As TextBox
    Friend WithEvents lblRelogio As Label
    Friend WithEvents lstDadosCliente As ListView
    Friend WithEvents ColumnHeader5 As ColumnHeader
    Friend WithEvents ColumnHeader6 As ColumnHeader
    Friend WithEvents txtCodigoCodBar As TextBox
    Friend WithEvents lstDadosChave As ListView
    Friend WithEvents ColumnHeader4 As ColumnHeader
    Friend WithEvents ColunaDataChave As ColumnHeader
    Friend WithEvents lstInfTributaria As ListView
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents ColumnTrib As ColumnHeader
    Friend WithEvents lstNumeroExtrato As ListView
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents ColunaNumeroExtrato As ColumnHeader
    Friend WithEvents lstValorTotal As ListView
    Friend WithEvents ColunaDesc As ColumnHeader
    Friend WithEvents ColunaIntervalo As ColumnHeader
    Friend WithEvents ColunaValor As ColumnHeader
    Friend WithEvents lstCabecalho As ListView
    Friend WithEvents ColunaInici As ColumnHeader
    Friend WithEvents ColunaCabecalho As ColumnHeader
    Friend WithEvents lstTelaVenda As ListView
    Friend WithEvents ColunaItem As ColumnHeader
    Friend WithEvents ColunaCod As ColumnHeader
    Friend WithEvents ColunaDescricao As ColumnHeader
    Friend WithEvents ColunaQtd As ColumnHeader
    Friend WithEvents ColunaValorUnitario As ColumnHeader
    Friend WithEvents ColunaValorTotal As ColumnHeader
    Friend WithEvents txtCodigoBarras As TextBox
    Friend WithEvents btnDataHoraSat As Button
End Class
End Namespace
