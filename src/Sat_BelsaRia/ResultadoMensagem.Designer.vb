Namespace Sat_BelsaRia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultadoMensagem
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultadoMensagem))
        Me.btnCancelar = New System.Windows.Forms.Button()
        Me.btnNao = New System.Windows.Forms.Button()
        Me.btnSim = New System.Windows.Forms.Button()
        Me.txtTela = New System.Windows.Forms.TextBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'btnCancelar
        '
        Me.btnCancelar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelar.Location = New System.Drawing.Point(373, 156)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(114, 33)
        Me.btnCancelar.TabIndex = 0
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.UseVisualStyleBackColor = False
        '
        'btnNao
        '
        Me.btnNao.BackColor = System.Drawing.Color.GreenYellow
        Me.btnNao.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNao.Location = New System.Drawing.Point(233, 156)
        Me.btnNao.Name = "btnNao"
        Me.btnNao.Size = New System.Drawing.Size(114, 33)
        Me.btnNao.TabIndex = 2
        Me.btnNao.Text = "Não"
        Me.btnNao.UseVisualStyleBackColor = False
        '
        'btnSim
        '
        Me.btnSim.BackColor = System.Drawing.Color.GreenYellow
        Me.btnSim.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSim.Location = New System.Drawing.Point(94, 156)
        Me.btnSim.Name = "btnSim"
        Me.btnSim.Size = New System.Drawing.Size(114, 33)
        Me.btnSim.TabIndex = 3
        Me.btnSim.Text = "Sim"
        Me.btnSim.UseVisualStyleBackColor = False
        '
        'txtTela
        '
        Me.txtTela.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTela.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTela.Location = New System.Drawing.Point(12, 12)
        Me.txtTela.Multiline = True
        Me.txtTela.Name = "txtTela"
        Me.txtTela.Size = New System.Drawing.Size(557, 127)
        Me.txtTela.TabIndex = 4
        Me.txtTela.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'ResultadoMensagem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.ClientSize = New System.Drawing.Size(581, 201)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtTela)
        Me.Controls.Add(Me.btnSim)
        Me.Controls.Add(Me.btnNao)
        Me.Controls.Add(Me.btnCancelar)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ResultadoMensagem"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Alerta"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancelar As Button
    Friend WithEvents btnNao As Button
    Friend WithEvents btnSim As Button
    Friend WithEvents txtTela As TextBox
    Friend WithEvents Timer1 As Timer
End Class
End Namespace
