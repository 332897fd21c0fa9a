Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormArquivoXmlSatFiscal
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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormArquivoXmlSatFiscal))
        Me.btnLimpar = New System.Windows.Forms.Button()
        Me.btnGerarXML = New System.Windows.Forms.Button()
        Me.txtNomeArquivoZIP = New System.Windows.Forms.TextBox()
        Me.label4 = New System.Windows.Forms.Label()
        Me.lbArquivos = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnPasta = New System.Windows.Forms.Button()
        Me.txtPastaSalvar = New System.Windows.Forms.TextBox()
        Me.btnProcessoCompleto = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.txtTelaImpressao = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cbxSituacao = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.dtpFim = New System.Windows.Forms.DateTimePicker()
        Me.btnConfEmail = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dtpInicio = New System.Windows.Forms.DateTimePicker()
        Me.btnSair = New System.Windows.Forms.Button()
        Me.btnSelecionarAutomatico = New System.Windows.Forms.Button()
        Me.btnCriarZIP = New System.Windows.Forms.Button()
        Me.btnSelecionaArquivos = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnLimpar
        '
        Me.btnLimpar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnLimpar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLimpar.ForeColor = System.Drawing.Color.Black
        Me.btnLimpar.Location = New System.Drawing.Point(594, 379)
        Me.btnLimpar.Name = "btnLimpar"
        Me.btnLimpar.Size = New System.Drawing.Size(103, 32)
        Me.btnLimpar.TabIndex = 1218
        Me.btnLimpar.Text = "limpar"
        Me.btnLimpar.UseVisualStyleBackColor = False
        '
        'btnGerarXML
        '
        Me.btnGerarXML.BackColor = System.Drawing.Color.GreenYellow
        Me.btnGerarXML.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGerarXML.ForeColor = System.Drawing.Color.Black
        Me.btnGerarXML.Location = New System.Drawing.Point(331, 114)
        Me.btnGerarXML.Name = "btnGerarXML"
        Me.btnGerarXML.Size = New System.Drawing.Size(103, 32)
        Me.btnGerarXML.TabIndex = 119
        Me.btnGerarXML.Text = "Gerar XML"
        Me.btnGerarXML.UseVisualStyleBackColor = False
        '
        'txtNomeArquivoZIP
        '
        Me.txtNomeArquivoZIP.Location = New System.Drawing.Point(10, 167)
        Me.txtNomeArquivoZIP.Name = "txtNomeArquivoZIP"
        Me.txtNomeArquivoZIP.Size = New System.Drawing.Size(424, 20)
        Me.txtNomeArquivoZIP.TabIndex = 1206
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(9, 151)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(109, 13)
        Me.label4.TabIndex = 1205
        Me.label4.Text = "Nome do Arquivo ZIP"
        '
        'lbArquivos
        '
        Me.lbArquivos.FormattingEnabled = True
        Me.lbArquivos.Location = New System.Drawing.Point(10, 235)
        Me.lbArquivos.Name = "lbArquivos"
        Me.lbArquivos.Size = New System.Drawing.Size(424, 56)
        Me.lbArquivos.TabIndex = 1204
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(240, 13)
        Me.Label2.TabIndex = 1202
        Me.Label2.Text = "Selecione pasta para salvar arquivo XML"
        '
        'btnPasta
        '
        Me.btnPasta.BackColor = System.Drawing.Color.GreenYellow
        Me.btnPasta.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPasta.ForeColor = System.Drawing.Color.Black
        Me.btnPasta.Location = New System.Drawing.Point(9, 114)
        Me.btnPasta.Name = "btnPasta"
        Me.btnPasta.Size = New System.Drawing.Size(103, 32)
        Me.btnPasta.TabIndex = 1201
        Me.btnPasta.Text = "Pasta"
        Me.btnPasta.UseVisualStyleBackColor = False
        '
        'txtPastaSalvar
        '
        Me.txtPastaSalvar.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPastaSalvar.Location = New System.Drawing.Point(9, 79)
        Me.txtPastaSalvar.Name = "txtPastaSalvar"
        Me.txtPastaSalvar.Size = New System.Drawing.Size(425, 29)
        Me.txtPastaSalvar.TabIndex = 1193
        '
        'btnProcessoCompleto
        '
        Me.btnProcessoCompleto.BackColor = System.Drawing.Color.GreenYellow
        Me.btnProcessoCompleto.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProcessoCompleto.ForeColor = System.Drawing.Color.Black
        Me.btnProcessoCompleto.Location = New System.Drawing.Point(470, 422)
        Me.btnProcessoCompleto.Name = "btnProcessoCompleto"
        Me.btnProcessoCompleto.Size = New System.Drawing.Size(149, 32)
        Me.btnProcessoCompleto.TabIndex = 1215
        Me.btnProcessoCompleto.Text = "processo completo"
        Me.btnProcessoCompleto.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(296, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(448, 42)
        Me.Label1.TabIndex = 1214
        Me.Label1.Text = "Arquivos XML Sat Fiscal"
        '
        'txtTelaImpressao
        '
        Me.txtTelaImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTelaImpressao.Location = New System.Drawing.Point(22, 72)
        Me.txtTelaImpressao.Multiline = True
        Me.txtTelaImpressao.Name = "txtTelaImpressao"
        Me.txtTelaImpressao.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTelaImpressao.Size = New System.Drawing.Size(425, 382)
        Me.txtTelaImpressao.TabIndex = 1213
        Me.txtTelaImpressao.WordWrap = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 1185
        Me.Label3.Text = "Situação"
        '
        'cbxSituacao
        '
        Me.cbxSituacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxSituacao.FormattingEnabled = True
        Me.cbxSituacao.Items.AddRange(New Object() {"Todas", "Confirmada", "Cancelado"})
        Me.cbxSituacao.Location = New System.Drawing.Point(10, 32)
        Me.cbxSituacao.Name = "cbxSituacao"
        Me.cbxSituacao.Size = New System.Drawing.Size(127, 28)
        Me.cbxSituacao.TabIndex = 1186
        Me.cbxSituacao.Text = "Todas"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(143, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 1179
        Me.Label7.Text = "Inicio"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(280, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(26, 13)
        Me.Label8.TabIndex = 1180
        Me.Label8.Text = "Fim"
        '
        'dtpFim
        '
        Me.dtpFim.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpFim.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpFim.Location = New System.Drawing.Point(283, 32)
        Me.dtpFim.Name = "dtpFim"
        Me.dtpFim.Size = New System.Drawing.Size(127, 26)
        Me.dtpFim.TabIndex = 1178
        '
        'btnConfEmail
        '
        Me.btnConfEmail.BackColor = System.Drawing.Color.GreenYellow
        Me.btnConfEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConfEmail.ForeColor = System.Drawing.Color.Black
        Me.btnConfEmail.Location = New System.Drawing.Point(470, 379)
        Me.btnConfEmail.Name = "btnConfEmail"
        Me.btnConfEmail.Size = New System.Drawing.Size(103, 32)
        Me.btnConfEmail.TabIndex = 1217
        Me.btnConfEmail.Text = "E-mail"
        Me.btnConfEmail.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnCriarZIP)
        Me.GroupBox1.Controls.Add(Me.txtNomeArquivoZIP)
        Me.GroupBox1.Controls.Add(Me.label4)
        Me.GroupBox1.Controls.Add(Me.lbArquivos)
        Me.GroupBox1.Controls.Add(Me.btnSelecionaArquivos)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.btnPasta)
        Me.GroupBox1.Controls.Add(Me.txtPastaSalvar)
        Me.GroupBox1.Controls.Add(Me.btnGerarXML)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cbxSituacao)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.dtpInicio)
        Me.GroupBox1.Controls.Add(Me.dtpFim)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Black
        Me.GroupBox1.Location = New System.Drawing.Point(470, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(454, 309)
        Me.GroupBox1.TabIndex = 1212
        Me.GroupBox1.TabStop = False
        '
        'dtpInicio
        '
        Me.dtpInicio.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpInicio.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpInicio.Location = New System.Drawing.Point(147, 32)
        Me.dtpInicio.Name = "dtpInicio"
        Me.dtpInicio.Size = New System.Drawing.Size(127, 26)
        Me.dtpInicio.TabIndex = 1177
        '
        'btnSair
        '
        Me.btnSair.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair.ForeColor = System.Drawing.Color.Black
        Me.btnSair.Location = New System.Drawing.Point(821, 422)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(103, 32)
        Me.btnSair.TabIndex = 1211
        Me.btnSair.Text = "sair"
        Me.btnSair.UseVisualStyleBackColor = False
        '
        'btnSelecionarAutomatico
        '
        Me.btnSelecionarAutomatico.BackColor = System.Drawing.Color.Transparent
        Me.btnSelecionarAutomatico.Image = CType(resources.GetObject("btnSelecionarAutomatico.Image"), System.Drawing.Image)
        Me.btnSelecionarAutomatico.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelecionarAutomatico.Location = New System.Drawing.Point(645, 422)
        Me.btnSelecionarAutomatico.Name = "btnSelecionarAutomatico"
        Me.btnSelecionarAutomatico.Size = New System.Drawing.Size(151, 36)
        Me.btnSelecionarAutomatico.TabIndex = 1216
        Me.btnSelecionarAutomatico.Text = "Selecionar Automatico"
        Me.btnSelecionarAutomatico.UseVisualStyleBackColor = False
        '
        'btnCriarZIP
        '
        Me.btnCriarZIP.Image = CType(resources.GetObject("btnCriarZIP.Image"), System.Drawing.Image)
        Me.btnCriarZIP.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCriarZIP.Location = New System.Drawing.Point(266, 193)
        Me.btnCriarZIP.Name = "btnCriarZIP"
        Me.btnCriarZIP.Size = New System.Drawing.Size(168, 36)
        Me.btnCriarZIP.TabIndex = 1207
        Me.btnCriarZIP.Text = "PROCESSAR"
        Me.btnCriarZIP.UseVisualStyleBackColor = True
        '
        'btnSelecionaArquivos
        '
        Me.btnSelecionaArquivos.BackColor = System.Drawing.Color.Transparent
        Me.btnSelecionaArquivos.Image = CType(resources.GetObject("btnSelecionaArquivos.Image"), System.Drawing.Image)
        Me.btnSelecionaArquivos.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnSelecionaArquivos.Location = New System.Drawing.Point(12, 193)
        Me.btnSelecionaArquivos.Name = "btnSelecionaArquivos"
        Me.btnSelecionaArquivos.Size = New System.Drawing.Size(169, 36)
        Me.btnSelecionaArquivos.TabIndex = 1203
        Me.btnSelecionaArquivos.Text = "Selecionar arquivo "
        Me.btnSelecionaArquivos.UseVisualStyleBackColor = False
        '
        'FormArquivoXmlSatFiscal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(948, 484)
        Me.Controls.Add(Me.btnLimpar)
        Me.Controls.Add(Me.btnSelecionarAutomatico)
        Me.Controls.Add(Me.btnProcessoCompleto)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTelaImpressao)
        Me.Controls.Add(Me.btnConfEmail)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnSair)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormArquivoXmlSatFiscal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormArquivoXmlSatFiscal"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnLimpar As Button
    Friend WithEvents btnGerarXML As Button
    Private WithEvents btnSelecionarAutomatico As Button
    Private WithEvents btnCriarZIP As Button
    Friend WithEvents txtNomeArquivoZIP As TextBox
    Private WithEvents label4 As Label
    Public WithEvents lbArquivos As ListBox
    Private WithEvents btnSelecionaArquivos As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents btnPasta As Button
    Friend WithEvents txtPastaSalvar As TextBox
    Friend WithEvents btnProcessoCompleto As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents txtTelaImpressao As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cbxSituacao As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents dtpFim As DateTimePicker
    Friend WithEvents btnConfEmail As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dtpInicio As DateTimePicker
    Friend WithEvents btnSair As Button
End Class
End Namespace
