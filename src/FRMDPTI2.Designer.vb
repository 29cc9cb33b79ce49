<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMDPTI2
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ValorVoucherTxt = New System.Windows.Forms.TextBox()
        Me.aConferirTxt = New System.Windows.Forms.TextBox()
        Me.ConferidosTxt = New System.Windows.Forms.TextBox()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.VerificarBtn = New System.Windows.Forms.Button()
        Me.ErrosEncontradosTxt = New System.Windows.Forms.TextBox()
        Me.ErrosEncontradosLbl = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Valor + 2 últimos dígitos voucher:"
        '
        'ValorVoucherTxt
        '
        Me.ValorVoucherTxt.Location = New System.Drawing.Point(182, 12)
        Me.ValorVoucherTxt.MaxLength = 8
        Me.ValorVoucherTxt.Name = "ValorBoletoTxt"
        Me.ValorVoucherTxt.Size = New System.Drawing.Size(90, 20)
        Me.ValorVoucherTxt.TabIndex = 1
        '
        'aConferirTxt
        '
        Me.aConferirTxt.Location = New System.Drawing.Point(12, 38)
        Me.aConferirTxt.Multiline = True
        Me.aConferirTxt.Name = "aConferirTxt"
        Me.aConferirTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.aConferirTxt.Size = New System.Drawing.Size(260, 311)
        Me.aConferirTxt.TabIndex = 2
        '
        'ConferidosTxt
        '
        Me.ConferidosTxt.Location = New System.Drawing.Point(283, 38)
        Me.ConferidosTxt.Multiline = True
        Me.ConferidosTxt.Name = "ConferidosTxt"
        Me.ConferidosTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ConferidosTxt.Size = New System.Drawing.Size(260, 311)
        Me.ConferidosTxt.TabIndex = 3
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(468, 9)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 5
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'VerificarBtn
        '
        Me.VerificarBtn.Location = New System.Drawing.Point(387, 9)
        Me.VerificarBtn.Name = "VerificarBtn"
        Me.VerificarBtn.Size = New System.Drawing.Size(75, 23)
        Me.VerificarBtn.TabIndex = 4
        Me.VerificarBtn.Text = "&1-Verificar"
        Me.VerificarBtn.UseVisualStyleBackColor = True
        '
        'ErrosEncontradosTxt
        '
        Me.ErrosEncontradosTxt.Location = New System.Drawing.Point(549, 38)
        Me.ErrosEncontradosTxt.Multiline = True
        Me.ErrosEncontradosTxt.Name = "ErrosEncontradosTxt"
        Me.ErrosEncontradosTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.ErrosEncontradosTxt.Size = New System.Drawing.Size(260, 311)
        Me.ErrosEncontradosTxt.TabIndex = 6
        '
        'ErrosEncontradosLbl
        '
        Me.ErrosEncontradosLbl.AutoSize = True
        Me.ErrosEncontradosLbl.Location = New System.Drawing.Point(549, 15)
        Me.ErrosEncontradosLbl.Name = "ErrosEncontradosLbl"
        Me.ErrosEncontradosLbl.Size = New System.Drawing.Size(93, 13)
        Me.ErrosEncontradosLbl.TabIndex = 7
        Me.ErrosEncontradosLbl.Text = "Erros encontrados"
        '
        'FRMDPTI2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(821, 361)
        Me.Controls.Add(Me.ErrosEncontradosLbl)
        Me.Controls.Add(Me.ErrosEncontradosTxt)
        Me.Controls.Add(Me.VerificarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.ConferidosTxt)
        Me.Controls.Add(Me.aConferirTxt)
        Me.Controls.Add(Me.ValorVoucherTxt)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FRMDPTI2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDPTI1Conferencia"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ValorVoucherTxt As TextBox
    Friend WithEvents aConferirTxt As TextBox
    Friend WithEvents ConferidosTxt As TextBox
    Friend WithEvents SairBtn As Button
    Friend WithEvents VerificarBtn As Button
    Friend WithEvents ErrosEncontradosTxt As TextBox
    Friend WithEvents ErrosEncontradosLbl As Label
End Class
