<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMWENC1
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
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Ofd = New System.Windows.Forms.OpenFileDialog()
        Me.EncodingCbx = New System.Windows.Forms.ComboBox()
        Me.SelecionarArquivoBtn = New System.Windows.Forms.Button()
        Me.GravarRegistrosBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.CamposTxt = New System.Windows.Forms.TextBox()
        Me.DvwRegistros = New System.Windows.Forms.DataGridView()
        Me.AjustarColunasChk = New System.Windows.Forms.CheckBox()
        Me.RegistroAteTxt = New System.Windows.Forms.TextBox()
        Me.RegistroDeTxt = New System.Windows.Forms.TextBox()
        Me.RegistroAteLbl = New System.Windows.Forms.Label()
        Me.RegistroDeLbl = New System.Windows.Forms.Label()
        CType(Me.DvwRegistros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 11
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Ofd
        '
        Me.Ofd.FileName = "OpenFileDialog1"
        '
        'EncodingCbx
        '
        Me.EncodingCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EncodingCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EncodingCbx.FormattingEnabled = True
        Me.EncodingCbx.Location = New System.Drawing.Point(389, 528)
        Me.EncodingCbx.Name = "EncodingCbx"
        Me.EncodingCbx.Size = New System.Drawing.Size(150, 21)
        Me.EncodingCbx.TabIndex = 8
        '
        'SelecionarArquivoBtn
        '
        Me.SelecionarArquivoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SelecionarArquivoBtn.Location = New System.Drawing.Point(545, 526)
        Me.SelecionarArquivoBtn.Name = "SelecionarArquivoBtn"
        Me.SelecionarArquivoBtn.Size = New System.Drawing.Size(120, 23)
        Me.SelecionarArquivoBtn.TabIndex = 9
        Me.SelecionarArquivoBtn.Text = "&1-Selecionar Arquivo"
        Me.SelecionarArquivoBtn.UseVisualStyleBackColor = True
        '
        'GravarRegistrosBtn
        '
        Me.GravarRegistrosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarRegistrosBtn.Location = New System.Drawing.Point(671, 526)
        Me.GravarRegistrosBtn.Name = "GravarRegistrosBtn"
        Me.GravarRegistrosBtn.Size = New System.Drawing.Size(120, 23)
        Me.GravarRegistrosBtn.TabIndex = 10
        Me.GravarRegistrosBtn.Text = "&2-Gravar Registros"
        Me.GravarRegistrosBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(286, 500)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(250, 20)
        Me.StatusTxt.TabIndex = 2
        '
        'CamposTxt
        '
        Me.CamposTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CamposTxt.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CamposTxt.Location = New System.Drawing.Point(12, 12)
        Me.CamposTxt.Multiline = True
        Me.CamposTxt.Name = "CamposTxt"
        Me.CamposTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.CamposTxt.Size = New System.Drawing.Size(860, 150)
        Me.CamposTxt.TabIndex = 0
        '
        'DvwRegistros
        '
        Me.DvwRegistros.AllowUserToOrderColumns = True
        Me.DvwRegistros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwRegistros.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRegistros.Location = New System.Drawing.Point(12, 168)
        Me.DvwRegistros.Name = "DvwRegistros"
        Me.DvwRegistros.Size = New System.Drawing.Size(860, 326)
        Me.DvwRegistros.TabIndex = 1
        '
        'AjustarColunasChk
        '
        Me.AjustarColunasChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AjustarColunasChk.AutoSize = True
        Me.AjustarColunasChk.Location = New System.Drawing.Point(286, 530)
        Me.AjustarColunasChk.Name = "AjustarColunasChk"
        Me.AjustarColunasChk.Size = New System.Drawing.Size(97, 17)
        Me.AjustarColunasChk.TabIndex = 7
        Me.AjustarColunasChk.Text = "ajustar colunas"
        Me.AjustarColunasChk.UseVisualStyleBackColor = True
        '
        'RegistroAteTxt
        '
        Me.RegistroAteTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RegistroAteTxt.Location = New System.Drawing.Point(797, 500)
        Me.RegistroAteTxt.MaxLength = 9
        Me.RegistroAteTxt.Name = "RegistroAteTxt"
        Me.RegistroAteTxt.Size = New System.Drawing.Size(75, 20)
        Me.RegistroAteTxt.TabIndex = 6
        Me.RegistroAteTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RegistroDeTxt
        '
        Me.RegistroDeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RegistroDeTxt.Location = New System.Drawing.Point(697, 500)
        Me.RegistroDeTxt.MaxLength = 9
        Me.RegistroDeTxt.Name = "RegistroDeTxt"
        Me.RegistroDeTxt.Size = New System.Drawing.Size(75, 20)
        Me.RegistroDeTxt.TabIndex = 4
        Me.RegistroDeTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RegistroAteLbl
        '
        Me.RegistroAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RegistroAteLbl.AutoSize = True
        Me.RegistroAteLbl.Location = New System.Drawing.Point(778, 503)
        Me.RegistroAteLbl.Name = "RegistroAteLbl"
        Me.RegistroAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.RegistroAteLbl.TabIndex = 5
        Me.RegistroAteLbl.Text = "a"
        '
        'RegistroDeLbl
        '
        Me.RegistroDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RegistroDeLbl.AutoSize = True
        Me.RegistroDeLbl.Location = New System.Drawing.Point(542, 503)
        Me.RegistroDeLbl.Name = "RegistroDeLbl"
        Me.RegistroDeLbl.Size = New System.Drawing.Size(148, 13)
        Me.RegistroDeLbl.TabIndex = 3
        Me.RegistroDeLbl.Text = "Registros a serem importados:"
        '
        'FRMWENC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.RegistroDeLbl)
        Me.Controls.Add(Me.RegistroAteLbl)
        Me.Controls.Add(Me.RegistroDeTxt)
        Me.Controls.Add(Me.RegistroAteTxt)
        Me.Controls.Add(Me.AjustarColunasChk)
        Me.Controls.Add(Me.DvwRegistros)
        Me.Controls.Add(Me.CamposTxt)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.GravarRegistrosBtn)
        Me.Controls.Add(Me.SelecionarArquivoBtn)
        Me.Controls.Add(Me.EncodingCbx)
        Me.Controls.Add(Me.SairBtn)
        Me.Name = "FRMWENC1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMWENC1 - Importa dados de arquivo texto para tabela SQL"
        CType(Me.DvwRegistros, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents Ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents EncodingCbx As System.Windows.Forms.ComboBox
    Friend WithEvents SelecionarArquivoBtn As System.Windows.Forms.Button
    Friend WithEvents GravarRegistrosBtn As System.Windows.Forms.Button
    Friend WithEvents StatusTxt As System.Windows.Forms.TextBox
    Friend WithEvents CamposTxt As System.Windows.Forms.TextBox
    Friend WithEvents DvwRegistros As System.Windows.Forms.DataGridView
    Friend WithEvents AjustarColunasChk As System.Windows.Forms.CheckBox
    Friend WithEvents RegistroAteTxt As System.Windows.Forms.TextBox
    Friend WithEvents RegistroDeTxt As System.Windows.Forms.TextBox
    Friend WithEvents RegistroAteLbl As System.Windows.Forms.Label
    Friend WithEvents RegistroDeLbl As System.Windows.Forms.Label
End Class
