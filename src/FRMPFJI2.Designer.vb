<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRMPFJI2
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
        Me.CadastroLbl = New System.Windows.Forms.Label()
        Me.CadastroTxt = New System.Windows.Forms.TextBox()
        Me.PessoaCbx = New System.Windows.Forms.ComboBox()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.NomeLbl = New System.Windows.Forms.Label()
        Me.EmailTxt = New System.Windows.Forms.TextBox()
        Me.TelefoneTxt = New System.Windows.Forms.TextBox()
        Me.ContatoTxt = New System.Windows.Forms.TextBox()
        Me.EmailLbl = New System.Windows.Forms.Label()
        Me.TelefoneLbl = New System.Windows.Forms.Label()
        Me.ContatoLbl = New System.Windows.Forms.Label()
        Me.AlteradoPorTxt = New System.Windows.Forms.TextBox()
        Me.AlteradoEmTxt = New System.Windows.Forms.TextBox()
        Me.AlteradoPorLbl = New System.Windows.Forms.Label()
        Me.GrupoLbl = New System.Windows.Forms.Label()
        Me.GrupoCbx = New System.Windows.Forms.ComboBox()
        Me.DvwPesquisa = New System.Windows.Forms.DataGridView()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.ImpressaoBtn = New System.Windows.Forms.Button()
        Me.DvwContas = New System.Windows.Forms.DataGridView()
        Me.BancoTxt = New System.Windows.Forms.TextBox()
        Me.BancoLbl = New System.Windows.Forms.Label()
        Me.TipoContaCbx = New System.Windows.Forms.ComboBox()
        Me.AgenciaTxt = New System.Windows.Forms.TextBox()
        Me.AgenciaLbl = New System.Windows.Forms.Label()
        Me.ContaTxt = New System.Windows.Forms.TextBox()
        Me.ContaLbl = New System.Windows.Forms.Label()
        Me.ChavePixTxt = New System.Windows.Forms.TextBox()
        Me.ChavePixLbl = New System.Windows.Forms.Label()
        Me.ExcluirContaBtn = New System.Windows.Forms.Button()
        Me.SituacaoContaBtn = New System.Windows.Forms.Button()
        Me.ArquivoPrnTxtBtn = New System.Windows.Forms.Button()
        Me.Ofd = New System.Windows.Forms.OpenFileDialog()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.ValoresChk = New System.Windows.Forms.CheckBox()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.AteLbl = New System.Windows.Forms.Label()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.DeLbl = New System.Windows.Forms.Label()
        CType(Me.DvwPesquisa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwContas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CadastroLbl
        '
        Me.CadastroLbl.AutoSize = True
        Me.CadastroLbl.Location = New System.Drawing.Point(45, 42)
        Me.CadastroLbl.Name = "CadastroLbl"
        Me.CadastroLbl.Size = New System.Drawing.Size(52, 13)
        Me.CadastroLbl.TabIndex = 4
        Me.CadastroLbl.Text = "Cadastro:"
        '
        'CadastroTxt
        '
        Me.CadastroTxt.Location = New System.Drawing.Point(103, 39)
        Me.CadastroTxt.MaxLength = 100
        Me.CadastroTxt.Name = "CadastroTxt"
        Me.CadastroTxt.Size = New System.Drawing.Size(132, 20)
        Me.CadastroTxt.TabIndex = 5
        '
        'PessoaCbx
        '
        Me.PessoaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PessoaCbx.FormattingEnabled = True
        Me.PessoaCbx.Location = New System.Drawing.Point(241, 39)
        Me.PessoaCbx.Name = "PessoaCbx"
        Me.PessoaCbx.Size = New System.Drawing.Size(86, 21)
        Me.PessoaCbx.TabIndex = 6
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(333, 39)
        Me.CpfCnpjTxt.MaxLength = 18
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(120, 20)
        Me.CpfCnpjTxt.TabIndex = 7
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(103, 65)
        Me.NomeTxt.MaxLength = 100
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(350, 20)
        Me.NomeTxt.TabIndex = 9
        '
        'NomeLbl
        '
        Me.NomeLbl.AutoSize = True
        Me.NomeLbl.Location = New System.Drawing.Point(59, 68)
        Me.NomeLbl.Name = "NomeLbl"
        Me.NomeLbl.Size = New System.Drawing.Size(38, 13)
        Me.NomeLbl.TabIndex = 8
        Me.NomeLbl.Text = "Nome:"
        '
        'EmailTxt
        '
        Me.EmailTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.EmailTxt.Location = New System.Drawing.Point(103, 117)
        Me.EmailTxt.MaxLength = 100
        Me.EmailTxt.Name = "EmailTxt"
        Me.EmailTxt.Size = New System.Drawing.Size(350, 20)
        Me.EmailTxt.TabIndex = 13
        '
        'TelefoneTxt
        '
        Me.TelefoneTxt.Location = New System.Drawing.Point(103, 91)
        Me.TelefoneTxt.MaxLength = 100
        Me.TelefoneTxt.Name = "TelefoneTxt"
        Me.TelefoneTxt.Size = New System.Drawing.Size(350, 20)
        Me.TelefoneTxt.TabIndex = 11
        '
        'ContatoTxt
        '
        Me.ContatoTxt.Location = New System.Drawing.Point(103, 143)
        Me.ContatoTxt.MaxLength = 100
        Me.ContatoTxt.Name = "ContatoTxt"
        Me.ContatoTxt.Size = New System.Drawing.Size(350, 20)
        Me.ContatoTxt.TabIndex = 15
        '
        'EmailLbl
        '
        Me.EmailLbl.AutoSize = True
        Me.EmailLbl.Location = New System.Drawing.Point(59, 120)
        Me.EmailLbl.Name = "EmailLbl"
        Me.EmailLbl.Size = New System.Drawing.Size(38, 13)
        Me.EmailLbl.TabIndex = 12
        Me.EmailLbl.Text = "E-mail:"
        '
        'TelefoneLbl
        '
        Me.TelefoneLbl.AutoSize = True
        Me.TelefoneLbl.Location = New System.Drawing.Point(45, 94)
        Me.TelefoneLbl.Name = "TelefoneLbl"
        Me.TelefoneLbl.Size = New System.Drawing.Size(52, 13)
        Me.TelefoneLbl.TabIndex = 10
        Me.TelefoneLbl.Text = "Telefone:"
        '
        'ContatoLbl
        '
        Me.ContatoLbl.AutoSize = True
        Me.ContatoLbl.Location = New System.Drawing.Point(50, 146)
        Me.ContatoLbl.Name = "ContatoLbl"
        Me.ContatoLbl.Size = New System.Drawing.Size(47, 13)
        Me.ContatoLbl.TabIndex = 14
        Me.ContatoLbl.Text = "Contato:"
        '
        'AlteradoPorTxt
        '
        Me.AlteradoPorTxt.Location = New System.Drawing.Point(192, 221)
        Me.AlteradoPorTxt.MaxLength = 50
        Me.AlteradoPorTxt.Name = "AlteradoPorTxt"
        Me.AlteradoPorTxt.Size = New System.Drawing.Size(141, 20)
        Me.AlteradoPorTxt.TabIndex = 26
        '
        'AlteradoEmTxt
        '
        Me.AlteradoEmTxt.Location = New System.Drawing.Point(339, 221)
        Me.AlteradoEmTxt.MaxLength = 16
        Me.AlteradoEmTxt.Name = "AlteradoEmTxt"
        Me.AlteradoEmTxt.Size = New System.Drawing.Size(114, 20)
        Me.AlteradoEmTxt.TabIndex = 27
        '
        'AlteradoPorLbl
        '
        Me.AlteradoPorLbl.AutoSize = True
        Me.AlteradoPorLbl.Location = New System.Drawing.Point(100, 224)
        Me.AlteradoPorLbl.Name = "AlteradoPorLbl"
        Me.AlteradoPorLbl.Size = New System.Drawing.Size(86, 13)
        Me.AlteradoPorLbl.TabIndex = 25
        Me.AlteradoPorLbl.Text = "Última alteração:"
        '
        'GrupoLbl
        '
        Me.GrupoLbl.AutoSize = True
        Me.GrupoLbl.Location = New System.Drawing.Point(58, 15)
        Me.GrupoLbl.Name = "GrupoLbl"
        Me.GrupoLbl.Size = New System.Drawing.Size(39, 13)
        Me.GrupoLbl.TabIndex = 0
        Me.GrupoLbl.Text = "Grupo:"
        '
        'GrupoCbx
        '
        Me.GrupoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GrupoCbx.FormattingEnabled = True
        Me.GrupoCbx.Location = New System.Drawing.Point(103, 12)
        Me.GrupoCbx.Name = "GrupoCbx"
        Me.GrupoCbx.Size = New System.Drawing.Size(132, 21)
        Me.GrupoCbx.TabIndex = 1
        Me.GrupoCbx.TabStop = False
        '
        'DvwPesquisa
        '
        Me.DvwPesquisa.AllowUserToOrderColumns = True
        Me.DvwPesquisa.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwPesquisa.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPesquisa.Location = New System.Drawing.Point(459, 12)
        Me.DvwPesquisa.Name = "DvwPesquisa"
        Me.DvwPesquisa.Size = New System.Drawing.Size(313, 483)
        Me.DvwPesquisa.TabIndex = 29
        '
        'GravarBtn
        '
        Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarBtn.Location = New System.Drawing.Point(539, 527)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(74, 23)
        Me.GravarBtn.TabIndex = 39
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(699, 527)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(73, 23)
        Me.SairBtn.TabIndex = 41
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(459, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(74, 23)
        Me.PesquisarBtn.TabIndex = 38
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'ImpressaoBtn
        '
        Me.ImpressaoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImpressaoBtn.Location = New System.Drawing.Point(619, 527)
        Me.ImpressaoBtn.Name = "ImpressaoBtn"
        Me.ImpressaoBtn.Size = New System.Drawing.Size(74, 23)
        Me.ImpressaoBtn.TabIndex = 40
        Me.ImpressaoBtn.Text = "&3-Impressão"
        Me.ImpressaoBtn.UseVisualStyleBackColor = True
        '
        'DvwContas
        '
        Me.DvwContas.AllowUserToOrderColumns = True
        Me.DvwContas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwContas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwContas.Location = New System.Drawing.Point(103, 247)
        Me.DvwContas.Name = "DvwContas"
        Me.DvwContas.Size = New System.Drawing.Size(350, 248)
        Me.DvwContas.TabIndex = 28
        '
        'BancoTxt
        '
        Me.BancoTxt.Location = New System.Drawing.Point(150, 169)
        Me.BancoTxt.MaxLength = 4
        Me.BancoTxt.Name = "BancoTxt"
        Me.BancoTxt.Size = New System.Drawing.Size(30, 20)
        Me.BancoTxt.TabIndex = 18
        Me.BancoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BancoLbl
        '
        Me.BancoLbl.AutoSize = True
        Me.BancoLbl.Location = New System.Drawing.Point(103, 172)
        Me.BancoLbl.Name = "BancoLbl"
        Me.BancoLbl.Size = New System.Drawing.Size(41, 13)
        Me.BancoLbl.TabIndex = 17
        Me.BancoLbl.Text = "Banco:"
        '
        'TipoContaCbx
        '
        Me.TipoContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoContaCbx.FormattingEnabled = True
        Me.TipoContaCbx.Location = New System.Drawing.Point(12, 169)
        Me.TipoContaCbx.Name = "TipoContaCbx"
        Me.TipoContaCbx.Size = New System.Drawing.Size(85, 21)
        Me.TipoContaCbx.TabIndex = 16
        '
        'AgenciaTxt
        '
        Me.AgenciaTxt.Location = New System.Drawing.Point(241, 169)
        Me.AgenciaTxt.MaxLength = 7
        Me.AgenciaTxt.Name = "AgenciaTxt"
        Me.AgenciaTxt.Size = New System.Drawing.Size(50, 20)
        Me.AgenciaTxt.TabIndex = 20
        Me.AgenciaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AgenciaLbl
        '
        Me.AgenciaLbl.AutoSize = True
        Me.AgenciaLbl.Location = New System.Drawing.Point(186, 172)
        Me.AgenciaLbl.Name = "AgenciaLbl"
        Me.AgenciaLbl.Size = New System.Drawing.Size(49, 13)
        Me.AgenciaLbl.TabIndex = 19
        Me.AgenciaLbl.Text = "Agência:"
        '
        'ContaTxt
        '
        Me.ContaTxt.Location = New System.Drawing.Point(341, 169)
        Me.ContaTxt.MaxLength = 14
        Me.ContaTxt.Name = "ContaTxt"
        Me.ContaTxt.Size = New System.Drawing.Size(112, 20)
        Me.ContaTxt.TabIndex = 22
        Me.ContaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ContaLbl
        '
        Me.ContaLbl.AutoSize = True
        Me.ContaLbl.Location = New System.Drawing.Point(297, 172)
        Me.ContaLbl.Name = "ContaLbl"
        Me.ContaLbl.Size = New System.Drawing.Size(38, 13)
        Me.ContaLbl.TabIndex = 21
        Me.ContaLbl.Text = "Conta:"
        '
        'ChavePixTxt
        '
        Me.ChavePixTxt.Location = New System.Drawing.Point(103, 195)
        Me.ChavePixTxt.MaxLength = 100
        Me.ChavePixTxt.Name = "ChavePixTxt"
        Me.ChavePixTxt.Size = New System.Drawing.Size(350, 20)
        Me.ChavePixTxt.TabIndex = 24
        '
        'ChavePixLbl
        '
        Me.ChavePixLbl.AutoSize = True
        Me.ChavePixLbl.Location = New System.Drawing.Point(36, 198)
        Me.ChavePixLbl.Name = "ChavePixLbl"
        Me.ChavePixLbl.Size = New System.Drawing.Size(61, 13)
        Me.ChavePixLbl.TabIndex = 23
        Me.ChavePixLbl.Text = "Chave PIX:"
        '
        'ExcluirContaBtn
        '
        Me.ExcluirContaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExcluirContaBtn.Location = New System.Drawing.Point(229, 526)
        Me.ExcluirContaBtn.Name = "ExcluirContaBtn"
        Me.ExcluirContaBtn.Size = New System.Drawing.Size(120, 23)
        Me.ExcluirContaBtn.TabIndex = 36
        Me.ExcluirContaBtn.Text = "Excluir conta"
        Me.ExcluirContaBtn.UseVisualStyleBackColor = True
        '
        'SituacaoContaBtn
        '
        Me.SituacaoContaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SituacaoContaBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SituacaoContaBtn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SituacaoContaBtn.Location = New System.Drawing.Point(103, 526)
        Me.SituacaoContaBtn.Name = "SituacaoContaBtn"
        Me.SituacaoContaBtn.Size = New System.Drawing.Size(120, 23)
        Me.SituacaoContaBtn.TabIndex = 35
        Me.SituacaoContaBtn.Text = "Selecione uma conta"
        Me.SituacaoContaBtn.UseVisualStyleBackColor = True
        '
        'ArquivoPrnTxtBtn
        '
        Me.ArquivoPrnTxtBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArquivoPrnTxtBtn.Location = New System.Drawing.Point(355, 526)
        Me.ArquivoPrnTxtBtn.Name = "ArquivoPrnTxtBtn"
        Me.ArquivoPrnTxtBtn.Size = New System.Drawing.Size(98, 23)
        Me.ArquivoPrnTxtBtn.TabIndex = 37
        Me.ArquivoPrnTxtBtn.Text = "&4-Arq PRN/TXT"
        Me.ArquivoPrnTxtBtn.UseVisualStyleBackColor = True
        '
        'Ofd
        '
        Me.Ofd.FileName = "OpenFileDialog1"
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(241, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(86, 21)
        Me.DvwResumo.TabIndex = 2
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(333, 12)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(120, 21)
        Me.DvwLancamentos.TabIndex = 3
        '
        'ValoresChk
        '
        Me.ValoresChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ValoresChk.AutoSize = True
        Me.ValoresChk.Location = New System.Drawing.Point(385, 504)
        Me.ValoresChk.Name = "ValoresChk"
        Me.ValoresChk.Size = New System.Drawing.Size(61, 17)
        Me.ValoresChk.TabIndex = 34
        Me.ValoresChk.Text = "Valores"
        Me.ValoresChk.UseVisualStyleBackColor = True
        '
        'AtePkr
        '
        Me.AtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.AtePkr.Location = New System.Drawing.Point(279, 501)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(100, 20)
        Me.AtePkr.TabIndex = 33
        '
        'AteLbl
        '
        Me.AteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(260, 507)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(13, 13)
        Me.AteLbl.TabIndex = 32
        Me.AteLbl.Text = "a"
        '
        'DePkr
        '
        Me.DePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DePkr.Location = New System.Drawing.Point(154, 501)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(100, 20)
        Me.DePkr.TabIndex = 31
        '
        'DeLbl
        '
        Me.DeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(100, 507)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(48, 13)
        Me.DeLbl.TabIndex = 30
        Me.DeLbl.Text = "Período:"
        '
        'FRMPFJI2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.ValoresChk)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.ArquivoPrnTxtBtn)
        Me.Controls.Add(Me.SituacaoContaBtn)
        Me.Controls.Add(Me.ExcluirContaBtn)
        Me.Controls.Add(Me.ChavePixTxt)
        Me.Controls.Add(Me.ChavePixLbl)
        Me.Controls.Add(Me.ContaTxt)
        Me.Controls.Add(Me.ContaLbl)
        Me.Controls.Add(Me.AgenciaTxt)
        Me.Controls.Add(Me.AgenciaLbl)
        Me.Controls.Add(Me.TipoContaCbx)
        Me.Controls.Add(Me.BancoTxt)
        Me.Controls.Add(Me.BancoLbl)
        Me.Controls.Add(Me.DvwContas)
        Me.Controls.Add(Me.ImpressaoBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.DvwPesquisa)
        Me.Controls.Add(Me.GrupoCbx)
        Me.Controls.Add(Me.GrupoLbl)
        Me.Controls.Add(Me.AlteradoPorTxt)
        Me.Controls.Add(Me.AlteradoEmTxt)
        Me.Controls.Add(Me.AlteradoPorLbl)
        Me.Controls.Add(Me.EmailTxt)
        Me.Controls.Add(Me.TelefoneTxt)
        Me.Controls.Add(Me.ContatoTxt)
        Me.Controls.Add(Me.EmailLbl)
        Me.Controls.Add(Me.TelefoneLbl)
        Me.Controls.Add(Me.ContatoLbl)
        Me.Controls.Add(Me.NomeTxt)
        Me.Controls.Add(Me.NomeLbl)
        Me.Controls.Add(Me.CpfCnpjTxt)
        Me.Controls.Add(Me.PessoaCbx)
        Me.Controls.Add(Me.CadastroTxt)
        Me.Controls.Add(Me.CadastroLbl)
        Me.Name = "FRMPFJI2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMPFJI2 - Atualização/Cadastro"
        CType(Me.DvwPesquisa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwContas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CadastroLbl As Label
    Friend WithEvents CadastroTxt As TextBox
    Friend WithEvents PessoaCbx As ComboBox
    Friend WithEvents CpfCnpjTxt As TextBox
    Friend WithEvents NomeTxt As TextBox
    Friend WithEvents NomeLbl As Label
    Friend WithEvents EmailTxt As TextBox
    Friend WithEvents TelefoneTxt As TextBox
    Friend WithEvents ContatoTxt As TextBox
    Friend WithEvents EmailLbl As Label
    Friend WithEvents TelefoneLbl As Label
    Friend WithEvents ContatoLbl As Label
    Friend WithEvents AlteradoPorTxt As TextBox
    Friend WithEvents AlteradoEmTxt As TextBox
    Friend WithEvents AlteradoPorLbl As Label
    Friend WithEvents GrupoLbl As Label
    Friend WithEvents GrupoCbx As ComboBox
    Friend WithEvents DvwPesquisa As DataGridView
    Friend WithEvents GravarBtn As Button
    Friend WithEvents SairBtn As Button
    Friend WithEvents PesquisarBtn As Button
    Friend WithEvents ImpressaoBtn As Button
    Friend WithEvents DvwContas As DataGridView
    Friend WithEvents BancoTxt As TextBox
    Friend WithEvents BancoLbl As Label
    Friend WithEvents TipoContaCbx As ComboBox
    Friend WithEvents AgenciaTxt As TextBox
    Friend WithEvents AgenciaLbl As Label
    Friend WithEvents ContaTxt As TextBox
    Friend WithEvents ContaLbl As Label
    Friend WithEvents ChavePixTxt As TextBox
    Friend WithEvents ChavePixLbl As Label
    Friend WithEvents ExcluirContaBtn As Button
    Friend WithEvents SituacaoContaBtn As Button
    Friend WithEvents ArquivoPrnTxtBtn As Button
    Friend WithEvents Ofd As OpenFileDialog
    Friend WithEvents DvwResumo As DataGridView
    Friend WithEvents DvwLancamentos As DataGridView
    Friend WithEvents ValoresChk As CheckBox
    Friend WithEvents AtePkr As DateTimePicker
    Friend WithEvents AteLbl As Label
    Friend WithEvents DePkr As DateTimePicker
    Friend WithEvents DeLbl As Label
End Class
