<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPFJI1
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
        Me.PesquisarLbl = New System.Windows.Forms.Label()
        Me.PesquisarTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.NovoBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.DvwPesquisa = New System.Windows.Forms.DataGridView()
        Me.CadastroLbl = New System.Windows.Forms.Label()
        Me.CadastroTxt = New System.Windows.Forms.TextBox()
        Me.GrupoLbl = New System.Windows.Forms.Label()
        Me.GrupoCbx = New System.Windows.Forms.ComboBox()
        Me.PessoaLbl = New System.Windows.Forms.Label()
        Me.PessoaCbx = New System.Windows.Forms.ComboBox()
        Me.CpfCnpjLbl = New System.Windows.Forms.Label()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.NomeLbl = New System.Windows.Forms.Label()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.EmailLbl = New System.Windows.Forms.Label()
        Me.EmailTxt = New System.Windows.Forms.TextBox()
        Me.TelefoneLbl = New System.Windows.Forms.Label()
        Me.TelefoneTxt = New System.Windows.Forms.TextBox()
        Me.ContatoLbl = New System.Windows.Forms.Label()
        Me.ContatoTxt = New System.Windows.Forms.TextBox()
        Me.CodigoLbl = New System.Windows.Forms.Label()
        Me.CodigoTxt = New System.Windows.Forms.TextBox()
        Me.SituacaoLbl = New System.Windows.Forms.Label()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.DvwRelacionamentos = New System.Windows.Forms.DataGridView()
        CType(Me.DvwPesquisa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwRelacionamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PesquisarLbl
        '
        Me.PesquisarLbl.AutoSize = True
        Me.PesquisarLbl.Location = New System.Drawing.Point(12, 15)
        Me.PesquisarLbl.Name = "PesquisarLbl"
        Me.PesquisarLbl.Size = New System.Drawing.Size(126, 13)
        Me.PesquisarLbl.TabIndex = 0
        Me.PesquisarLbl.Text = "Cadastro, CPF/CNPJ ou nome"
        '
        'PesquisarTxt
        '
        Me.PesquisarTxt.Location = New System.Drawing.Point(144, 12)
        Me.PesquisarTxt.Name = "PesquisarTxt"
        Me.PesquisarTxt.Size = New System.Drawing.Size(250, 20)
        Me.PesquisarTxt.TabIndex = 1
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Location = New System.Drawing.Point(404, 10)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 25)
        Me.PesquisarBtn.TabIndex = 2
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'NovoBtn
        '
        Me.NovoBtn.Location = New System.Drawing.Point(514, 10)
        Me.NovoBtn.Name = "NovoBtn"
        Me.NovoBtn.Size = New System.Drawing.Size(100, 25)
        Me.NovoBtn.TabIndex = 3
        Me.NovoBtn.Text = "&2-Novo"
        Me.NovoBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(624, 10)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(100, 25)
        Me.GravarBtn.TabIndex = 4
        Me.GravarBtn.Text = "&3-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Location = New System.Drawing.Point(734, 10)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(80, 25)
        Me.SairBtn.TabIndex = 5
        Me.SairBtn.Text = "Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'DvwPesquisa
        '
        Me.DvwPesquisa.AllowUserToAddRows = False
        Me.DvwPesquisa.AllowUserToDeleteRows = False
        Me.DvwPesquisa.AllowUserToOrderColumns = True
        Me.DvwPesquisa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwPesquisa.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPesquisa.Location = New System.Drawing.Point(12, 45)
        Me.DvwPesquisa.Name = "DvwPesquisa"
        Me.DvwPesquisa.ReadOnly = True
        Me.DvwPesquisa.Size = New System.Drawing.Size(876, 200)
        Me.DvwPesquisa.TabIndex = 6
        '
        'CadastroLbl
        '
        Me.CadastroLbl.AutoSize = True
        Me.CadastroLbl.Location = New System.Drawing.Point(12, 255)
        Me.CadastroLbl.Name = "CadastroLbl"
        Me.CadastroLbl.Size = New System.Drawing.Size(52, 13)
        Me.CadastroLbl.TabIndex = 7
        Me.CadastroLbl.Text = "Cadastro"
        '
        'CadastroTxt
        '
        Me.CadastroTxt.Location = New System.Drawing.Point(12, 271)
        Me.CadastroTxt.Name = "CadastroTxt"
        Me.CadastroTxt.ReadOnly = True
        Me.CadastroTxt.Size = New System.Drawing.Size(70, 20)
        Me.CadastroTxt.TabIndex = 8
        '
        'GrupoLbl
        '
        Me.GrupoLbl.AutoSize = True
        Me.GrupoLbl.Location = New System.Drawing.Point(92, 255)
        Me.GrupoLbl.Name = "GrupoLbl"
        Me.GrupoLbl.Size = New System.Drawing.Size(36, 13)
        Me.GrupoLbl.TabIndex = 9
        Me.GrupoLbl.Text = "Grupo"
        '
        'GrupoCbx
        '
        Me.GrupoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GrupoCbx.FormattingEnabled = True
        Me.GrupoCbx.Location = New System.Drawing.Point(92, 271)
        Me.GrupoCbx.Name = "GrupoCbx"
        Me.GrupoCbx.Size = New System.Drawing.Size(160, 21)
        Me.GrupoCbx.TabIndex = 10
        '
        'PessoaLbl
        '
        Me.PessoaLbl.AutoSize = True
        Me.PessoaLbl.Location = New System.Drawing.Point(262, 255)
        Me.PessoaLbl.Name = "PessoaLbl"
        Me.PessoaLbl.Size = New System.Drawing.Size(40, 13)
        Me.PessoaLbl.TabIndex = 11
        Me.PessoaLbl.Text = "Pessoa"
        '
        'PessoaCbx
        '
        Me.PessoaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PessoaCbx.FormattingEnabled = True
        Me.PessoaCbx.Location = New System.Drawing.Point(262, 271)
        Me.PessoaCbx.Name = "PessoaCbx"
        Me.PessoaCbx.Size = New System.Drawing.Size(100, 21)
        Me.PessoaCbx.TabIndex = 12
        '
        'CpfCnpjLbl
        '
        Me.CpfCnpjLbl.AutoSize = True
        Me.CpfCnpjLbl.Location = New System.Drawing.Point(372, 255)
        Me.CpfCnpjLbl.Name = "CpfCnpjLbl"
        Me.CpfCnpjLbl.Size = New System.Drawing.Size(59, 13)
        Me.CpfCnpjLbl.TabIndex = 13
        Me.CpfCnpjLbl.Text = "CPF/CNPJ"
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(372, 271)
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(120, 20)
        Me.CpfCnpjTxt.TabIndex = 14
        '
        'NomeLbl
        '
        Me.NomeLbl.AutoSize = True
        Me.NomeLbl.Location = New System.Drawing.Point(502, 255)
        Me.NomeLbl.Name = "NomeLbl"
        Me.NomeLbl.Size = New System.Drawing.Size(35, 13)
        Me.NomeLbl.TabIndex = 15
        Me.NomeLbl.Text = "Nome"
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(502, 271)
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(386, 20)
        Me.NomeTxt.TabIndex = 16
        '
        'EmailLbl
        '
        Me.EmailLbl.AutoSize = True
        Me.EmailLbl.Location = New System.Drawing.Point(12, 300)
        Me.EmailLbl.Name = "EmailLbl"
        Me.EmailLbl.Size = New System.Drawing.Size(35, 13)
        Me.EmailLbl.TabIndex = 17
        Me.EmailLbl.Text = "E-mail"
        '
        'EmailTxt
        '
        Me.EmailTxt.Location = New System.Drawing.Point(12, 316)
        Me.EmailTxt.Name = "EmailTxt"
        Me.EmailTxt.Size = New System.Drawing.Size(240, 20)
        Me.EmailTxt.TabIndex = 18
        '
        'TelefoneLbl
        '
        Me.TelefoneLbl.AutoSize = True
        Me.TelefoneLbl.Location = New System.Drawing.Point(262, 300)
        Me.TelefoneLbl.Name = "TelefoneLbl"
        Me.TelefoneLbl.Size = New System.Drawing.Size(49, 13)
        Me.TelefoneLbl.TabIndex = 19
        Me.TelefoneLbl.Text = "Telefone"
        '
        'TelefoneTxt
        '
        Me.TelefoneTxt.Location = New System.Drawing.Point(262, 316)
        Me.TelefoneTxt.Name = "TelefoneTxt"
        Me.TelefoneTxt.Size = New System.Drawing.Size(120, 20)
        Me.TelefoneTxt.TabIndex = 20
        '
        'ContatoLbl
        '
        Me.ContatoLbl.AutoSize = True
        Me.ContatoLbl.Location = New System.Drawing.Point(392, 300)
        Me.ContatoLbl.Name = "ContatoLbl"
        Me.ContatoLbl.Size = New System.Drawing.Size(44, 13)
        Me.ContatoLbl.TabIndex = 21
        Me.ContatoLbl.Text = "Contato"
        '
        'ContatoTxt
        '
        Me.ContatoTxt.Location = New System.Drawing.Point(392, 316)
        Me.ContatoTxt.Name = "ContatoTxt"
        Me.ContatoTxt.Size = New System.Drawing.Size(200, 20)
        Me.ContatoTxt.TabIndex = 22
        '
        'CodigoLbl
        '
        Me.CodigoLbl.AutoSize = True
        Me.CodigoLbl.Location = New System.Drawing.Point(602, 300)
        Me.CodigoLbl.Name = "CodigoLbl"
        Me.CodigoLbl.Size = New System.Drawing.Size(40, 13)
        Me.CodigoLbl.TabIndex = 23
        Me.CodigoLbl.Text = "Código"
        '
        'CodigoTxt
        '
        Me.CodigoTxt.Location = New System.Drawing.Point(602, 316)
        Me.CodigoTxt.Name = "CodigoTxt"
        Me.CodigoTxt.Size = New System.Drawing.Size(100, 20)
        Me.CodigoTxt.TabIndex = 24
        '
        'SituacaoLbl
        '
        Me.SituacaoLbl.AutoSize = True
        Me.SituacaoLbl.Location = New System.Drawing.Point(712, 300)
        Me.SituacaoLbl.Name = "SituacaoLbl"
        Me.SituacaoLbl.Size = New System.Drawing.Size(49, 13)
        Me.SituacaoLbl.TabIndex = 25
        Me.SituacaoLbl.Text = "Situação"
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(712, 316)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(100, 21)
        Me.SituacaoCbx.TabIndex = 26
        '
        'DvwRelacionamentos
        '
        Me.DvwRelacionamentos.AllowUserToAddRows = False
        Me.DvwRelacionamentos.AllowUserToDeleteRows = False
        Me.DvwRelacionamentos.AllowUserToOrderColumns = True
        Me.DvwRelacionamentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwRelacionamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRelacionamentos.Location = New System.Drawing.Point(12, 345)
        Me.DvwRelacionamentos.Name = "DvwRelacionamentos"
        Me.DvwRelacionamentos.ReadOnly = True
        Me.DvwRelacionamentos.Size = New System.Drawing.Size(876, 203)
        Me.DvwRelacionamentos.TabIndex = 27
        '
        'FRMPFJI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.PesquisarLbl)
        Me.Controls.Add(Me.PesquisarTxt)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.NovoBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.DvwPesquisa)
        Me.Controls.Add(Me.CadastroLbl)
        Me.Controls.Add(Me.CadastroTxt)
        Me.Controls.Add(Me.GrupoLbl)
        Me.Controls.Add(Me.GrupoCbx)
        Me.Controls.Add(Me.PessoaLbl)
        Me.Controls.Add(Me.PessoaCbx)
        Me.Controls.Add(Me.CpfCnpjLbl)
        Me.Controls.Add(Me.CpfCnpjTxt)
        Me.Controls.Add(Me.NomeLbl)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.EmailLbl)
        Me.Controls.Add(Me.EmailTxt)
        Me.Controls.Add(Me.TelefoneLbl)
        Me.Controls.Add(Me.TelefoneTxt)
        Me.Controls.Add(Me.ContatoLbl)
        Me.Controls.Add(Me.ContatoTxt)
        Me.Controls.Add(Me.CodigoLbl)
        Me.Controls.Add(Me.CodigoTxt)
        Me.Controls.Add(Me.SituacaoLbl)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.DvwRelacionamentos)
        Me.Name = "FRMPFJI1"
        Me.Text = "FRMPFJI1 - Atualização/consulta"
        CType(Me.DvwPesquisa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwRelacionamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PesquisarLbl As System.Windows.Forms.Label
    Friend WithEvents PesquisarTxt As System.Windows.Forms.TextBox
    Friend WithEvents PesquisarBtn As System.Windows.Forms.Button
    Friend WithEvents NovoBtn As System.Windows.Forms.Button
    Friend WithEvents GravarBtn As System.Windows.Forms.Button
    Friend WithEvents SairBtn As System.Windows.Forms.Button
    Friend WithEvents DvwPesquisa As System.Windows.Forms.DataGridView
    Friend WithEvents CadastroLbl As System.Windows.Forms.Label
    Friend WithEvents CadastroTxt As System.Windows.Forms.TextBox
    Friend WithEvents GrupoLbl As System.Windows.Forms.Label
    Friend WithEvents GrupoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents PessoaLbl As System.Windows.Forms.Label
    Friend WithEvents PessoaCbx As System.Windows.Forms.ComboBox
    Friend WithEvents CpfCnpjLbl As System.Windows.Forms.Label
    Friend WithEvents CpfCnpjTxt As System.Windows.Forms.TextBox
    Friend WithEvents NomeLbl As System.Windows.Forms.Label
    Friend WithEvents NomeTxt As System.Windows.Forms.TextBox
    Friend WithEvents EmailLbl As System.Windows.Forms.Label
    Friend WithEvents EmailTxt As System.Windows.Forms.TextBox
    Friend WithEvents TelefoneLbl As System.Windows.Forms.Label
    Friend WithEvents TelefoneTxt As System.Windows.Forms.TextBox
    Friend WithEvents ContatoLbl As System.Windows.Forms.Label
    Friend WithEvents ContatoTxt As System.Windows.Forms.TextBox
    Friend WithEvents CodigoLbl As System.Windows.Forms.Label
    Friend WithEvents CodigoTxt As System.Windows.Forms.TextBox
    Friend WithEvents SituacaoLbl As System.Windows.Forms.Label
    Friend WithEvents SituacaoCbx As System.Windows.Forms.ComboBox
    Friend WithEvents DvwRelacionamentos As System.Windows.Forms.DataGridView
End Class
