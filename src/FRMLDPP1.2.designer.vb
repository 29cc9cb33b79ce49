Partial Class FRMLDPP1
    Inherits System.Windows.Forms.Form

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        Me.CtaNomeTxt = New System.Windows.Forms.TextBox()
        Me.FavorecidoGbx = New System.Windows.Forms.GroupBox()
        Me.DebitarCreditarBtn = New System.Windows.Forms.Button()
        Me.EnviarEmailBtn = New System.Windows.Forms.Button()
        Me.VrPagoTxt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DtPagamentoTxt = New System.Windows.Forms.TextBox()
        Me.ContaPgtTxt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LdpPrefixoTxt = New System.Windows.Forms.TextBox()
        Me.BancoTxt = New System.Windows.Forms.TextBox()
        Me.TipoContaTxt = New System.Windows.Forms.TextBox()
        Me.NomeTitularTxt = New System.Windows.Forms.TextBox()
        Me.CpfCnpjTitularTxt = New System.Windows.Forms.TextBox()
        Me.CpfCnpjTitularLbl = New System.Windows.Forms.Label()
        Me.ContaEdvTxt = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.AgenciaEdvTxt = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.NomeTitularLbl = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CpfCnpjLbl = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.DvwRemessa = New System.Windows.Forms.DataGridView()
        Me.DvwResumoBoletos = New System.Windows.Forms.DataGridView()
        Me.PagarGerarRemessaBtn = New System.Windows.Forms.Button()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.AtePkr = New System.Windows.Forms.DateTimePicker()
        Me.AteLbl = New System.Windows.Forms.Label()
        Me.DePkr = New System.Windows.Forms.DateTimePicker()
        Me.DeLbl = New System.Windows.Forms.Label()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.PrefixoTxt = New System.Windows.Forms.TextBox()
        Me.PrefixoLbl = New System.Windows.Forms.Label()
        Me.ContaCbx = New System.Windows.Forms.ComboBox()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.DvwPagamentos = New System.Windows.Forms.DataGridView()
        Me.Sfd = New System.Windows.Forms.SaveFileDialog()
        Me.EnviarTedComoDocChk = New System.Windows.Forms.CheckBox()
        Me.LiberarBtn = New System.Windows.Forms.Button()
        Me.ExibirTodosChk = New System.Windows.Forms.CheckBox()
        Me.BaixarSemRemessaChk = New System.Windows.Forms.CheckBox()
        Me.PagamentoTxt = New System.Windows.Forms.TextBox()
        Me.PagamentoLbl = New System.Windows.Forms.Label()
        Me.SomenteBancoChk = New System.Windows.Forms.CheckBox()
        Me.RejeitadoBtn = New System.Windows.Forms.Button()
        Me.ConfirmadoBtn = New System.Windows.Forms.Button()
        Me.EmailChk = New System.Windows.Forms.CheckBox()
        Me.RemessaTxt = New System.Windows.Forms.TextBox()
        Me.CobrarTarifaTedChk = New System.Windows.Forms.CheckBox()
        Me.NaoCobrarTarifaTedLbl = New System.Windows.Forms.Label()
        Me.DvwFinanceiro = New System.Windows.Forms.DataGridView()
        Me.SomentePixChk = New System.Windows.Forms.CheckBox()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.ExibirResumoPorContratoChk = New System.Windows.Forms.CheckBox()
        Me.FavorecidoGbx.SuspendLayout()
        CType(Me.DvwRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumoBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPagamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwFinanceiro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TotalTxt.Location = New System.Drawing.Point(12, 401)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.Size = New System.Drawing.Size(252, 20)
        Me.TotalTxt.TabIndex = 3
        '
        'CtaNomeTxt
        '
        Me.CtaNomeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtaNomeTxt.Location = New System.Drawing.Point(12, 427)
        Me.CtaNomeTxt.Name = "CtaNomeTxt"
        Me.CtaNomeTxt.Size = New System.Drawing.Size(252, 20)
        Me.CtaNomeTxt.TabIndex = 4
        '
        'FavorecidoGbx
        '
        Me.FavorecidoGbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FavorecidoGbx.Controls.Add(Me.DebitarCreditarBtn)
        Me.FavorecidoGbx.Controls.Add(Me.EnviarEmailBtn)
        Me.FavorecidoGbx.Controls.Add(Me.VrPagoTxt)
        Me.FavorecidoGbx.Controls.Add(Me.Label9)
        Me.FavorecidoGbx.Controls.Add(Me.Label6)
        Me.FavorecidoGbx.Controls.Add(Me.DtPagamentoTxt)
        Me.FavorecidoGbx.Controls.Add(Me.ContaPgtTxt)
        Me.FavorecidoGbx.Controls.Add(Me.Label5)
        Me.FavorecidoGbx.Controls.Add(Me.Label8)
        Me.FavorecidoGbx.Controls.Add(Me.LdpPrefixoTxt)
        Me.FavorecidoGbx.Controls.Add(Me.BancoTxt)
        Me.FavorecidoGbx.Controls.Add(Me.TipoContaTxt)
        Me.FavorecidoGbx.Controls.Add(Me.NomeTitularTxt)
        Me.FavorecidoGbx.Controls.Add(Me.CpfCnpjTitularTxt)
        Me.FavorecidoGbx.Controls.Add(Me.CpfCnpjTitularLbl)
        Me.FavorecidoGbx.Controls.Add(Me.ContaEdvTxt)
        Me.FavorecidoGbx.Controls.Add(Me.Label31)
        Me.FavorecidoGbx.Controls.Add(Me.AgenciaEdvTxt)
        Me.FavorecidoGbx.Controls.Add(Me.Label30)
        Me.FavorecidoGbx.Controls.Add(Me.CpfCnpjTxt)
        Me.FavorecidoGbx.Controls.Add(Me.NomeTxt)
        Me.FavorecidoGbx.Controls.Add(Me.NomeTitularLbl)
        Me.FavorecidoGbx.Controls.Add(Me.Label7)
        Me.FavorecidoGbx.Controls.Add(Me.CpfCnpjLbl)
        Me.FavorecidoGbx.Controls.Add(Me.Label4)
        Me.FavorecidoGbx.Location = New System.Drawing.Point(460, 378)
        Me.FavorecidoGbx.Name = "FavorecidoGbx"
        Me.FavorecidoGbx.Size = New System.Drawing.Size(602, 144)
        Me.FavorecidoGbx.TabIndex = 9
        Me.FavorecidoGbx.TabStop = False
        '
        'DebitarCreditarBtn
        '
        Me.DebitarCreditarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DebitarCreditarBtn.Location = New System.Drawing.Point(291, 116)
        Me.DebitarCreditarBtn.Name = "DebitarCreditarBtn"
        Me.DebitarCreditarBtn.Size = New System.Drawing.Size(87, 23)
        Me.DebitarCreditarBtn.TabIndex = 30
        Me.DebitarCreditarBtn.Text = "debitar/creditar"
        Me.DebitarCreditarBtn.UseVisualStyleBackColor = True
        '
        'EnviarEmailBtn
        '
        Me.EnviarEmailBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnviarEmailBtn.Location = New System.Drawing.Point(384, 116)
        Me.EnviarEmailBtn.Name = "EnviarEmailBtn"
        Me.EnviarEmailBtn.Size = New System.Drawing.Size(96, 23)
        Me.EnviarEmailBtn.TabIndex = 27
        Me.EnviarEmailBtn.Text = "Enviar e-mail"
        Me.EnviarEmailBtn.UseVisualStyleBackColor = True
        '
        'VrPagoTxt
        '
        Me.VrPagoTxt.Location = New System.Drawing.Point(209, 118)
        Me.VrPagoTxt.Name = "VrPagoTxt"
        Me.VrPagoTxt.Size = New System.Drawing.Size(76, 20)
        Me.VrPagoTxt.TabIndex = 20
        Me.VrPagoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(206, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(34, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Valor:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(128, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(33, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Data:"
        '
        'DtPagamentoTxt
        '
        Me.DtPagamentoTxt.Location = New System.Drawing.Point(131, 118)
        Me.DtPagamentoTxt.Name = "DtPagamentoTxt"
        Me.DtPagamentoTxt.Size = New System.Drawing.Size(72, 20)
        Me.DtPagamentoTxt.TabIndex = 18
        Me.DtPagamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ContaPgtTxt
        '
        Me.ContaPgtTxt.Location = New System.Drawing.Point(53, 118)
        Me.ContaPgtTxt.Name = "ContaPgtTxt"
        Me.ContaPgtTxt.Size = New System.Drawing.Size(72, 20)
        Me.ContaPgtTxt.TabIndex = 16
        Me.ContaPgtTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(50, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Conta:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(438, 100)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(42, 13)
        Me.Label8.TabIndex = 21
        Me.Label8.Text = "Prefixo:"
        '
        'LdpPrefixoTxt
        '
        Me.LdpPrefixoTxt.Font = New System.Drawing.Font("Lucida Console", 25.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LdpPrefixoTxt.Location = New System.Drawing.Point(486, 97)
        Me.LdpPrefixoTxt.Name = "LdpPrefixoTxt"
        Me.LdpPrefixoTxt.Size = New System.Drawing.Size(110, 41)
        Me.LdpPrefixoTxt.TabIndex = 22
        Me.LdpPrefixoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BancoTxt
        '
        Me.BancoTxt.Location = New System.Drawing.Point(53, 45)
        Me.BancoTxt.Name = "BancoTxt"
        Me.BancoTxt.Size = New System.Drawing.Size(150, 20)
        Me.BancoTxt.TabIndex = 5
        '
        'TipoContaTxt
        '
        Me.TipoContaTxt.Location = New System.Drawing.Point(209, 45)
        Me.TipoContaTxt.MaxLength = 6
        Me.TipoContaTxt.Name = "TipoContaTxt"
        Me.TipoContaTxt.Size = New System.Drawing.Size(76, 20)
        Me.TipoContaTxt.TabIndex = 6
        Me.TipoContaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NomeTitularTxt
        '
        Me.NomeTitularTxt.Location = New System.Drawing.Point(53, 71)
        Me.NomeTitularTxt.Name = "NomeTitularTxt"
        Me.NomeTitularTxt.Size = New System.Drawing.Size(360, 20)
        Me.NomeTitularTxt.TabIndex = 12
        '
        'CpfCnpjTitularTxt
        '
        Me.CpfCnpjTitularTxt.Location = New System.Drawing.Point(486, 71)
        Me.CpfCnpjTitularTxt.Name = "CpfCnpjTitularTxt"
        Me.CpfCnpjTitularTxt.Size = New System.Drawing.Size(110, 20)
        Me.CpfCnpjTitularTxt.TabIndex = 14
        Me.CpfCnpjTitularTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CpfCnpjTitularLbl
        '
        Me.CpfCnpjTitularLbl.AutoSize = True
        Me.CpfCnpjTitularLbl.Location = New System.Drawing.Point(443, 74)
        Me.CpfCnpjTitularLbl.Name = "CpfCnpjTitularLbl"
        Me.CpfCnpjTitularLbl.Size = New System.Drawing.Size(37, 13)
        Me.CpfCnpjTitularLbl.TabIndex = 13
        Me.CpfCnpjTitularLbl.Text = "CNPJ:"
        '
        'ContaEdvTxt
        '
        Me.ContaEdvTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ContaEdvTxt.Location = New System.Drawing.Point(486, 45)
        Me.ContaEdvTxt.MaxLength = 13
        Me.ContaEdvTxt.Name = "ContaEdvTxt"
        Me.ContaEdvTxt.Size = New System.Drawing.Size(110, 20)
        Me.ContaEdvTxt.TabIndex = 10
        Me.ContaEdvTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(425, 48)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(55, 13)
        Me.Label31.TabIndex = 9
        Me.Label31.Text = "Conta-Dv:"
        '
        'AgenciaEdvTxt
        '
        Me.AgenciaEdvTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.AgenciaEdvTxt.Location = New System.Drawing.Point(363, 45)
        Me.AgenciaEdvTxt.MaxLength = 6
        Me.AgenciaEdvTxt.Name = "AgenciaEdvTxt"
        Me.AgenciaEdvTxt.Size = New System.Drawing.Size(50, 20)
        Me.AgenciaEdvTxt.TabIndex = 8
        Me.AgenciaEdvTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(291, 48)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(66, 13)
        Me.Label30.TabIndex = 7
        Me.Label30.Text = "Agência-Dv:"
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(486, 19)
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(110, 20)
        Me.CpfCnpjTxt.TabIndex = 3
        Me.CpfCnpjTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(53, 19)
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(360, 20)
        Me.NomeTxt.TabIndex = 1
        '
        'NomeTitularLbl
        '
        Me.NomeTitularLbl.AutoSize = True
        Me.NomeTitularLbl.Location = New System.Drawing.Point(8, 74)
        Me.NomeTitularLbl.Name = "NomeTitularLbl"
        Me.NomeTitularLbl.Size = New System.Drawing.Size(39, 13)
        Me.NomeTitularLbl.TabIndex = 11
        Me.NomeTitularLbl.Text = "Titular:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Banco:"
        '
        'CpfCnpjLbl
        '
        Me.CpfCnpjLbl.AutoSize = True
        Me.CpfCnpjLbl.Location = New System.Drawing.Point(443, 22)
        Me.CpfCnpjLbl.Name = "CpfCnpjLbl"
        Me.CpfCnpjLbl.Size = New System.Drawing.Size(37, 13)
        Me.CpfCnpjLbl.TabIndex = 2
        Me.CpfCnpjLbl.Text = "CNPJ:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Nome:"
        '
        'DvwRemessa
        '
        Me.DvwRemessa.AllowUserToOrderColumns = True
        Me.DvwRemessa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DvwRemessa.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRemessa.Location = New System.Drawing.Point(920, 365)
        Me.DvwRemessa.Name = "DvwRemessa"
        Me.DvwRemessa.Size = New System.Drawing.Size(98, 17)
        Me.DvwRemessa.TabIndex = 24
        '
        'DvwResumoBoletos
        '
        Me.DvwResumoBoletos.AllowUserToOrderColumns = True
        Me.DvwResumoBoletos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwResumoBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoBoletos.Location = New System.Drawing.Point(936, 365)
        Me.DvwResumoBoletos.Name = "DvwResumoBoletos"
        Me.DvwResumoBoletos.Size = New System.Drawing.Size(38, 17)
        Me.DvwResumoBoletos.TabIndex = 23
        '
        'PagarGerarRemessaBtn
        '
        Me.PagarGerarRemessaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagarGerarRemessaBtn.Location = New System.Drawing.Point(844, 526)
        Me.PagarGerarRemessaBtn.Name = "PagarGerarRemessaBtn"
        Me.PagarGerarRemessaBtn.Size = New System.Drawing.Size(96, 23)
        Me.PagarGerarRemessaBtn.TabIndex = 17
        Me.PagarGerarRemessaBtn.Text = "&2-Pagar/Gerar"
        Me.PagarGerarRemessaBtn.UseVisualStyleBackColor = True
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(252, 170)
        Me.DvwResumo.TabIndex = 0
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(1010, 526)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(52, 23)
        Me.SairBtn.TabIndex = 19
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(751, 526)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(87, 23)
        Me.PesquisarBtn.TabIndex = 16
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'AtePkr
        '
        Me.AtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.AtePkr.Location = New System.Drawing.Point(645, 528)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(100, 20)
        Me.AtePkr.TabIndex = 15
        '
        'AteLbl
        '
        Me.AteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(622, 531)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(13, 13)
        Me.AteLbl.TabIndex = 14
        Me.AteLbl.Text = "a"
        '
        'DePkr
        '
        Me.DePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DePkr.Location = New System.Drawing.Point(513, 528)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(100, 20)
        Me.DePkr.TabIndex = 13
        '
        'DeLbl
        '
        Me.DeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(459, 531)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(48, 13)
        Me.DeLbl.TabIndex = 12
        Me.DeLbl.Text = "Período:"
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(179, 528)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(85, 21)
        Me.SituacaoCbx.TabIndex = 8
        '
        'PrefixoTxt
        '
        Me.PrefixoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixoTxt.Location = New System.Drawing.Point(385, 528)
        Me.PrefixoTxt.Name = "PrefixoTxt"
        Me.PrefixoTxt.Size = New System.Drawing.Size(69, 20)
        Me.PrefixoTxt.TabIndex = 11
        '
        'PrefixoLbl
        '
        Me.PrefixoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixoLbl.AutoSize = True
        Me.PrefixoLbl.Location = New System.Drawing.Point(330, 531)
        Me.PrefixoLbl.Name = "PrefixoLbl"
        Me.PrefixoLbl.Size = New System.Drawing.Size(42, 13)
        Me.PrefixoLbl.TabIndex = 10
        Me.PrefixoLbl.Text = "Prefixo:"
        '
        'ContaCbx
        '
        Me.ContaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContaCbx.FormattingEnabled = True
        Me.ContaCbx.Location = New System.Drawing.Point(98, 528)
        Me.ContaCbx.Name = "ContaCbx"
        Me.ContaCbx.Size = New System.Drawing.Size(75, 21)
        Me.ContaCbx.TabIndex = 7
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(12, 528)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(80, 21)
        Me.EmpresaCbx.TabIndex = 6
        '
        'DvwPagamentos
        '
        Me.DvwPagamentos.AllowUserToOrderColumns = True
        Me.DvwPagamentos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DvwPagamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPagamentos.Location = New System.Drawing.Point(270, 12)
        Me.DvwPagamentos.Name = "DvwPagamentos"
        Me.DvwPagamentos.Size = New System.Drawing.Size(792, 341)
        Me.DvwPagamentos.TabIndex = 2
        '
        'EnviarTedComoDocChk
        '
        Me.EnviarTedComoDocChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EnviarTedComoDocChk.AutoSize = True
        Me.EnviarTedComoDocChk.Location = New System.Drawing.Point(12, 505)
        Me.EnviarTedComoDocChk.Name = "EnviarTedComoDocChk"
        Me.EnviarTedComoDocChk.Size = New System.Drawing.Size(242, 17)
        Me.EnviarTedComoDocChk.TabIndex = 5
        Me.EnviarTedComoDocChk.Text = "Enviar valores maiores como DOC e não TED"
        Me.EnviarTedComoDocChk.UseVisualStyleBackColor = True
        '
        'LiberarBtn
        '
        Me.LiberarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LiberarBtn.Location = New System.Drawing.Point(946, 526)
        Me.LiberarBtn.Name = "LiberarBtn"
        Me.LiberarBtn.Size = New System.Drawing.Size(58, 23)
        Me.LiberarBtn.TabIndex = 18
        Me.LiberarBtn.Text = "&3-Liberar"
        Me.LiberarBtn.UseVisualStyleBackColor = True
        '
        'ExibirTodosChk
        '
        Me.ExibirTodosChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExibirTodosChk.AutoSize = True
        Me.ExibirTodosChk.Location = New System.Drawing.Point(330, 505)
        Me.ExibirTodosChk.Name = "ExibirTodosChk"
        Me.ExibirTodosChk.Size = New System.Drawing.Size(52, 17)
        Me.ExibirTodosChk.TabIndex = 32
        Me.ExibirTodosChk.Text = "todos"
        Me.ExibirTodosChk.UseVisualStyleBackColor = True
        '
        'BaixarSemRemessaChk
        '
        Me.BaixarSemRemessaChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaixarSemRemessaChk.AutoSize = True
        Me.BaixarSemRemessaChk.Location = New System.Drawing.Point(330, 455)
        Me.BaixarSemRemessaChk.Name = "BaixarSemRemessaChk"
        Me.BaixarSemRemessaChk.Size = New System.Drawing.Size(119, 17)
        Me.BaixarSemRemessaChk.TabIndex = 30
        Me.BaixarSemRemessaChk.Text = "Baixar sem remessa"
        Me.BaixarSemRemessaChk.UseVisualStyleBackColor = True
        '
        'PagamentoTxt
        '
        Me.PagamentoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoTxt.Location = New System.Drawing.Point(385, 397)
        Me.PagamentoTxt.Name = "PagamentoTxt"
        Me.PagamentoTxt.Size = New System.Drawing.Size(69, 20)
        Me.PagamentoTxt.TabIndex = 27
        Me.PagamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PagamentoTxt.Visible = False
        '
        'PagamentoLbl
        '
        Me.PagamentoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoLbl.AutoSize = True
        Me.PagamentoLbl.Location = New System.Drawing.Point(327, 400)
        Me.PagamentoLbl.Name = "PagamentoLbl"
        Me.PagamentoLbl.Size = New System.Drawing.Size(52, 13)
        Me.PagamentoLbl.TabIndex = 26
        Me.PagamentoLbl.Text = "Pago em:"
        Me.PagamentoLbl.Visible = False
        '
        'SomenteBancoChk
        '
        Me.SomenteBancoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SomenteBancoChk.AutoSize = True
        Me.SomenteBancoChk.Location = New System.Drawing.Point(330, 425)
        Me.SomenteBancoChk.Name = "SomenteBancoChk"
        Me.SomenteBancoChk.Size = New System.Drawing.Size(66, 17)
        Me.SomenteBancoChk.TabIndex = 28
        Me.SomenteBancoChk.Text = "Bco 999"
        Me.SomenteBancoChk.UseVisualStyleBackColor = True
        '
        'RejeitadoBtn
        '
        Me.RejeitadoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RejeitadoBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RejeitadoBtn.ForeColor = System.Drawing.Color.Red
        Me.RejeitadoBtn.Location = New System.Drawing.Point(433, 359)
        Me.RejeitadoBtn.Name = "RejeitadoBtn"
        Me.RejeitadoBtn.Size = New System.Drawing.Size(84, 23)
        Me.RejeitadoBtn.TabIndex = 21
        Me.RejeitadoBtn.Text = "REJEITADO"
        Me.RejeitadoBtn.UseVisualStyleBackColor = True
        Me.RejeitadoBtn.Visible = False
        '
        'ConfirmadoBtn
        '
        Me.ConfirmadoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfirmadoBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfirmadoBtn.ForeColor = System.Drawing.Color.Green
        Me.ConfirmadoBtn.Location = New System.Drawing.Point(330, 359)
        Me.ConfirmadoBtn.Name = "ConfirmadoBtn"
        Me.ConfirmadoBtn.Size = New System.Drawing.Size(97, 23)
        Me.ConfirmadoBtn.TabIndex = 20
        Me.ConfirmadoBtn.Text = "CONFIRMADO"
        Me.ConfirmadoBtn.UseVisualStyleBackColor = True
        Me.ConfirmadoBtn.Visible = False
        '
        'EmailChk
        '
        Me.EmailChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmailChk.AutoSize = True
        Me.EmailChk.Location = New System.Drawing.Point(402, 505)
        Me.EmailChk.Name = "EmailChk"
        Me.EmailChk.Size = New System.Drawing.Size(53, 17)
        Me.EmailChk.TabIndex = 33
        Me.EmailChk.Text = "e-mail"
        Me.EmailChk.UseVisualStyleBackColor = True
        '
        'RemessaTxt
        '
        Me.RemessaTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RemessaTxt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemessaTxt.Location = New System.Drawing.Point(964, 365)
        Me.RemessaTxt.Multiline = True
        Me.RemessaTxt.Name = "RemessaTxt"
        Me.RemessaTxt.ReadOnly = True
        Me.RemessaTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.RemessaTxt.Size = New System.Drawing.Size(98, 17)
        Me.RemessaTxt.TabIndex = 25
        Me.RemessaTxt.Visible = False
        '
        'CobrarTarifaTedChk
        '
        Me.CobrarTarifaTedChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CobrarTarifaTedChk.AutoSize = True
        Me.CobrarTarifaTedChk.Checked = True
        Me.CobrarTarifaTedChk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CobrarTarifaTedChk.Location = New System.Drawing.Point(330, 481)
        Me.CobrarTarifaTedChk.Name = "CobrarTarifaTedChk"
        Me.CobrarTarifaTedChk.Size = New System.Drawing.Size(108, 17)
        Me.CobrarTarifaTedChk.TabIndex = 31
        Me.CobrarTarifaTedChk.Text = "Cobrar tarifa TED"
        Me.CobrarTarifaTedChk.UseVisualStyleBackColor = True
        '
        'NaoCobrarTarifaTedLbl
        '
        Me.NaoCobrarTarifaTedLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NaoCobrarTarifaTedLbl.AutoSize = True
        Me.NaoCobrarTarifaTedLbl.BackColor = System.Drawing.Color.Yellow
        Me.NaoCobrarTarifaTedLbl.Location = New System.Drawing.Point(523, 364)
        Me.NaoCobrarTarifaTedLbl.Name = "NaoCobrarTarifaTedLbl"
        Me.NaoCobrarTarifaTedLbl.Size = New System.Drawing.Size(346, 13)
        Me.NaoCobrarTarifaTedLbl.TabIndex = 22
        Me.NaoCobrarTarifaTedLbl.Text = "Atenção: não será cobrada tarifa de TED para contas de outros bancos"
        Me.NaoCobrarTarifaTedLbl.Visible = False
        '
        'DvwFinanceiro
        '
        Me.DvwFinanceiro.AllowUserToOrderColumns = True
        Me.DvwFinanceiro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwFinanceiro.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwFinanceiro.Location = New System.Drawing.Point(12, 188)
        Me.DvwFinanceiro.Name = "DvwFinanceiro"
        Me.DvwFinanceiro.Size = New System.Drawing.Size(252, 165)
        Me.DvwFinanceiro.TabIndex = 1
        '
        'SomentePixChk
        '
        Me.SomentePixChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SomentePixChk.AutoSize = True
        Me.SomentePixChk.Location = New System.Drawing.Point(402, 425)
        Me.SomentePixChk.Name = "SomentePixChk"
        Me.SomentePixChk.Size = New System.Drawing.Size(43, 17)
        Me.SomentePixChk.TabIndex = 29
        Me.SomentePixChk.Text = "PIX"
        Me.SomentePixChk.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 453)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(252, 20)
        Me.StatusTxt.TabIndex = 34
        '
        'ExibirResumoPorContratoChk
        '
        Me.ExibirResumoPorContratoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExibirResumoPorContratoChk.AutoSize = True
        Me.ExibirResumoPorContratoChk.Location = New System.Drawing.Point(12, 481)
        Me.ExibirResumoPorContratoChk.Name = "ExibirResumoPorContratoChk"
        Me.ExibirResumoPorContratoChk.Size = New System.Drawing.Size(148, 17)
        Me.ExibirResumoPorContratoChk.TabIndex = 35
        Me.ExibirResumoPorContratoChk.Text = "Exibir resumo por contrato"
        Me.ExibirResumoPorContratoChk.UseVisualStyleBackColor = True
        '
        'FRMLDPP1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1074, 561)
        Me.Controls.Add(Me.ExibirResumoPorContratoChk)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.SomentePixChk)
        Me.Controls.Add(Me.DvwFinanceiro)
        Me.Controls.Add(Me.NaoCobrarTarifaTedLbl)
        Me.Controls.Add(Me.CobrarTarifaTedChk)
        Me.Controls.Add(Me.RemessaTxt)
        Me.Controls.Add(Me.EmailChk)
        Me.Controls.Add(Me.DvwRemessa)
        Me.Controls.Add(Me.ConfirmadoBtn)
        Me.Controls.Add(Me.DvwResumoBoletos)
        Me.Controls.Add(Me.RejeitadoBtn)
        Me.Controls.Add(Me.SomenteBancoChk)
        Me.Controls.Add(Me.PagamentoLbl)
        Me.Controls.Add(Me.PagamentoTxt)
        Me.Controls.Add(Me.BaixarSemRemessaChk)
        Me.Controls.Add(Me.ExibirTodosChk)
        Me.Controls.Add(Me.LiberarBtn)
        Me.Controls.Add(Me.EnviarTedComoDocChk)
        Me.Controls.Add(Me.PagarGerarRemessaBtn)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.CtaNomeTxt)
        Me.Controls.Add(Me.FavorecidoGbx)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.PrefixoTxt)
        Me.Controls.Add(Me.PrefixoLbl)
        Me.Controls.Add(Me.ContaCbx)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.DvwPagamentos)
        Me.Name = "FRMLDPP1"
        Me.Text = "FRMLDPP1 - Pagar/gerar REMESSA"
        Me.FavorecidoGbx.ResumeLayout(False)
        Me.FavorecidoGbx.PerformLayout()
        CType(Me.DvwRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumoBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPagamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwFinanceiro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
