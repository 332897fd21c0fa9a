Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormCadastroSat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCadastroSat))
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtNumeroSat = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtNomeSat = New System.Windows.Forms.TextBox()
        Me.txtModeloSat = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCodigoSat = New System.Windows.Forms.TextBox()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.centralizar = New System.Windows.Forms.GroupBox()
        Me.lblLocalDll = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbxUsarSat = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtSignAC = New System.Windows.Forms.TextBox()
        Me.btnSalvar = New System.Windows.Forms.Button()
        Me.lstSat = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colunaCod = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colunaDescricao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colunaNumeroSerie = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColunaFabricante = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnSair = New System.Windows.Forms.Button()
        Me.centralizar.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(16, 44)
        Me.Label19.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(61, 20)
        Me.Label19.TabIndex = 103
        Me.Label19.Text = "Codigo"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(104, 98)
        Me.Label16.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(112, 20)
        Me.Label16.TabIndex = 102
        Me.Label16.Text = "Numero Serie"
        '
        'txtNumeroSat
        '
        Me.txtNumeroSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNumeroSat.Location = New System.Drawing.Point(103, 121)
        Me.txtNumeroSat.Margin = New System.Windows.Forms.Padding(5)
        Me.txtNumeroSat.Name = "txtNumeroSat"
        Me.txtNumeroSat.Size = New System.Drawing.Size(224, 26)
        Me.txtNumeroSat.TabIndex = 101
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(104, 44)
        Me.Label17.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(83, 20)
        Me.Label17.TabIndex = 100
        Me.Label17.Text = "Nome Sat"
        '
        'txtNomeSat
        '
        Me.txtNomeSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNomeSat.Location = New System.Drawing.Point(103, 66)
        Me.txtNomeSat.Margin = New System.Windows.Forms.Padding(5)
        Me.txtNomeSat.Name = "txtNomeSat"
        Me.txtNomeSat.Size = New System.Drawing.Size(224, 26)
        Me.txtNomeSat.TabIndex = 99
        '
        'txtModeloSat
        '
        Me.txtModeloSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModeloSat.FormattingEnabled = True
        Me.txtModeloSat.Items.AddRange(New Object() {"Kryptus", "Bematech", "Elgin", "Sefaz", "Nitere", "Homologacao"})
        Me.txtModeloSat.Location = New System.Drawing.Point(103, 175)
        Me.txtModeloSat.Margin = New System.Windows.Forms.Padding(4)
        Me.txtModeloSat.Name = "txtModeloSat"
        Me.txtModeloSat.Size = New System.Drawing.Size(224, 28)
        Me.txtModeloSat.TabIndex = 98
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(104, 153)
        Me.Label2.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 20)
        Me.Label2.TabIndex = 97
        Me.Label2.Text = "Fabricante"
        '
        'txtCodigoSat
        '
        Me.txtCodigoSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoSat.Location = New System.Drawing.Point(20, 66)
        Me.txtCodigoSat.Margin = New System.Windows.Forms.Padding(5)
        Me.txtCodigoSat.Name = "txtCodigoSat"
        Me.txtCodigoSat.Size = New System.Drawing.Size(61, 26)
        Me.txtCodigoSat.TabIndex = 96
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(380, 31)
        Me.lblTitulo.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(446, 46)
        Me.lblTitulo.TabIndex = 104
        Me.lblTitulo.Text = "Cadastro de Sat Fiscal"
        '
        'centralizar
        '
        Me.centralizar.Controls.Add(Me.lblLocalDll)
        Me.centralizar.Controls.Add(Me.Label4)
        Me.centralizar.Controls.Add(Me.cbxUsarSat)
        Me.centralizar.Controls.Add(Me.Label3)
        Me.centralizar.Controls.Add(Me.Label1)
        Me.centralizar.Controls.Add(Me.txtSignAC)
        Me.centralizar.Controls.Add(Me.btnSalvar)
        Me.centralizar.Controls.Add(Me.lstSat)
        Me.centralizar.Controls.Add(Me.Label19)
        Me.centralizar.Controls.Add(Me.txtCodigoSat)
        Me.centralizar.Controls.Add(Me.Label2)
        Me.centralizar.Controls.Add(Me.Label16)
        Me.centralizar.Controls.Add(Me.txtModeloSat)
        Me.centralizar.Controls.Add(Me.txtNumeroSat)
        Me.centralizar.Controls.Add(Me.txtNomeSat)
        Me.centralizar.Controls.Add(Me.Label17)
        Me.centralizar.Location = New System.Drawing.Point(132, 80)
        Me.centralizar.Margin = New System.Windows.Forms.Padding(4)
        Me.centralizar.Name = "centralizar"
        Me.centralizar.Padding = New System.Windows.Forms.Padding(4)
        Me.centralizar.Size = New System.Drawing.Size(964, 484)
        Me.centralizar.TabIndex = 105
        Me.centralizar.TabStop = False
        '
        'lblLocalDll
        '
        Me.lblLocalDll.AutoSize = True
        Me.lblLocalDll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocalDll.Location = New System.Drawing.Point(433, 250)
        Me.lblLocalDll.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lblLocalDll.Name = "lblLocalDll"
        Me.lblLocalDll.Size = New System.Drawing.Size(21, 20)
        Me.lblLocalDll.TabIndex = 115
        Me.lblLocalDll.Text = "..."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(317, 250)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 20)
        Me.Label4.TabIndex = 114
        Me.Label4.Text = "Local Dll Sat"
        '
        'cbxUsarSat
        '
        Me.cbxUsarSat.AutoSize = True
        Me.cbxUsarSat.Location = New System.Drawing.Point(103, 219)
        Me.cbxUsarSat.Margin = New System.Windows.Forms.Padding(4)
        Me.cbxUsarSat.Name = "cbxUsarSat"
        Me.cbxUsarSat.Size = New System.Drawing.Size(222, 21)
        Me.cbxUsarSat.TabIndex = 107
        Me.cbxUsarSat.Text = "Usar o Sat Nesse Computador"
        Me.cbxUsarSat.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(31, 250)
        Me.Label3.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(276, 20)
        Me.Label3.TabIndex = 113
        Me.Label3.Text = "Lista de Sat cadastrado no Sistema"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(352, 44)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(112, 20)
        Me.Label1.TabIndex = 112
        Me.Label1.Text = "Numero Serie"
        '
        'txtSignAC
        '
        Me.txtSignAC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSignAC.Location = New System.Drawing.Point(356, 69)
        Me.txtSignAC.Margin = New System.Windows.Forms.Padding(5)
        Me.txtSignAC.Multiline = True
        Me.txtSignAC.Name = "txtSignAC"
        Me.txtSignAC.Size = New System.Drawing.Size(572, 134)
        Me.txtSignAC.TabIndex = 111
        '
        'btnSalvar
        '
        Me.btnSalvar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSalvar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSalvar.Location = New System.Drawing.Point(811, 219)
        Me.btnSalvar.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSalvar.Name = "btnSalvar"
        Me.btnSalvar.Size = New System.Drawing.Size(119, 33)
        Me.btnSalvar.TabIndex = 110
        Me.btnSalvar.Text = "Salvar"
        Me.btnSalvar.UseVisualStyleBackColor = False
        '
        'lstSat
        '
        Me.lstSat.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.colunaCod, Me.colunaDescricao, Me.colunaNumeroSerie, Me.ColunaFabricante, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstSat.FullRowSelect = True
        Me.lstSat.GridLines = True
        Me.lstSat.HideSelection = False
        Me.lstSat.Location = New System.Drawing.Point(35, 273)
        Me.lstSat.Margin = New System.Windows.Forms.Padding(4)
        Me.lstSat.Name = "lstSat"
        Me.lstSat.Size = New System.Drawing.Size(893, 186)
        Me.lstSat.TabIndex = 104
        Me.lstSat.UseCompatibleStateImageBehavior = False
        Me.lstSat.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = ""
        Me.ColumnHeader3.Width = 1
        '
        'colunaCod
        '
        Me.colunaCod.Text = "Cod"
        '
        'colunaDescricao
        '
        Me.colunaDescricao.Text = "Nome Sat"
        Me.colunaDescricao.Width = 100
        '
        'colunaNumeroSerie
        '
        Me.colunaNumeroSerie.Text = "NumeroSerie"
        Me.colunaNumeroSerie.Width = 100
        '
        'ColunaFabricante
        '
        Me.ColunaFabricante.Text = "Fabricante"
        Me.ColunaFabricante.Width = 100
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "SignAC"
        Me.ColumnHeader1.Width = 280
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Computador"
        '
        'btnSair
        '
        Me.btnSair.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair.Location = New System.Drawing.Point(936, 571)
        Me.btnSair.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(160, 46)
        Me.btnSair.TabIndex = 106
        Me.btnSair.Text = "SAIR"
        Me.btnSair.UseVisualStyleBackColor = False
        '
        'FormCadastroSat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(1231, 631)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.centralizar)
        Me.Controls.Add(Me.lblTitulo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FormCadastroSat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cadastro de Sat"
        Me.centralizar.ResumeLayout(False)
        Me.centralizar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label19 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents txtNumeroSat As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txtNomeSat As TextBox
    Friend WithEvents txtModeloSat As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtCodigoSat As TextBox
    Friend WithEvents lblTitulo As Label
    Friend WithEvents centralizar As GroupBox
    Friend WithEvents btnSalvar As Button
    Friend WithEvents btnSair As Button
    Friend WithEvents lstSat As ListView
    Friend WithEvents colunaCod As ColumnHeader
    Friend WithEvents colunaDescricao As ColumnHeader
    Friend WithEvents ColunaFabricante As ColumnHeader
    Friend WithEvents colunaNumeroSerie As ColumnHeader
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtSignAC As TextBox
    Friend WithEvents ColumnHeader1 As ColumnHeader
    Friend WithEvents cbxUsarSat As CheckBox
    Friend WithEvents ColumnHeader2 As ColumnHeader
    Friend WithEvents ColumnHeader3 As ColumnHeader
    Friend WithEvents lblLocalDll As Label
    Friend WithEvents Label4 As Label
End Class
End Namespace
