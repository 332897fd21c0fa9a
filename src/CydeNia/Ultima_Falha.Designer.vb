Namespace CydeNia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ultima_Falha
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblDataHora = New System.Windows.Forms.Label()
        Me.txtFalha = New System.Windows.Forms.TextBox()
        Me.btnFechar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(21, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Registrada em:"
        '
        'lblDataHora
        '
        Me.lblDataHora.AutoSize = True
        Me.lblDataHora.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataHora.Location = New System.Drawing.Point(160, 18)
        Me.lblDataHora.Name = "lblDataHora"
        '
        'txtFalha
        '
        Me.txtFalha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFalha.Location = New System.Drawing.Point(20, 52)
        Me.txtFalha.Multiline = True
        Me.txtFalha.Name = "txtFalha"
        Me.txtFalha.ReadOnly = True
        Me.txtFalha.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFalha.Size = New System.Drawing.Size(622, 200)
        Me.txtFalha.TabStop = False
        '
        'btnFechar
        '
        Me.btnFechar.BackColor = System.Drawing.Color.GreenYellow
        Me.btnFechar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnFechar.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFechar.Location = New System.Drawing.Point(530, 262)
        Me.btnFechar.Name = "btnFechar"
        Me.btnFechar.Size = New System.Drawing.Size(112, 34)
        Me.btnFechar.Text = "Fechar"
        Me.btnFechar.UseVisualStyleBackColor = False
        '
        'Ultima_Falha
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Honeydew
        Me.CancelButton = Me.btnFechar
        Me.ClientSize = New System.Drawing.Size(663, 310)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblDataHora)
        Me.Controls.Add(Me.txtFalha)
        Me.Controls.Add(Me.btnFechar)
        Me.Name = "Ultima_Falha"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Log App"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label5 As Label
    Friend WithEvents lblDataHora As Label
    Friend WithEvents txtFalha As TextBox
    Friend WithEvents btnFechar As Button
End Class
End Namespace
