Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCartoes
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
        Me.btnSair = New System.Windows.Forms.Button()
        Me.lstCartao = New System.Windows.Forms.ListView()
        Me.Codigo = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Nome_Cartao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Tipo_Cartao = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.vezes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.dias = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Porcentagem = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'btnSair
        '
        Me.btnSair.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSair.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSair.Location = New System.Drawing.Point(510, 293)
        Me.btnSair.Name = "btnSair"
        Me.btnSair.Size = New System.Drawing.Size(101, 32)
        Me.btnSair.TabIndex = 1169
        Me.btnSair.Text = "Sair"
        Me.btnSair.UseVisualStyleBackColor = False
        '
        'lstCartao
        '
        Me.lstCartao.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Codigo, Me.Nome_Cartao, Me.Tipo_Cartao, Me.vezes, Me.dias, Me.Porcentagem})
        Me.lstCartao.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCartao.FullRowSelect = True
        Me.lstCartao.GridLines = True
        Me.lstCartao.Location = New System.Drawing.Point(12, 12)
        Me.lstCartao.Name = "lstCartao"
        Me.lstCartao.Size = New System.Drawing.Size(599, 275)
        Me.lstCartao.TabIndex = 1168
        Me.lstCartao.UseCompatibleStateImageBehavior = False
        Me.lstCartao.View = System.Windows.Forms.View.Details
        '
        'Codigo
        '
        Me.Codigo.Text = "Codigo"
        '
        'Nome_Cartao
        '
        Me.Nome_Cartao.Text = "Nome_Cartao"
        Me.Nome_Cartao.Width = 100
        '
        'Tipo_Cartao
        '
        Me.Tipo_Cartao.Text = "Tipo Cartao"
        Me.Tipo_Cartao.Width = 100
        '
        'vezes
        '
        Me.vezes.Text = "vezes"
        Me.vezes.Width = 100
        '
        'dias
        '
        Me.dias.Text = "dias"
        Me.dias.Width = 100
        '
        'Porcentagem
        '
        Me.Porcentagem.Text = "Porcentagem"
        Me.Porcentagem.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.Porcentagem.Width = 100
        '
        'FormCartoes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 336)
        Me.Controls.Add(Me.btnSair)
        Me.Controls.Add(Me.lstCartao)
        Me.Name = "FormCartoes"
        Me.Text = "FormCartoes"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnSair As Button
    Friend WithEvents lstCartao As ListView
    Friend WithEvents Codigo As ColumnHeader
    Friend WithEvents Nome_Cartao As ColumnHeader
    Friend WithEvents Tipo_Cartao As ColumnHeader
    Friend WithEvents vezes As ColumnHeader
    Friend WithEvents dias As ColumnHeader
    Friend WithEvents Porcentagem As ColumnHeader
End Class
End Namespace
