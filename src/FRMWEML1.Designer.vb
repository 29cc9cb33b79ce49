<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMWEML1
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
        Me.ArquivosBtn = New System.Windows.Forms.Button()
        Me.EnviarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.EmpresaLbl = New System.Windows.Forms.Label()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.ParaLbl = New System.Windows.Forms.Label()
        Me.ParaTxt = New System.Windows.Forms.TextBox()
        Me.AssuntoLbl = New System.Windows.Forms.Label()
        Me.AssuntoTxt = New System.Windows.Forms.TextBox()
        Me.MensagemLbl = New System.Windows.Forms.Label()
        Me.MensagemTxt = New System.Windows.Forms.TextBox()
        Me.ArquivosLbx = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'ArquivosBtn
        '
        Me.ArquivosBtn.Location = New System.Drawing.Point(12, 10)
        Me.ArquivosBtn.Name = "ArquivosBtn"
        Me.ArquivosBtn.Size = New System.Drawing.Size(120, 25)
        Me.ArquivosBtn.TabIndex = 0
        Me.ArquivosBtn.Text = "&1-Arquivos PDF"
        Me.ArquivosBtn.UseVisualStyleBackColor = True
        '
        'EnviarBtn
        '
        Me.EnviarBtn.Location = New System.Drawing.Point(142, 10)
        Me.EnviarBtn.Name = "EnviarBtn"
        Me.EnviarBtn.Size = New System.Drawing.Size(100, 25)
        Me.EnviarBtn.TabIndex = 1
        Me.EnviarBtn.Text = "&2-Enviar"
        Me.EnviarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(252, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 2
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'EmpresaLbl
        '
        Me.EmpresaLbl.AutoSize = True
        Me.EmpresaLbl.Location = New System.Drawing.Point(342, 15)
        Me.EmpresaLbl.Name = "EmpresaLbl"
        Me.EmpresaLbl.Size = New System.Drawing.Size(48, 13)
        Me.EmpresaLbl.TabIndex = 3
        Me.EmpresaLbl.Text = "Empresa"
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(396, 12)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(150, 21)
        Me.EmpresaCbx.TabIndex = 4
        '
        'ParaLbl
        '
        Me.ParaLbl.AutoSize = True
        Me.ParaLbl.Location = New System.Drawing.Point(12, 45)
        Me.ParaLbl.Name = "ParaLbl"
        Me.ParaLbl.Size = New System.Drawing.Size(23, 13)
        Me.ParaLbl.TabIndex = 5
        Me.ParaLbl.Text = "Para"
        '
        'ParaTxt
        '
        Me.ParaTxt.Location = New System.Drawing.Point(70, 42)
        Me.ParaTxt.Name = "ParaTxt"
        Me.ParaTxt.Size = New System.Drawing.Size(476, 20)
        Me.ParaTxt.TabIndex = 6
        '
        'AssuntoLbl
        '
        Me.AssuntoLbl.AutoSize = True
        Me.AssuntoLbl.Location = New System.Drawing.Point(12, 71)
        Me.AssuntoLbl.Name = "AssuntoLbl"
        Me.AssuntoLbl.Size = New System.Drawing.Size(45, 13)
        Me.AssuntoLbl.TabIndex = 7
        Me.AssuntoLbl.Text = "Assunto"
        '
        'AssuntoTxt
        '
        Me.AssuntoTxt.Location = New System.Drawing.Point(70, 68)
        Me.AssuntoTxt.Name = "AssuntoTxt"
        Me.AssuntoTxt.Size = New System.Drawing.Size(476, 20)
        Me.AssuntoTxt.TabIndex = 8
        '
        'MensagemLbl
        '
        Me.MensagemLbl.AutoSize = True
        Me.MensagemLbl.Location = New System.Drawing.Point(12, 97)
        Me.MensagemLbl.Name = "MensagemLbl"
        Me.MensagemLbl.Size = New System.Drawing.Size(56, 13)
        Me.MensagemLbl.TabIndex = 9
        Me.MensagemLbl.Text = "Mensagem"
        '
        'MensagemTxt
        '
        Me.MensagemTxt.Location = New System.Drawing.Point(70, 94)
        Me.MensagemTxt.Multiline = True
        Me.MensagemTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MensagemTxt.Name = "MensagemTxt"
        Me.MensagemTxt.Size = New System.Drawing.Size(476, 120)
        Me.MensagemTxt.TabIndex = 10
        '
        'ArquivosLbx
        '
        Me.ArquivosLbx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArquivosLbx.FormattingEnabled = True
        Me.ArquivosLbx.Location = New System.Drawing.Point(12, 224)
        Me.ArquivosLbx.Name = "ArquivosLbx"
        Me.ArquivosLbx.Size = New System.Drawing.Size(776, 264)
        Me.ArquivosLbx.TabIndex = 11
        '
        'FRMWEML1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.ArquivosBtn)
        Me.Controls.Add(Me.EnviarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.EmpresaLbl)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.ParaLbl)
        Me.Controls.Add(Me.ParaTxt)
        Me.Controls.Add(Me.AssuntoLbl)
        Me.Controls.Add(Me.AssuntoTxt)
        Me.Controls.Add(Me.MensagemLbl)
        Me.Controls.Add(Me.MensagemTxt)
        Me.Controls.Add(Me.ArquivosLbx)
        Me.Name = "FRMWEML1"
        Me.Text = "FRMWEML1 - Envio de PDFs por e-mail"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ArquivosBtn As System.Windows.Forms.Button
    Friend WithEvents EnviarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents EmpresaLbl As System.Windows.Forms.Label
    Friend WithEvents EmpresaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents ParaLbl As System.Windows.Forms.Label
    Friend WithEvents ParaTxt As System.Windows.Forms.TextBox
    Friend WithEvents AssuntoLbl As System.Windows.Forms.Label
    Friend WithEvents AssuntoTxt As System.Windows.Forms.TextBox
    Friend WithEvents MensagemLbl As System.Windows.Forms.Label
    Friend WithEvents MensagemTxt As System.Windows.Forms.TextBox
    Friend WithEvents ArquivosLbx As System.Windows.Forms.ListBox
End Class
