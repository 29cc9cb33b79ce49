<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMFTRR1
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
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ContratoTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.VencimentoTxt = New System.Windows.Forms.TextBox()
        Me.ValorTxt = New System.Windows.Forms.TextBox()
        Me.ImprimirBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Contrato:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Vencimento:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(44, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Valor:"
        '
        'ContratoTxt
        '
        Me.ContratoTxt.Location = New System.Drawing.Point(84, 12)
        Me.ContratoTxt.MaxLength = 7
        Me.ContratoTxt.Name = "ContratoTxt"
        Me.ContratoTxt.Size = New System.Drawing.Size(80, 20)
        Me.ContratoTxt.TabIndex = 3
        Me.ContratoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(170, 12)
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(300, 20)
        Me.NomeTxt.TabIndex = 4
        '
        'VencimentoTxt
        '
        Me.VencimentoTxt.Location = New System.Drawing.Point(84, 38)
        Me.VencimentoTxt.MaxLength = 10
        Me.VencimentoTxt.Name = "VencimentoTxt"
        Me.VencimentoTxt.Size = New System.Drawing.Size(80, 20)
        Me.VencimentoTxt.TabIndex = 5
        '
        'ValorTxt
        '
        Me.ValorTxt.Location = New System.Drawing.Point(84, 64)
        Me.ValorTxt.MaxLength = 14
        Me.ValorTxt.Name = "ValorTxt"
        Me.ValorTxt.Size = New System.Drawing.Size(80, 20)
        Me.ValorTxt.TabIndex = 6
        '
        'ImprimirBtn
        '
        Me.ImprimirBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImprimirBtn.Location = New System.Drawing.Point(416, 226)
        Me.ImprimirBtn.Name = "ImprimirBtn"
        Me.ImprimirBtn.Size = New System.Drawing.Size(75, 23)
        Me.ImprimirBtn.TabIndex = 7
        Me.ImprimirBtn.Text = "&1-Imprimir"
        Me.ImprimirBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(497, 226)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 8
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'FRMFTRR1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 261)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.ImprimirBtn)
        Me.Controls.Add(Me.ValorTxt)
        Me.Controls.Add(Me.VencimentoTxt)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.ContratoTxt)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "FRMFTRR1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMFTRR1 - Impressão avulsa de faturas"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ContratoTxt As System.Windows.Forms.TextBox
    Friend WithEvents NomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents VencimentoTxt As System.Windows.Forms.TextBox
    Friend WithEvents ValorTxt As System.Windows.Forms.TextBox
    Friend WithEvents ImprimirBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
End Class
