Partial Class FRMFTRC1
    Inherits System.Windows.Forms.Form

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.ContratoFaturaTxt = New System.Windows.Forms.TextBox()
    Me.FaturasPnl = New System.Windows.Forms.Panel()
    Me.DvwEmail = New System.Windows.Forms.DataGridView()
    Me.DvwDft = New System.Windows.Forms.DataGridView()
    Me.DvwAfaturar = New System.Windows.Forms.DataGridView()
    Me.BoletoPnl = New System.Windows.Forms.Panel()
    Me.CrfVoucherLbl = New System.Windows.Forms.Label()
    Me.CrfVoucherTxt = New System.Windows.Forms.TextBox()
    Me.CrfExtra2Txt = New System.Windows.Forms.TextBox()
    Me.ContratoCbx = New System.Windows.Forms.ComboBox()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.SelecionarBoletosTxt = New System.Windows.Forms.TextBox()
    Me.CrfExtra1Txt = New System.Windows.Forms.TextBox()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.AdicionarBtn = New System.Windows.Forms.Button()
    Me.BoletosAfaturarBtn = New System.Windows.Forms.Button()
    Me.RetirarDaFaturaBtn = New System.Windows.Forms.Button()
    Me.GravarBtn = New System.Windows.Forms.Button()
    Me.EmitenteCbx = New System.Windows.Forms.ComboBox()
    Me.Label32 = New System.Windows.Forms.Label()
    Me.Label31 = New System.Windows.Forms.Label()
    Me.CrfKmTotalTxt = New System.Windows.Forms.TextBox()
    Me.CrfDestinoTxt = New System.Windows.Forms.TextBox()
    Me.Label30 = New System.Windows.Forms.Label()
    Me.CrfOrigemTxt = New System.Windows.Forms.TextBox()
    Me.CrfUsuarioTxt = New System.Windows.Forms.TextBox()
    Me.CldNomeTxt = New System.Windows.Forms.TextBox()
    Me.CrfCcTxt = New System.Windows.Forms.TextBox()
    Me.CrfMatriculaTxt = New System.Windows.Forms.TextBox()
    Me.CrfTerminoTxt = New System.Windows.Forms.TextBox()
    Me.CrfInicioTxt = New System.Windows.Forms.TextBox()
    Me.CrfDataTxt = New System.Windows.Forms.TextBox()
    Me.CrfPrefixoTxt = New System.Windows.Forms.TextBox()
    Me.CrfQruTxt = New System.Windows.Forms.TextBox()
    Me.CrfVrCorridaTxt = New System.Windows.Forms.TextBox()
    Me.CrfContratoTxt = New System.Windows.Forms.TextBox()
    Me.CrfBoletoTxt = New System.Windows.Forms.TextBox()
    Me.Label29 = New System.Windows.Forms.Label()
    Me.Label28 = New System.Windows.Forms.Label()
    Me.Label27 = New System.Windows.Forms.Label()
    Me.Label26 = New System.Windows.Forms.Label()
    Me.CrfCcLbl = New System.Windows.Forms.Label()
    Me.CrfMatriculaLbl = New System.Windows.Forms.Label()
    Me.Label23 = New System.Windows.Forms.Label()
    Me.Label22 = New System.Windows.Forms.Label()
    Me.Label21 = New System.Windows.Forms.Label()
    Me.Label17 = New System.Windows.Forms.Label()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.DvwBoletos = New System.Windows.Forms.DataGridView()
    Me.DvwFaturas = New System.Windows.Forms.DataGridView()
    Me.DvwPrevias = New System.Windows.Forms.DataGridView()
    Me.StatusTxt = New System.Windows.Forms.TextBox()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.DbtSituacaoCbx = New System.Windows.Forms.ComboBox()
    Me.DeLbl = New System.Windows.Forms.Label()
    Me.DePkr = New System.Windows.Forms.DateTimePicker()
    Me.AteLbl = New System.Windows.Forms.Label()
    Me.AtePkr = New System.Windows.Forms.DateTimePicker()
    Me.PesquisarBtn = New System.Windows.Forms.Button()
    Me.ImprimirGerarPdfBtn = New System.Windows.Forms.Button()
    Me.SairBtn = New System.Windows.Forms.Button()
    Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
    Me.FaturasChk = New System.Windows.Forms.CheckBox()
    Me.BoletosBancariosChk = New System.Windows.Forms.CheckBox()
    Me.PagamentoTxt = New System.Windows.Forms.TextBox()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.PesquisarPorCbx = New System.Windows.Forms.ComboBox()
    Me.SomentePreviasChk = New System.Windows.Forms.CheckBox()
    Me.MarcarLiberarPreviaBtn = New System.Windows.Forms.Button()
    Me.ProtocolosChk = New System.Windows.Forms.CheckBox()
    Me.GerarPdfChk = New System.Windows.Forms.CheckBox()
    Me.EnviarEmailChk = New System.Windows.Forms.CheckBox()
    Me.PendentesChk = New System.Windows.Forms.CheckBox()
    Me.FaturasPnl.SuspendLayout()
    CType(Me.DvwEmail, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DvwDft, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DvwAfaturar, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.BoletoPnl.SuspendLayout()
    CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DvwPrevias, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ContratoFaturaTxt
    '
    Me.ContratoFaturaTxt.Location = New System.Drawing.Point(195, 12)
    Me.ContratoFaturaTxt.Name = "ContratoFaturaTxt"
    Me.ContratoFaturaTxt.Size = New System.Drawing.Size(100, 20)
    Me.ContratoFaturaTxt.TabIndex = 2
    '
    'FaturasPnl
    '
    Me.FaturasPnl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.FaturasPnl.Controls.Add(Me.DvwEmail)
    Me.FaturasPnl.Controls.Add(Me.DvwDft)
    Me.FaturasPnl.Controls.Add(Me.DvwAfaturar)
    Me.FaturasPnl.Controls.Add(Me.BoletoPnl)
    Me.FaturasPnl.Controls.Add(Me.DvwBoletos)
    Me.FaturasPnl.Controls.Add(Me.DvwFaturas)
    Me.FaturasPnl.Controls.Add(Me.DvwPrevias)
    Me.FaturasPnl.Location = New System.Drawing.Point(0, 38)
    Me.FaturasPnl.Name = "FaturasPnl"
    Me.FaturasPnl.Size = New System.Drawing.Size(1208, 482)
    Me.FaturasPnl.TabIndex = 50
    '
    'DvwEmail
    '
    Me.DvwEmail.AllowUserToOrderColumns = True
    Me.DvwEmail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DvwEmail.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwEmail.Location = New System.Drawing.Point(800, 459)
    Me.DvwEmail.Name = "DvwEmail"
    Me.DvwEmail.RowHeadersWidth = 62
    Me.DvwEmail.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DvwEmail.Size = New System.Drawing.Size(121, 23)
    Me.DvwEmail.TabIndex = 155
    '
    'DvwDft
    '
    Me.DvwDft.AllowUserToOrderColumns = True
    Me.DvwDft.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DvwDft.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwDft.Location = New System.Drawing.Point(673, 459)
    Me.DvwDft.Name = "DvwDft"
    Me.DvwDft.RowHeadersWidth = 62
    Me.DvwDft.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DvwDft.Size = New System.Drawing.Size(121, 23)
    Me.DvwDft.TabIndex = 154
    '
    'DvwAfaturar
    '
    Me.DvwAfaturar.AllowUserToOrderColumns = True
    Me.DvwAfaturar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DvwAfaturar.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwAfaturar.Location = New System.Drawing.Point(546, 459)
    Me.DvwAfaturar.Name = "DvwAfaturar"
    Me.DvwAfaturar.RowHeadersWidth = 62
    Me.DvwAfaturar.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DvwAfaturar.Size = New System.Drawing.Size(121, 23)
    Me.DvwAfaturar.TabIndex = 152
    '
    'BoletoPnl
    '
    Me.BoletoPnl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BoletoPnl.Controls.Add(Me.CrfVoucherLbl)
    Me.BoletoPnl.Controls.Add(Me.CrfVoucherTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfExtra2Txt)
    Me.BoletoPnl.Controls.Add(Me.ContratoCbx)
    Me.BoletoPnl.Controls.Add(Me.Label6)
    Me.BoletoPnl.Controls.Add(Me.SelecionarBoletosTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfExtra1Txt)
    Me.BoletoPnl.Controls.Add(Me.Label5)
    Me.BoletoPnl.Controls.Add(Me.AdicionarBtn)
    Me.BoletoPnl.Controls.Add(Me.BoletosAfaturarBtn)
    Me.BoletoPnl.Controls.Add(Me.RetirarDaFaturaBtn)
    Me.BoletoPnl.Controls.Add(Me.GravarBtn)
    Me.BoletoPnl.Controls.Add(Me.EmitenteCbx)
    Me.BoletoPnl.Controls.Add(Me.Label32)
    Me.BoletoPnl.Controls.Add(Me.Label31)
    Me.BoletoPnl.Controls.Add(Me.CrfKmTotalTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfDestinoTxt)
    Me.BoletoPnl.Controls.Add(Me.Label30)
    Me.BoletoPnl.Controls.Add(Me.CrfOrigemTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfUsuarioTxt)
    Me.BoletoPnl.Controls.Add(Me.CldNomeTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfCcTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfMatriculaTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfTerminoTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfInicioTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfDataTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfPrefixoTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfQruTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfVrCorridaTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfContratoTxt)
    Me.BoletoPnl.Controls.Add(Me.CrfBoletoTxt)
    Me.BoletoPnl.Controls.Add(Me.Label29)
    Me.BoletoPnl.Controls.Add(Me.Label28)
    Me.BoletoPnl.Controls.Add(Me.Label27)
    Me.BoletoPnl.Controls.Add(Me.Label26)
    Me.BoletoPnl.Controls.Add(Me.CrfCcLbl)
    Me.BoletoPnl.Controls.Add(Me.CrfMatriculaLbl)
    Me.BoletoPnl.Controls.Add(Me.Label23)
    Me.BoletoPnl.Controls.Add(Me.Label22)
    Me.BoletoPnl.Controls.Add(Me.Label21)
    Me.BoletoPnl.Controls.Add(Me.Label17)
    Me.BoletoPnl.Controls.Add(Me.Label13)
    Me.BoletoPnl.Controls.Add(Me.Label8)
    Me.BoletoPnl.Controls.Add(Me.Label3)
    Me.BoletoPnl.Location = New System.Drawing.Point(537, 1)
    Me.BoletoPnl.Name = "BoletoPnl"
    Me.BoletoPnl.Size = New System.Drawing.Size(668, 222)
    Me.BoletoPnl.TabIndex = 151
    '
    'CrfVoucherLbl
    '
    Me.CrfVoucherLbl.AutoSize = True
    Me.CrfVoucherLbl.Location = New System.Drawing.Point(28, 40)
    Me.CrfVoucherLbl.Name = "CrfVoucherLbl"
    Me.CrfVoucherLbl.Size = New System.Drawing.Size(37, 13)
    Me.CrfVoucherLbl.TabIndex = 190
    Me.CrfVoucherLbl.Text = "Boleto"
    '
    'CrfVoucherTxt
    '
    Me.CrfVoucherTxt.Location = New System.Drawing.Point(6, 56)
    Me.CrfVoucherTxt.MaxLength = 14
    Me.CrfVoucherTxt.Name = "CrfVoucherTxt"
    Me.CrfVoucherTxt.Size = New System.Drawing.Size(59, 20)
    Me.CrfVoucherTxt.TabIndex = 171
    '
    'CrfExtra2Txt
    '
    Me.CrfExtra2Txt.Location = New System.Drawing.Point(227, 186)
    Me.CrfExtra2Txt.MaxLength = 100
    Me.CrfExtra2Txt.Name = "CrfExtra2Txt"
    Me.CrfExtra2Txt.Size = New System.Drawing.Size(150, 20)
    Me.CrfExtra2Txt.TabIndex = 183
    '
    'ContratoCbx
    '
    Me.ContratoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ContratoCbx.FormattingEnabled = True
    Me.ContratoCbx.Location = New System.Drawing.Point(488, 16)
    Me.ContratoCbx.Name = "ContratoCbx"
    Me.ContratoCbx.Size = New System.Drawing.Size(119, 21)
    Me.ContratoCbx.TabIndex = 155
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(485, 0)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(107, 13)
    Me.Label6.TabIndex = 189
    Me.Label6.Text = "corridas a selecionar:"
    '
    'SelecionarBoletosTxt
    '
    Me.SelecionarBoletosTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SelecionarBoletosTxt.Location = New System.Drawing.Point(488, 42)
    Me.SelecionarBoletosTxt.Multiline = True
    Me.SelecionarBoletosTxt.Name = "SelecionarBoletosTxt"
    Me.SelecionarBoletosTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.SelecionarBoletosTxt.Size = New System.Drawing.Size(119, 160)
    Me.SelecionarBoletosTxt.TabIndex = 153
    '
    'CrfExtra1Txt
    '
    Me.CrfExtra1Txt.Location = New System.Drawing.Point(71, 186)
    Me.CrfExtra1Txt.MaxLength = 100
    Me.CrfExtra1Txt.Name = "CrfExtra1Txt"
    Me.CrfExtra1Txt.Size = New System.Drawing.Size(150, 20)
    Me.CrfExtra1Txt.TabIndex = 182
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(6, 189)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(59, 13)
    Me.Label5.TabIndex = 187
    Me.Label5.Text = "Extras 1/2:"
    '
    'AdicionarBtn
    '
    Me.AdicionarBtn.Location = New System.Drawing.Point(383, 107)
    Me.AdicionarBtn.Name = "AdicionarBtn"
    Me.AdicionarBtn.Size = New System.Drawing.Size(99, 20)
    Me.AdicionarBtn.TabIndex = 153
    Me.AdicionarBtn.Text = "Adicionar à fatura"
    Me.AdicionarBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.AdicionarBtn.UseVisualStyleBackColor = True
    '
    'BoletosAfaturarBtn
    '
    Me.BoletosAfaturarBtn.Location = New System.Drawing.Point(383, 133)
    Me.BoletosAfaturarBtn.Name = "BoletosAfaturarBtn"
    Me.BoletosAfaturarBtn.Size = New System.Drawing.Size(99, 20)
    Me.BoletosAfaturarBtn.TabIndex = 186
    Me.BoletosAfaturarBtn.Text = "Boletos a faturar"
    Me.BoletosAfaturarBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BoletosAfaturarBtn.UseVisualStyleBackColor = True
    '
    'RetirarDaFaturaBtn
    '
    Me.RetirarDaFaturaBtn.Location = New System.Drawing.Point(383, 159)
    Me.RetirarDaFaturaBtn.Name = "RetirarDaFaturaBtn"
    Me.RetirarDaFaturaBtn.Size = New System.Drawing.Size(99, 20)
    Me.RetirarDaFaturaBtn.TabIndex = 185
    Me.RetirarDaFaturaBtn.Text = "Retirar da Fatura"
    Me.RetirarDaFaturaBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.RetirarDaFaturaBtn.UseVisualStyleBackColor = True
    '
    'GravarBtn
    '
    Me.GravarBtn.Location = New System.Drawing.Point(383, 184)
    Me.GravarBtn.Name = "GravarBtn"
    Me.GravarBtn.Size = New System.Drawing.Size(99, 20)
    Me.GravarBtn.TabIndex = 184
    Me.GravarBtn.Text = "&2-Gravar"
    Me.GravarBtn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.GravarBtn.UseVisualStyleBackColor = True
    '
    'EmitenteCbx
    '
    Me.EmitenteCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.EmitenteCbx.FormattingEnabled = True
    Me.EmitenteCbx.Location = New System.Drawing.Point(6, 16)
    Me.EmitenteCbx.Name = "EmitenteCbx"
    Me.EmitenteCbx.Size = New System.Drawing.Size(100, 21)
    Me.EmitenteCbx.TabIndex = 165
    '
    'Label32
    '
    Me.Label32.AutoSize = True
    Me.Label32.Location = New System.Drawing.Point(6, 0)
    Me.Label32.Name = "Label32"
    Me.Label32.Size = New System.Drawing.Size(48, 13)
    Me.Label32.TabIndex = 183
    Me.Label32.Text = "Emitente"
    '
    'Label31
    '
    Me.Label31.AutoSize = True
    Me.Label31.Location = New System.Drawing.Point(224, 40)
    Me.Label31.Name = "Label31"
    Me.Label31.Size = New System.Drawing.Size(22, 13)
    Me.Label31.TabIndex = 182
    Me.Label31.Text = "Km"
    '
    'CrfKmTotalTxt
    '
    Me.CrfKmTotalTxt.Location = New System.Drawing.Point(227, 56)
    Me.CrfKmTotalTxt.MaxLength = 5
    Me.CrfKmTotalTxt.Name = "CrfKmTotalTxt"
    Me.CrfKmTotalTxt.Size = New System.Drawing.Size(32, 20)
    Me.CrfKmTotalTxt.TabIndex = 175
    '
    'CrfDestinoTxt
    '
    Me.CrfDestinoTxt.Location = New System.Drawing.Point(71, 160)
    Me.CrfDestinoTxt.MaxLength = 80
    Me.CrfDestinoTxt.Name = "CrfDestinoTxt"
    Me.CrfDestinoTxt.Size = New System.Drawing.Size(306, 20)
    Me.CrfDestinoTxt.TabIndex = 181
    '
    'Label30
    '
    Me.Label30.AutoSize = True
    Me.Label30.Location = New System.Drawing.Point(19, 111)
    Me.Label30.Name = "Label30"
    Me.Label30.Size = New System.Drawing.Size(46, 13)
    Me.Label30.TabIndex = 180
    Me.Label30.Text = "Usuário:"
    '
    'CrfOrigemTxt
    '
    Me.CrfOrigemTxt.Location = New System.Drawing.Point(71, 134)
    Me.CrfOrigemTxt.MaxLength = 80
    Me.CrfOrigemTxt.Name = "CrfOrigemTxt"
    Me.CrfOrigemTxt.Size = New System.Drawing.Size(306, 20)
    Me.CrfOrigemTxt.TabIndex = 180
    '
    'CrfUsuarioTxt
    '
    Me.CrfUsuarioTxt.Location = New System.Drawing.Point(71, 108)
    Me.CrfUsuarioTxt.MaxLength = 60
    Me.CrfUsuarioTxt.Name = "CrfUsuarioTxt"
    Me.CrfUsuarioTxt.Size = New System.Drawing.Size(306, 20)
    Me.CrfUsuarioTxt.TabIndex = 179
    '
    'CldNomeTxt
    '
    Me.CldNomeTxt.Location = New System.Drawing.Point(71, 82)
    Me.CldNomeTxt.MaxLength = 60
    Me.CldNomeTxt.Name = "CldNomeTxt"
    Me.CldNomeTxt.Size = New System.Drawing.Size(306, 20)
    Me.CldNomeTxt.TabIndex = 178
    '
    'CrfCcTxt
    '
    Me.CrfCcTxt.Location = New System.Drawing.Point(349, 56)
    Me.CrfCcTxt.MaxLength = 25
    Me.CrfCcTxt.Name = "CrfCcTxt"
    Me.CrfCcTxt.Size = New System.Drawing.Size(79, 20)
    Me.CrfCcTxt.TabIndex = 177
    '
    'CrfMatriculaTxt
    '
    Me.CrfMatriculaTxt.Location = New System.Drawing.Point(265, 56)
    Me.CrfMatriculaTxt.MaxLength = 25
    Me.CrfMatriculaTxt.Name = "CrfMatriculaTxt"
    Me.CrfMatriculaTxt.Size = New System.Drawing.Size(78, 20)
    Me.CrfMatriculaTxt.TabIndex = 176
    '
    'CrfTerminoTxt
    '
    Me.CrfTerminoTxt.Location = New System.Drawing.Point(184, 56)
    Me.CrfTerminoTxt.MaxLength = 5
    Me.CrfTerminoTxt.Name = "CrfTerminoTxt"
    Me.CrfTerminoTxt.Size = New System.Drawing.Size(37, 20)
    Me.CrfTerminoTxt.TabIndex = 174
    '
    'CrfInicioTxt
    '
    Me.CrfInicioTxt.Location = New System.Drawing.Point(143, 56)
    Me.CrfInicioTxt.MaxLength = 5
    Me.CrfInicioTxt.Name = "CrfInicioTxt"
    Me.CrfInicioTxt.Size = New System.Drawing.Size(35, 20)
    Me.CrfInicioTxt.TabIndex = 173
    '
    'CrfDataTxt
    '
    Me.CrfDataTxt.Location = New System.Drawing.Point(71, 56)
    Me.CrfDataTxt.MaxLength = 10
    Me.CrfDataTxt.Name = "CrfDataTxt"
    Me.CrfDataTxt.Size = New System.Drawing.Size(66, 20)
    Me.CrfDataTxt.TabIndex = 172
    '
    'CrfPrefixoTxt
    '
    Me.CrfPrefixoTxt.Location = New System.Drawing.Point(400, 16)
    Me.CrfPrefixoTxt.MaxLength = 5
    Me.CrfPrefixoTxt.Name = "CrfPrefixoTxt"
    Me.CrfPrefixoTxt.Size = New System.Drawing.Size(60, 20)
    Me.CrfPrefixoTxt.TabIndex = 170
    '
    'CrfQruTxt
    '
    Me.CrfQruTxt.Location = New System.Drawing.Point(336, 16)
    Me.CrfQruTxt.MaxLength = 11
    Me.CrfQruTxt.Name = "CrfQruTxt"
    Me.CrfQruTxt.Size = New System.Drawing.Size(60, 20)
    Me.CrfQruTxt.TabIndex = 169
    '
    'CrfVrCorridaTxt
    '
    Me.CrfVrCorridaTxt.Location = New System.Drawing.Point(270, 16)
    Me.CrfVrCorridaTxt.MaxLength = 10
    Me.CrfVrCorridaTxt.Name = "CrfVrCorridaTxt"
    Me.CrfVrCorridaTxt.Size = New System.Drawing.Size(60, 20)
    Me.CrfVrCorridaTxt.TabIndex = 168
    '
    'CrfContratoTxt
    '
    Me.CrfContratoTxt.Location = New System.Drawing.Point(204, 16)
    Me.CrfContratoTxt.MaxLength = 7
    Me.CrfContratoTxt.Name = "CrfContratoTxt"
    Me.CrfContratoTxt.Size = New System.Drawing.Size(60, 20)
    Me.CrfContratoTxt.TabIndex = 167
    '
    'CrfBoletoTxt
    '
    Me.CrfBoletoTxt.Location = New System.Drawing.Point(112, 16)
    Me.CrfBoletoTxt.MaxLength = 14
    Me.CrfBoletoTxt.Name = "CrfBoletoTxt"
    Me.CrfBoletoTxt.Size = New System.Drawing.Size(86, 20)
    Me.CrfBoletoTxt.TabIndex = 166
    '
    'Label29
    '
    Me.Label29.AutoSize = True
    Me.Label29.Location = New System.Drawing.Point(397, 0)
    Me.Label29.Name = "Label29"
    Me.Label29.Size = New System.Drawing.Size(39, 13)
    Me.Label29.TabIndex = 164
    Me.Label29.Text = "Prefixo"
    '
    'Label28
    '
    Me.Label28.AutoSize = True
    Me.Label28.Location = New System.Drawing.Point(19, 163)
    Me.Label28.Name = "Label28"
    Me.Label28.Size = New System.Drawing.Size(46, 13)
    Me.Label28.TabIndex = 163
    Me.Label28.Text = "Destino:"
    '
    'Label27
    '
    Me.Label27.AutoSize = True
    Me.Label27.Location = New System.Drawing.Point(22, 138)
    Me.Label27.Name = "Label27"
    Me.Label27.Size = New System.Drawing.Size(43, 13)
    Me.Label27.TabIndex = 162
    Me.Label27.Text = "Origem:"
    '
    'Label26
    '
    Me.Label26.AutoSize = True
    Me.Label26.Location = New System.Drawing.Point(23, 85)
    Me.Label26.Name = "Label26"
    Me.Label26.Size = New System.Drawing.Size(42, 13)
    Me.Label26.TabIndex = 161
    Me.Label26.Text = "Cliente:"
    '
    'CrfCcLbl
    '
    Me.CrfCcLbl.AutoSize = True
    Me.CrfCcLbl.Location = New System.Drawing.Point(346, 40)
    Me.CrfCcLbl.Name = "CrfCcLbl"
    Me.CrfCcLbl.Size = New System.Drawing.Size(74, 13)
    Me.CrfCcLbl.TabIndex = 160
    Me.CrfCcLbl.Text = "C/Custo Setor"
    '
    'CrfMatriculaLbl
    '
    Me.CrfMatriculaLbl.AutoSize = True
    Me.CrfMatriculaLbl.Location = New System.Drawing.Point(262, 40)
    Me.CrfMatriculaLbl.Name = "CrfMatriculaLbl"
    Me.CrfMatriculaLbl.Size = New System.Drawing.Size(52, 13)
    Me.CrfMatriculaLbl.TabIndex = 159
    Me.CrfMatriculaLbl.Text = "Matrícula"
    '
    'Label23
    '
    Me.Label23.AutoSize = True
    Me.Label23.Location = New System.Drawing.Point(178, 40)
    Me.Label23.Name = "Label23"
    Me.Label23.Size = New System.Drawing.Size(45, 13)
    Me.Label23.TabIndex = 158
    Me.Label23.Text = "Término"
    '
    'Label22
    '
    Me.Label22.AutoSize = True
    Me.Label22.Location = New System.Drawing.Point(140, 40)
    Me.Label22.Name = "Label22"
    Me.Label22.Size = New System.Drawing.Size(34, 13)
    Me.Label22.TabIndex = 157
    Me.Label22.Text = "Início"
    '
    'Label21
    '
    Me.Label21.AutoSize = True
    Me.Label21.Location = New System.Drawing.Point(68, 40)
    Me.Label21.Name = "Label21"
    Me.Label21.Size = New System.Drawing.Size(30, 13)
    Me.Label21.TabIndex = 156
    Me.Label21.Text = "Data"
    '
    'Label17
    '
    Me.Label17.AutoSize = True
    Me.Label17.Location = New System.Drawing.Point(333, 0)
    Me.Label17.Name = "Label17"
    Me.Label17.Size = New System.Drawing.Size(31, 13)
    Me.Label17.TabIndex = 155
    Me.Label17.Text = "QRU"
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(268, 0)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(31, 13)
    Me.Label13.TabIndex = 154
    Me.Label13.Text = "Valor"
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(201, 0)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(47, 13)
    Me.Label8.TabIndex = 153
    Me.Label8.Text = "Contrato"
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(109, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(47, 13)
    Me.Label3.TabIndex = 0
    Me.Label3.Text = "Voucher"
    '
    'DvwBoletos
    '
    Me.DvwBoletos.AllowUserToOrderColumns = True
    Me.DvwBoletos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DvwBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwBoletos.Location = New System.Drawing.Point(543, 225)
    Me.DvwBoletos.Name = "DvwBoletos"
    Me.DvwBoletos.RowHeadersWidth = 62
    Me.DvwBoletos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DvwBoletos.Size = New System.Drawing.Size(662, 257)
    Me.DvwBoletos.TabIndex = 70
    '
    'DvwFaturas
    '
    Me.DvwFaturas.AllowUserToOrderColumns = True
    Me.DvwFaturas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.DvwFaturas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwFaturas.Location = New System.Drawing.Point(0, 1)
    Me.DvwFaturas.Name = "DvwFaturas"
    Me.DvwFaturas.RowHeadersWidth = 62
    Me.DvwFaturas.Size = New System.Drawing.Size(537, 481)
    Me.DvwFaturas.TabIndex = 60
    '
    'DvwPrevias
    '
    Me.DvwPrevias.AllowUserToOrderColumns = True
    Me.DvwPrevias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DvwPrevias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DvwPrevias.Location = New System.Drawing.Point(0, 1)
    Me.DvwPrevias.Name = "DvwPrevias"
    Me.DvwPrevias.RowHeadersWidth = 62
    Me.DvwPrevias.Size = New System.Drawing.Size(1208, 481)
    Me.DvwPrevias.TabIndex = 153
    '
    'StatusTxt
    '
    Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.StatusTxt.Location = New System.Drawing.Point(6, 528)
    Me.StatusTxt.Name = "StatusTxt"
    Me.StatusTxt.Size = New System.Drawing.Size(390, 20)
    Me.StatusTxt.TabIndex = 8
    '
    'Label2
    '
    Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(485, 531)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(52, 13)
    Me.Label2.TabIndex = 4
    Me.Label2.Text = "Situação:"
    '
    'DbtSituacaoCbx
    '
    Me.DbtSituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DbtSituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.DbtSituacaoCbx.FormattingEnabled = True
    Me.DbtSituacaoCbx.Location = New System.Drawing.Point(543, 528)
    Me.DbtSituacaoCbx.Name = "DbtSituacaoCbx"
    Me.DbtSituacaoCbx.Size = New System.Drawing.Size(121, 21)
    Me.DbtSituacaoCbx.TabIndex = 10
    '
    'DeLbl
    '
    Me.DeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DeLbl.AutoSize = True
    Me.DeLbl.Location = New System.Drawing.Point(670, 531)
    Me.DeLbl.Name = "DeLbl"
    Me.DeLbl.Size = New System.Drawing.Size(66, 13)
    Me.DeLbl.TabIndex = 6
    Me.DeLbl.Text = "Vencimento:"
    Me.DeLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'DePkr
    '
    Me.DePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.DePkr.Location = New System.Drawing.Point(742, 529)
    Me.DePkr.Name = "DePkr"
    Me.DePkr.Size = New System.Drawing.Size(99, 20)
    Me.DePkr.TabIndex = 11
    '
    'AteLbl
    '
    Me.AteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.AteLbl.AutoSize = True
    Me.AteLbl.Location = New System.Drawing.Point(847, 531)
    Me.AteLbl.Name = "AteLbl"
    Me.AteLbl.Size = New System.Drawing.Size(13, 13)
    Me.AteLbl.TabIndex = 8
    Me.AteLbl.Text = "a"
    '
    'AtePkr
    '
    Me.AtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
    Me.AtePkr.Location = New System.Drawing.Point(866, 529)
    Me.AtePkr.Name = "AtePkr"
    Me.AtePkr.Size = New System.Drawing.Size(99, 20)
    Me.AtePkr.TabIndex = 12
    '
    'PesquisarBtn
    '
    Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PesquisarBtn.Location = New System.Drawing.Point(971, 526)
    Me.PesquisarBtn.Name = "PesquisarBtn"
    Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
    Me.PesquisarBtn.TabIndex = 13
    Me.PesquisarBtn.Text = "&1-Pesquisar"
    Me.PesquisarBtn.UseVisualStyleBackColor = True
    '
    'ImprimirGerarPdfBtn
    '
    Me.ImprimirGerarPdfBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.ImprimirGerarPdfBtn.Location = New System.Drawing.Point(1052, 526)
    Me.ImprimirGerarPdfBtn.Name = "ImprimirGerarPdfBtn"
    Me.ImprimirGerarPdfBtn.Size = New System.Drawing.Size(75, 23)
    Me.ImprimirGerarPdfBtn.TabIndex = 14
    Me.ImprimirGerarPdfBtn.Text = "&3-Imprimir"
    Me.ImprimirGerarPdfBtn.UseVisualStyleBackColor = True
    '
    'SairBtn
    '
    Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.SairBtn.Location = New System.Drawing.Point(1133, 526)
    Me.SairBtn.Name = "SairBtn"
    Me.SairBtn.Size = New System.Drawing.Size(75, 23)
    Me.SairBtn.TabIndex = 15
    Me.SairBtn.Text = "&Sair"
    Me.SairBtn.UseVisualStyleBackColor = True
    '
    'EmpresaCbx
    '
    Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.EmpresaCbx.FormattingEnabled = True
    Me.EmpresaCbx.Location = New System.Drawing.Point(6, 12)
    Me.EmpresaCbx.Name = "EmpresaCbx"
    Me.EmpresaCbx.Size = New System.Drawing.Size(96, 21)
    Me.EmpresaCbx.TabIndex = 0
    '
    'FaturasChk
    '
    Me.FaturasChk.AutoSize = True
    Me.FaturasChk.Location = New System.Drawing.Point(301, 14)
    Me.FaturasChk.Name = "FaturasChk"
    Me.FaturasChk.Size = New System.Drawing.Size(99, 17)
    Me.FaturasChk.TabIndex = 3
    Me.FaturasChk.Text = "Demonstrativos"
    Me.FaturasChk.UseVisualStyleBackColor = True
    '
    'BoletosBancariosChk
    '
    Me.BoletosBancariosChk.AutoSize = True
    Me.BoletosBancariosChk.Location = New System.Drawing.Point(488, 14)
    Me.BoletosBancariosChk.Name = "BoletosBancariosChk"
    Me.BoletosBancariosChk.Size = New System.Drawing.Size(110, 17)
    Me.BoletosBancariosChk.TabIndex = 5
    Me.BoletosBancariosChk.Text = "Boletos bancários"
    Me.BoletosBancariosChk.UseVisualStyleBackColor = True
    '
    'PagamentoTxt
    '
    Me.PagamentoTxt.Location = New System.Drawing.Point(1128, 12)
    Me.PagamentoTxt.Name = "PagamentoTxt"
    Me.PagamentoTxt.Size = New System.Drawing.Size(80, 20)
    Me.PagamentoTxt.TabIndex = 7
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(1020, 15)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(102, 13)
    Me.Label1.TabIndex = 152
    Me.Label1.Text = "Atualizar p/pgto em:"
    '
    'PesquisarPorCbx
    '
    Me.PesquisarPorCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.PesquisarPorCbx.FormattingEnabled = True
    Me.PesquisarPorCbx.Location = New System.Drawing.Point(108, 12)
    Me.PesquisarPorCbx.Name = "PesquisarPorCbx"
    Me.PesquisarPorCbx.Size = New System.Drawing.Size(81, 21)
    Me.PesquisarPorCbx.TabIndex = 1
    '
    'SomentePreviasChk
    '
    Me.SomentePreviasChk.AutoSize = True
    Me.SomentePreviasChk.Location = New System.Drawing.Point(775, 14)
    Me.SomentePreviasChk.Name = "SomentePreviasChk"
    Me.SomentePreviasChk.Size = New System.Drawing.Size(105, 17)
    Me.SomentePreviasChk.TabIndex = 153
    Me.SomentePreviasChk.Text = "Somente prévias"
    Me.SomentePreviasChk.UseVisualStyleBackColor = True
    '
    'MarcarLiberarPreviaBtn
    '
    Me.MarcarLiberarPreviaBtn.Location = New System.Drawing.Point(886, 10)
    Me.MarcarLiberarPreviaBtn.Name = "MarcarLiberarPreviaBtn"
    Me.MarcarLiberarPreviaBtn.Size = New System.Drawing.Size(126, 23)
    Me.MarcarLiberarPreviaBtn.TabIndex = 154
    Me.MarcarLiberarPreviaBtn.Text = "Marcar/Liberar prévia"
    Me.MarcarLiberarPreviaBtn.UseVisualStyleBackColor = True
    '
    'ProtocolosChk
    '
    Me.ProtocolosChk.AutoSize = True
    Me.ProtocolosChk.Location = New System.Drawing.Point(406, 14)
    Me.ProtocolosChk.Name = "ProtocolosChk"
    Me.ProtocolosChk.Size = New System.Drawing.Size(76, 17)
    Me.ProtocolosChk.TabIndex = 155
    Me.ProtocolosChk.Text = "Protocolos"
    Me.ProtocolosChk.UseVisualStyleBackColor = True
    '
    'GerarPdfChk
    '
    Me.GerarPdfChk.AutoSize = True
    Me.GerarPdfChk.Location = New System.Drawing.Point(598, 14)
    Me.GerarPdfChk.Name = "GerarPdfChk"
    Me.GerarPdfChk.Size = New System.Drawing.Size(76, 17)
    Me.GerarPdfChk.TabIndex = 156
    Me.GerarPdfChk.Text = "Gerar PDF"
    Me.GerarPdfChk.UseVisualStyleBackColor = True
    Me.GerarPdfChk.Visible = False
    '
    'EnviarEmailChk
    '
    Me.EnviarEmailChk.AutoSize = True
    Me.EnviarEmailChk.Enabled = False
    Me.EnviarEmailChk.Location = New System.Drawing.Point(680, 12)
    Me.EnviarEmailChk.Name = "EnviarEmailChk"
    Me.EnviarEmailChk.Size = New System.Drawing.Size(86, 17)
    Me.EnviarEmailChk.TabIndex = 157
    Me.EnviarEmailChk.Text = "Enviar e-mail"
    Me.EnviarEmailChk.UseVisualStyleBackColor = True
    '
    'PendentesChk
    '
    Me.PendentesChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PendentesChk.AutoSize = True
    Me.PendentesChk.Location = New System.Drawing.Point(402, 530)
    Me.PendentesChk.Name = "PendentesChk"
    Me.PendentesChk.Size = New System.Drawing.Size(77, 17)
    Me.PendentesChk.TabIndex = 158
    Me.PendentesChk.Text = "Pendentes"
    Me.PendentesChk.UseVisualStyleBackColor = True
    '
    'FRMFTRC1
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1209, 561)
    Me.Controls.Add(Me.PendentesChk)
    Me.Controls.Add(Me.EnviarEmailChk)
    Me.Controls.Add(Me.GerarPdfChk)
    Me.Controls.Add(Me.ProtocolosChk)
    Me.Controls.Add(Me.MarcarLiberarPreviaBtn)
    Me.Controls.Add(Me.SomentePreviasChk)
    Me.Controls.Add(Me.PesquisarPorCbx)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.PagamentoTxt)
    Me.Controls.Add(Me.EmpresaCbx)
    Me.Controls.Add(Me.BoletosBancariosChk)
    Me.Controls.Add(Me.FaturasChk)
    Me.Controls.Add(Me.StatusTxt)
    Me.Controls.Add(Me.DbtSituacaoCbx)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.SairBtn)
    Me.Controls.Add(Me.ImprimirGerarPdfBtn)
    Me.Controls.Add(Me.PesquisarBtn)
    Me.Controls.Add(Me.DeLbl)
    Me.Controls.Add(Me.AtePkr)
    Me.Controls.Add(Me.DePkr)
    Me.Controls.Add(Me.AteLbl)
    Me.Controls.Add(Me.FaturasPnl)
    Me.Controls.Add(Me.ContratoFaturaTxt)
    Me.Name = "FRMFTRC1"
    Me.Text = "FRMFTRC1 - Faturas, protocolos e boletos bancários"
    Me.FaturasPnl.ResumeLayout(False)
    CType(Me.DvwEmail, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DvwDft, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DvwAfaturar, System.ComponentModel.ISupportInitialize).EndInit()
    Me.BoletoPnl.ResumeLayout(False)
    Me.BoletoPnl.PerformLayout()
    CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DvwFaturas, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DvwPrevias, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub

End Class
