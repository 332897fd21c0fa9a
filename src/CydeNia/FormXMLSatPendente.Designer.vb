Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormXMLSatPendente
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormXMLSatPendente))
        Me.lstXMLPendentes = New System.Windows.Forms.ListView()
        Me.btnAtualizar = New System.Windows.Forms.Button()
        Me.lblTitulo = New System.Windows.Forms.Label()
        Me.txtTela = New System.Windows.Forms.TextBox()
        Me.txtCodigoVenda = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBuscar = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblEncontrados = New System.Windows.Forms.Label()
        Me.lblRealizados = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblfalha = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstXMLPendentes
        '
        Me.lstXMLPendentes.CheckBoxes = True
        Me.lstXMLPendentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstXMLPendentes.Location = New System.Drawing.Point(24, 156)
        Me.lstXMLPendentes.Name = "lstXMLPendentes"
        Me.lstXMLPendentes.Size = New System.Drawing.Size(922, 228)
        Me.lstXMLPendentes.TabIndex = 1114
        Me.lstXMLPendentes.TabStop = False
        Me.lstXMLPendentes.UseCompatibleStateImageBehavior = False
        '
        'btnAtualizar
        '
        Me.btnAtualizar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnAtualizar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAtualizar.Location = New System.Drawing.Point(826, 394)
        Me.btnAtualizar.Name = "btnAtualizar"
        Me.btnAtualizar.Size = New System.Drawing.Size(120, 37)
        Me.btnAtualizar.TabIndex = 1115
        Me.btnAtualizar.Text = "Atualizar"
        Me.btnAtualizar.UseVisualStyleBackColor = False
        '
        'lblTitulo
        '
        Me.lblTitulo.AutoSize = True
        Me.lblTitulo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitulo.Location = New System.Drawing.Point(366, 9)
        Me.lblTitulo.Name = "lblTitulo"
        Me.lblTitulo.Size = New System.Drawing.Size(176, 25)
        Me.lblTitulo.TabIndex = 1123
        Me.lblTitulo.Text = "XML pendentes"
        '
        'txtTela
        '
        Me.txtTela.Location = New System.Drawing.Point(24, 53)
        Me.txtTela.Multiline = True
        Me.txtTela.Name = "txtTela"
        Me.txtTela.Size = New System.Drawing.Size(922, 85)
        Me.txtTela.TabIndex = 1124
        '
        'txtCodigoVenda
        '
        Me.txtCodigoVenda.Location = New System.Drawing.Point(703, 21)
        Me.txtCodigoVenda.Name = "txtCodigoVenda"
        Me.txtCodigoVenda.Size = New System.Drawing.Size(100, 20)
        Me.txtCodigoVenda.TabIndex = 1125
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(606, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 1126
        Me.Label1.Text = "CodigoVenda"
        '
        'btnBuscar
        '
        Me.btnBuscar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnBuscar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBuscar.Location = New System.Drawing.Point(834, 12)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(112, 34)
        Me.btnBuscar.TabIndex = 1127
        Me.btnBuscar.Text = "Buscar"
        Me.btnBuscar.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 1128
        Me.Label2.Text = "Encontrados"
        '
        'lblEncontrados
        '
        Me.lblEncontrados.AutoSize = True
        Me.lblEncontrados.Location = New System.Drawing.Point(123, 141)
        Me.lblEncontrados.Name = "lblEncontrados"
        Me.lblEncontrados.Size = New System.Drawing.Size(13, 13)
        Me.lblEncontrados.TabIndex = 1129
        Me.lblEncontrados.Text = "0"
        '
        'lblRealizados
        '
        Me.lblRealizados.AutoSize = True
        Me.lblRealizados.Location = New System.Drawing.Point(123, 387)
        Me.lblRealizados.Name = "lblRealizados"
        Me.lblRealizados.Size = New System.Drawing.Size(13, 13)
        Me.lblRealizados.TabIndex = 1131
        Me.lblRealizados.Text = "0"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(21, 387)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 1130
        Me.Label4.Text = "Realizados"
        '
        'lblfalha
        '
        Me.lblfalha.AutoSize = True
        Me.lblfalha.Location = New System.Drawing.Point(535, 387)
        Me.lblfalha.Name = "lblfalha"
        Me.lblfalha.Size = New System.Drawing.Size(13, 13)
        Me.lblfalha.TabIndex = 1133
        Me.lblfalha.Text = "0"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(433, 387)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 1132
        Me.Label5.Text = "Falhas"
        '
        'FormXMLSatPendente
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(976, 443)
        Me.Controls.Add(Me.lblfalha)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblRealizados)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblEncontrados)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnBuscar)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtCodigoVenda)
        Me.Controls.Add(Me.txtTela)
        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.btnAtualizar)
        Me.Controls.Add(Me.lstXMLPendentes)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormXMLSatPendente"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "XML pendentes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lstXMLPendentes As ListView
    Friend WithEvents btnAtualizar As Button
    Friend WithEvents lblTitulo As Label
    Friend WithEvents txtTela As TextBox
    Friend WithEvents txtCodigoVenda As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnBuscar As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents lblEncontrados As Label
    Friend WithEvents lblRealizados As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents lblfalha As Label
    Friend WithEvents Label5 As Label
End Class
End Namespace
