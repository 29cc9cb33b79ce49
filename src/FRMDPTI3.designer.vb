Partial Class FRMDPTI3
    Inherits System.Windows.Forms.Form

    'OBS: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BoletoPbx = New System.Windows.Forms.PictureBox()
        Me.CrfVoucherLbl = New System.Windows.Forms.Label()
        Me.CrfVoucherTxt = New System.Windows.Forms.TextBox()
        Me.CrfExtra2Txt = New System.Windows.Forms.TextBox()
        Me.CrfExtra1Txt = New System.Windows.Forms.TextBox()
        Me.CrfTipoQruTxt = New System.Windows.Forms.TextBox()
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
        Me.CrfExtraLbl = New System.Windows.Forms.Label()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.DvwCorridas = New System.Windows.Forms.DataGridView()
        Me.CrfPrestadorTxt = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.ImagensPastaLocalBtn = New System.Windows.Forms.Button()
        Me.ImagensEvraVexBtn = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CrfDepositoTxt = New System.Windows.Forms.TextBox()
        Me.Sfd = New System.Windows.Forms.SaveFileDialog()
        Me.Ofd = New System.Windows.Forms.OpenFileDialog()
        Me.SalvarBtn = New System.Windows.Forms.Button()
        Me.GirarBtn = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CrfFaturaTxt = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CrfFormaPagtoCbx = New System.Windows.Forms.ComboBox()
        Me.EmailBtn = New System.Windows.Forms.Button()
        Me.AlterarFormaPagtoBtn = New System.Windows.Forms.Button()
        Me.DesconsiderarImagemBtn = New System.Windows.Forms.Button()
        Me.VoucherFisicoTxt = New System.Windows.Forms.TextBox()
        Me.RecibosBtn = New System.Windows.Forms.Button()
        Me.DvwRecibos = New System.Windows.Forms.DataGridView()
        Me.DtDepositoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.NomeDepositanteTxt = New System.Windows.Forms.TextBox()
        Me.DepositanteTxt = New System.Windows.Forms.TextBox()
        Me.TpDepositanteCbx = New System.Windows.Forms.ComboBox()
        Me.QrusTxt = New System.Windows.Forms.TextBox()
        Me.CrfSituacaoTxt = New System.Windows.Forms.TextBox()
        Me.GerarCorridaConveniadaChk = New System.Windows.Forms.CheckBox()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwDepositos = New System.Windows.Forms.DataGridView()
        Me.ResumoBtn = New System.Windows.Forms.Button()
        Me.DtDepositoDeLbl = New System.Windows.Forms.Label()
        Me.DtDepositoAteLbl = New System.Windows.Forms.Label()
        Me.DtDepositoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PerfilCbx = New System.Windows.Forms.ComboBox()
        Me.PagamentoLbl = New System.Windows.Forms.Label()
        Me.PagamentoPkr = New System.Windows.Forms.DateTimePicker()
        Me.PagamentoBtn = New System.Windows.Forms.Button()
        Me.VrBrutoTxt = New System.Windows.Forms.TextBox()
        Me.VrTaxaTxt = New System.Windows.Forms.TextBox()
        Me.VrLiquidoTxt = New System.Windows.Forms.TextBox()
        Me.VrBrutoLbl = New System.Windows.Forms.Label()
        Me.VrTaxaLbl = New System.Windows.Forms.Label()
        Me.VrLiquidoLbl = New System.Windows.Forms.Label()
        Me.PcTaxaLbl = New System.Windows.Forms.Label()
        Me.PcTaxaTxt = New System.Windows.Forms.TextBox()
        Me.VrCreditoContaLbl = New System.Windows.Forms.Label()
        Me.VrCreditoContaTxt = New System.Windows.Forms.TextBox()
        Me.VrDinheiroLbl = New System.Windows.Forms.Label()
        Me.VrDinheiroTxt = New System.Windows.Forms.TextBox()
        Me.VrChequeLbl = New System.Windows.Forms.Label()
        Me.VrChequeTxt = New System.Windows.Forms.TextBox()
        Me.VrMensalidadeLbl = New System.Windows.Forms.Label()
        Me.VrMensalidadeTxt = New System.Windows.Forms.TextBox()
        Me.VrDescontoLbl = New System.Windows.Forms.Label()
        Me.VrDescontoTxt = New System.Windows.Forms.TextBox()
        Me.VrAcrescimoLbl = New System.Windows.Forms.Label()
        Me.VrAcrescimoTxt = New System.Windows.Forms.TextBox()
        Me.VrIrrfLbl = New System.Windows.Forms.Label()
        Me.VrIrrfTxt = New System.Windows.Forms.TextBox()
        Me.VrBoletoLbl = New System.Windows.Forms.Label()
        Me.VrBoletoTxt = New System.Windows.Forms.TextBox()
        Me.StatusPagamentoTxt = New System.Windows.Forms.TextBox()
        Me.SemImagemBtn = New System.Windows.Forms.Button()
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwRecibos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BoletoPbx
        '
        Me.BoletoPbx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoletoPbx.Location = New System.Drawing.Point(12, 12)
        Me.BoletoPbx.Name = "BoletoPbx"
        Me.BoletoPbx.Size = New System.Drawing.Size(764, 273)
        Me.BoletoPbx.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.BoletoPbx.TabIndex = 118
        Me.BoletoPbx.TabStop = False
        Me.BoletoPbx.Visible = False
        '
        'CrfVoucherLbl
        '
        Me.CrfVoucherLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfVoucherLbl.AutoSize = True
        Me.CrfVoucherLbl.Location = New System.Drawing.Point(289, 291)
        Me.CrfVoucherLbl.Name = "CrfVoucherLbl"
        Me.CrfVoucherLbl.Size = New System.Drawing.Size(47, 13)
        Me.CrfVoucherLbl.TabIndex = 15
        Me.CrfVoucherLbl.Text = "Voucher"
        '
        'CrfVoucherTxt
        '
        Me.CrfVoucherTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfVoucherTxt.Location = New System.Drawing.Point(250, 307)
        Me.CrfVoucherTxt.MaxLength = 14
        Me.CrfVoucherTxt.Name = "CrfVoucherTxt"
        Me.CrfVoucherTxt.Size = New System.Drawing.Size(86, 20)
        Me.CrfVoucherTxt.TabIndex = 16
        Me.CrfVoucherTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfExtra2Txt
        '
        Me.CrfExtra2Txt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfExtra2Txt.Location = New System.Drawing.Point(284, 477)
        Me.CrfExtra2Txt.MaxLength = 100
        Me.CrfExtra2Txt.Name = "CrfExtra2Txt"
        Me.CrfExtra2Txt.Size = New System.Drawing.Size(182, 20)
        Me.CrfExtra2Txt.TabIndex = 47
        '
        'CrfExtra1Txt
        '
        Me.CrfExtra1Txt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfExtra1Txt.Location = New System.Drawing.Point(104, 477)
        Me.CrfExtra1Txt.MaxLength = 100
        Me.CrfExtra1Txt.Name = "CrfExtra1Txt"
        Me.CrfExtra1Txt.Size = New System.Drawing.Size(174, 20)
        Me.CrfExtra1Txt.TabIndex = 46
        '
        'CrfTipoQruTxt
        '
        Me.CrfTipoQruTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfTipoQruTxt.Location = New System.Drawing.Point(78, 307)
        Me.CrfTipoQruTxt.MaxLength = 11
        Me.CrfTipoQruTxt.Name = "CrfTipoQruTxt"
        Me.CrfTipoQruTxt.Size = New System.Drawing.Size(34, 20)
        Me.CrfTipoQruTxt.TabIndex = 10
        Me.CrfTipoQruTxt.Visible = False
        '
        'Label32
        '
        Me.Label32.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(20, 291)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(52, 13)
        Me.Label32.TabIndex = 7
        Me.Label32.Text = "Prestador"
        '
        'Label31
        '
        Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(275, 330)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(22, 13)
        Me.Label31.TabIndex = 31
        Me.Label31.Text = "Km"
        '
        'CrfKmTotalTxt
        '
        Me.CrfKmTotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfKmTotalTxt.Location = New System.Drawing.Point(265, 347)
        Me.CrfKmTotalTxt.MaxLength = 5
        Me.CrfKmTotalTxt.Name = "CrfKmTotalTxt"
        Me.CrfKmTotalTxt.Size = New System.Drawing.Size(32, 20)
        Me.CrfKmTotalTxt.TabIndex = 32
        Me.CrfKmTotalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfDestinoTxt
        '
        Me.CrfDestinoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfDestinoTxt.Location = New System.Drawing.Point(104, 451)
        Me.CrfDestinoTxt.MaxLength = 80
        Me.CrfDestinoTxt.Name = "CrfDestinoTxt"
        Me.CrfDestinoTxt.Size = New System.Drawing.Size(362, 20)
        Me.CrfDestinoTxt.TabIndex = 44
        '
        'Label30
        '
        Me.Label30.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(55, 402)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(43, 13)
        Me.Label30.TabIndex = 39
        Me.Label30.Text = "Usuário"
        '
        'CrfOrigemTxt
        '
        Me.CrfOrigemTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfOrigemTxt.Location = New System.Drawing.Point(104, 425)
        Me.CrfOrigemTxt.MaxLength = 80
        Me.CrfOrigemTxt.Name = "CrfOrigemTxt"
        Me.CrfOrigemTxt.Size = New System.Drawing.Size(362, 20)
        Me.CrfOrigemTxt.TabIndex = 42
        '
        'CrfUsuarioTxt
        '
        Me.CrfUsuarioTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfUsuarioTxt.Location = New System.Drawing.Point(104, 399)
        Me.CrfUsuarioTxt.MaxLength = 60
        Me.CrfUsuarioTxt.Name = "CrfUsuarioTxt"
        Me.CrfUsuarioTxt.Size = New System.Drawing.Size(362, 20)
        Me.CrfUsuarioTxt.TabIndex = 40
        '
        'CldNomeTxt
        '
        Me.CldNomeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldNomeTxt.Location = New System.Drawing.Point(104, 373)
        Me.CldNomeTxt.MaxLength = 60
        Me.CldNomeTxt.Name = "CldNomeTxt"
        Me.CldNomeTxt.Size = New System.Drawing.Size(362, 20)
        Me.CldNomeTxt.TabIndex = 38
        '
        'CrfCcTxt
        '
        Me.CrfCcTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfCcTxt.Location = New System.Drawing.Point(387, 347)
        Me.CrfCcTxt.MaxLength = 25
        Me.CrfCcTxt.Name = "CrfCcTxt"
        Me.CrfCcTxt.Size = New System.Drawing.Size(79, 20)
        Me.CrfCcTxt.TabIndex = 36
        '
        'CrfMatriculaTxt
        '
        Me.CrfMatriculaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfMatriculaTxt.Location = New System.Drawing.Point(303, 347)
        Me.CrfMatriculaTxt.MaxLength = 25
        Me.CrfMatriculaTxt.Name = "CrfMatriculaTxt"
        Me.CrfMatriculaTxt.Size = New System.Drawing.Size(78, 20)
        Me.CrfMatriculaTxt.TabIndex = 34
        Me.CrfMatriculaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfTerminoTxt
        '
        Me.CrfTerminoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfTerminoTxt.Location = New System.Drawing.Point(217, 347)
        Me.CrfTerminoTxt.MaxLength = 5
        Me.CrfTerminoTxt.Name = "CrfTerminoTxt"
        Me.CrfTerminoTxt.Size = New System.Drawing.Size(42, 20)
        Me.CrfTerminoTxt.TabIndex = 30
        Me.CrfTerminoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfInicioTxt
        '
        Me.CrfInicioTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfInicioTxt.Location = New System.Drawing.Point(176, 347)
        Me.CrfInicioTxt.MaxLength = 5
        Me.CrfInicioTxt.Name = "CrfInicioTxt"
        Me.CrfInicioTxt.Size = New System.Drawing.Size(35, 20)
        Me.CrfInicioTxt.TabIndex = 28
        Me.CrfInicioTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfDataTxt
        '
        Me.CrfDataTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfDataTxt.Location = New System.Drawing.Point(104, 347)
        Me.CrfDataTxt.MaxLength = 10
        Me.CrfDataTxt.Name = "CrfDataTxt"
        Me.CrfDataTxt.Size = New System.Drawing.Size(66, 20)
        Me.CrfDataTxt.TabIndex = 26
        Me.CrfDataTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfPrefixoTxt
        '
        Me.CrfPrefixoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfPrefixoTxt.Location = New System.Drawing.Point(406, 307)
        Me.CrfPrefixoTxt.MaxLength = 5
        Me.CrfPrefixoTxt.Name = "CrfPrefixoTxt"
        Me.CrfPrefixoTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfPrefixoTxt.TabIndex = 20
        Me.CrfPrefixoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfQruTxt
        '
        Me.CrfQruTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfQruTxt.Location = New System.Drawing.Point(118, 307)
        Me.CrfQruTxt.MaxLength = 11
        Me.CrfQruTxt.Name = "CrfQruTxt"
        Me.CrfQruTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfQruTxt.TabIndex = 12
        Me.CrfQruTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfVrCorridaTxt
        '
        Me.CrfVrCorridaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfVrCorridaTxt.Location = New System.Drawing.Point(342, 307)
        Me.CrfVrCorridaTxt.MaxLength = 10
        Me.CrfVrCorridaTxt.Name = "CrfVrCorridaTxt"
        Me.CrfVrCorridaTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfVrCorridaTxt.TabIndex = 18
        Me.CrfVrCorridaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfContratoTxt
        '
        Me.CrfContratoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfContratoTxt.Location = New System.Drawing.Point(184, 307)
        Me.CrfContratoTxt.MaxLength = 6
        Me.CrfContratoTxt.Name = "CrfContratoTxt"
        Me.CrfContratoTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfContratoTxt.TabIndex = 14
        Me.CrfContratoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(427, 291)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(39, 13)
        Me.Label29.TabIndex = 19
        Me.Label29.Text = "Prefixo"
        '
        'Label28
        '
        Me.Label28.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(55, 454)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(43, 13)
        Me.Label28.TabIndex = 43
        Me.Label28.Text = "Destino"
        '
        'Label27
        '
        Me.Label27.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(58, 428)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 13)
        Me.Label27.TabIndex = 41
        Me.Label27.Text = "Origem"
        '
        'Label26
        '
        Me.Label26.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(59, 376)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(39, 13)
        Me.Label26.TabIndex = 37
        Me.Label26.Text = "Cliente"
        '
        'CrfCcLbl
        '
        Me.CrfCcLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfCcLbl.AutoSize = True
        Me.CrfCcLbl.Location = New System.Drawing.Point(384, 330)
        Me.CrfCcLbl.Name = "CrfCcLbl"
        Me.CrfCcLbl.Size = New System.Drawing.Size(74, 13)
        Me.CrfCcLbl.TabIndex = 35
        Me.CrfCcLbl.Text = "C/Custo Setor"
        '
        'CrfMatriculaLbl
        '
        Me.CrfMatriculaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfMatriculaLbl.AutoSize = True
        Me.CrfMatriculaLbl.Location = New System.Drawing.Point(329, 330)
        Me.CrfMatriculaLbl.Name = "CrfMatriculaLbl"
        Me.CrfMatriculaLbl.Size = New System.Drawing.Size(52, 13)
        Me.CrfMatriculaLbl.TabIndex = 33
        Me.CrfMatriculaLbl.Text = "Matrícula"
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(214, 330)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 29
        Me.Label23.Text = "Término"
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(177, 330)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(34, 13)
        Me.Label22.TabIndex = 27
        Me.Label22.Text = "Início"
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(140, 330)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(30, 13)
        Me.Label21.TabIndex = 25
        Me.Label21.Text = "Data"
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(147, 291)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(31, 13)
        Me.Label17.TabIndex = 11
        Me.Label17.Text = "QRU"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(369, 291)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 13)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Valor"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(197, 291)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Contrato"
        '
        'CrfExtraLbl
        '
        Me.CrfExtraLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfExtraLbl.AutoSize = True
        Me.CrfExtraLbl.Location = New System.Drawing.Point(35, 480)
        Me.CrfExtraLbl.Name = "CrfExtraLbl"
        Me.CrfExtraLbl.Size = New System.Drawing.Size(63, 13)
        Me.CrfExtraLbl.TabIndex = 45
        Me.CrfExtraLbl.Text = "Extras 1 e 2"
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(862, 530)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(70, 23)
        Me.SairBtn.TabIndex = 97
        Me.SairBtn.TabStop = False
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(515, 532)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(189, 20)
        Me.StatusTxt.TabIndex = 94
        '
        'DvwCorridas
        '
        Me.DvwCorridas.AllowUserToOrderColumns = True
        Me.DvwCorridas.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwCorridas.Location = New System.Drawing.Point(472, 291)
        Me.DvwCorridas.Name = "DvwCorridas"
        Me.DvwCorridas.Size = New System.Drawing.Size(460, 180)
        Me.DvwCorridas.TabIndex = 54
        '
        'CrfPrestadorTxt
        '
        Me.CrfPrestadorTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfPrestadorTxt.Location = New System.Drawing.Point(12, 307)
        Me.CrfPrestadorTxt.MaxLength = 11
        Me.CrfPrestadorTxt.Name = "CrfPrestadorTxt"
        Me.CrfPrestadorTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfPrestadorTxt.TabIndex = 8
        Me.CrfPrestadorTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(84, 291)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Tipo"
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(710, 530)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(70, 23)
        Me.PesquisarBtn.TabIndex = 95
        Me.PesquisarBtn.TabStop = False
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarBtn.Location = New System.Drawing.Point(786, 530)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(70, 23)
        Me.GravarBtn.TabIndex = 96
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'ImagensPastaLocalBtn
        '
        Me.ImagensPastaLocalBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImagensPastaLocalBtn.Location = New System.Drawing.Point(472, 501)
        Me.ImagensPastaLocalBtn.Name = "ImagensPastaLocalBtn"
        Me.ImagensPastaLocalBtn.Size = New System.Drawing.Size(116, 23)
        Me.ImagensPastaLocalBtn.TabIndex = 89
        Me.ImagensPastaLocalBtn.TabStop = False
        Me.ImagensPastaLocalBtn.Text = "Imagens pasta local"
        Me.ImagensPastaLocalBtn.UseVisualStyleBackColor = True
        '
        'ImagensEvraVexBtn
        '
        Me.ImagensEvraVexBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImagensEvraVexBtn.Location = New System.Drawing.Point(594, 501)
        Me.ImagensEvraVexBtn.Name = "ImagensEvraVexBtn"
        Me.ImagensEvraVexBtn.Size = New System.Drawing.Size(110, 23)
        Me.ImagensEvraVexBtn.TabIndex = 90
        Me.ImagensEvraVexBtn.TabStop = False
        Me.ImagensEvraVexBtn.Text = "Imagens EvraVex"
        Me.ImagensEvraVexBtn.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(34, 330)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "RD"
        '
        'CrfDepositoTxt
        '
        Me.CrfDepositoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfDepositoTxt.Location = New System.Drawing.Point(12, 347)
        Me.CrfDepositoTxt.MaxLength = 100
        Me.CrfDepositoTxt.Name = "CrfDepositoTxt"
        Me.CrfDepositoTxt.Size = New System.Drawing.Size(45, 20)
        Me.CrfDepositoTxt.TabIndex = 22
        Me.CrfDepositoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Ofd
        '
        Me.Ofd.FileName = "OpenFileDialog1"
        '
        'SalvarBtn
        '
        Me.SalvarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SalvarBtn.Location = New System.Drawing.Point(860, 228)
        Me.SalvarBtn.Name = "SalvarBtn"
        Me.SalvarBtn.Size = New System.Drawing.Size(72, 23)
        Me.SalvarBtn.TabIndex = 5
        Me.SalvarBtn.TabStop = False
        Me.SalvarBtn.Text = "Salvar"
        Me.SalvarBtn.UseVisualStyleBackColor = True
        '
        'GirarBtn
        '
        Me.GirarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GirarBtn.Location = New System.Drawing.Point(782, 228)
        Me.GirarBtn.Name = "GirarBtn"
        Me.GirarBtn.Size = New System.Drawing.Size(72, 23)
        Me.GirarBtn.TabIndex = 4
        Me.GirarBtn.TabStop = False
        Me.GirarBtn.Text = "Girar 90º"
        Me.GirarBtn.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(66, 330)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Fatura"
        '
        'CrfFaturaTxt
        '
        Me.CrfFaturaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfFaturaTxt.Location = New System.Drawing.Point(58, 347)
        Me.CrfFaturaTxt.MaxLength = 100
        Me.CrfFaturaTxt.Name = "CrfFaturaTxt"
        Me.CrfFaturaTxt.Size = New System.Drawing.Size(45, 20)
        Me.CrfFaturaTxt.TabIndex = 24
        Me.CrfFaturaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(472, 535)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 13)
        Me.Label4.TabIndex = 93
        Me.Label4.Text = "Status"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(32, 507)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 48
        Me.Label5.Text = "Forma pagto"
        '
        'CrfFormaPagtoCbx
        '
        Me.CrfFormaPagtoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfFormaPagtoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CrfFormaPagtoCbx.FormattingEnabled = True
        Me.CrfFormaPagtoCbx.Location = New System.Drawing.Point(104, 503)
        Me.CrfFormaPagtoCbx.Name = "CrfFormaPagtoCbx"
        Me.CrfFormaPagtoCbx.Size = New System.Drawing.Size(174, 21)
        Me.CrfFormaPagtoCbx.TabIndex = 49
        '
        'EmailBtn
        '
        Me.EmailBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmailBtn.Location = New System.Drawing.Point(284, 530)
        Me.EmailBtn.Name = "EmailBtn"
        Me.EmailBtn.Size = New System.Drawing.Size(182, 23)
        Me.EmailBtn.TabIndex = 53
        Me.EmailBtn.TabStop = False
        Me.EmailBtn.Text = "E-mail solicitando nova foto"
        Me.EmailBtn.UseVisualStyleBackColor = True
        '
        'AlterarFormaPagtoBtn
        '
        Me.AlterarFormaPagtoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AlterarFormaPagtoBtn.Location = New System.Drawing.Point(104, 530)
        Me.AlterarFormaPagtoBtn.Name = "AlterarFormaPagtoBtn"
        Me.AlterarFormaPagtoBtn.Size = New System.Drawing.Size(174, 23)
        Me.AlterarFormaPagtoBtn.TabIndex = 52
        Me.AlterarFormaPagtoBtn.TabStop = False
        Me.AlterarFormaPagtoBtn.Text = "Alt.forma pagto + upload imagem"
        Me.AlterarFormaPagtoBtn.UseVisualStyleBackColor = True
        '
        'DesconsiderarImagemBtn
        '
        Me.DesconsiderarImagemBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DesconsiderarImagemBtn.Location = New System.Drawing.Point(284, 501)
        Me.DesconsiderarImagemBtn.Name = "DesconsiderarImagemBtn"
        Me.DesconsiderarImagemBtn.Size = New System.Drawing.Size(88, 23)
        Me.DesconsiderarImagemBtn.TabIndex = 50
        Me.DesconsiderarImagemBtn.TabStop = False
        Me.DesconsiderarImagemBtn.Text = "Desc imagem"
        Me.DesconsiderarImagemBtn.UseVisualStyleBackColor = True
        '
        'VoucherFisicoTxt
        '
        Me.VoucherFisicoTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VoucherFisicoTxt.BackColor = System.Drawing.Color.Yellow
        Me.VoucherFisicoTxt.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VoucherFisicoTxt.Location = New System.Drawing.Point(782, 12)
        Me.VoucherFisicoTxt.Multiline = True
        Me.VoucherFisicoTxt.Name = "VoucherFisicoTxt"
        Me.VoucherFisicoTxt.Size = New System.Drawing.Size(150, 210)
        Me.VoucherFisicoTxt.TabIndex = 2
        Me.VoucherFisicoTxt.Text = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Contrato Exige" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Vouc" & _
            "her Físico"
        Me.VoucherFisicoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.VoucherFisicoTxt.Visible = False
        '
        'RecibosBtn
        '
        Me.RecibosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecibosBtn.Location = New System.Drawing.Point(860, 423)
        Me.RecibosBtn.Name = "RecibosBtn"
        Me.RecibosBtn.Size = New System.Drawing.Size(72, 23)
        Me.RecibosBtn.TabIndex = 85
        Me.RecibosBtn.TabStop = False
        Me.RecibosBtn.Text = "Recibos"
        Me.RecibosBtn.UseVisualStyleBackColor = True
        '
        'DvwRecibos
        '
        Me.DvwRecibos.AllowUserToOrderColumns = True
        Me.DvwRecibos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwRecibos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRecibos.Location = New System.Drawing.Point(805, 448)
        Me.DvwRecibos.Name = "DvwRecibos"
        Me.DvwRecibos.Size = New System.Drawing.Size(127, 23)
        Me.DvwRecibos.TabIndex = 55
        '
        'DtDepositoDePkr
        '
        Me.DtDepositoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtDepositoDePkr.Location = New System.Drawing.Point(639, 425)
        Me.DtDepositoDePkr.Name = "DtDepositoDePkr"
        Me.DtDepositoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.DtDepositoDePkr.TabIndex = 82
        '
        'NomeDepositanteTxt
        '
        Me.NomeDepositanteTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NomeDepositanteTxt.Location = New System.Drawing.Point(710, 477)
        Me.NomeDepositanteTxt.MaxLength = 60
        Me.NomeDepositanteTxt.Name = "NomeDepositanteTxt"
        Me.NomeDepositanteTxt.Size = New System.Drawing.Size(222, 20)
        Me.NomeDepositanteTxt.TabIndex = 88
        '
        'DepositanteTxt
        '
        Me.DepositanteTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DepositanteTxt.Location = New System.Drawing.Point(594, 477)
        Me.DepositanteTxt.MaxLength = 13
        Me.DepositanteTxt.Name = "DepositanteTxt"
        Me.DepositanteTxt.Size = New System.Drawing.Size(110, 20)
        Me.DepositanteTxt.TabIndex = 87
        Me.DepositanteTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TpDepositanteCbx
        '
        Me.TpDepositanteCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TpDepositanteCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TpDepositanteCbx.FormattingEnabled = True
        Me.TpDepositanteCbx.Location = New System.Drawing.Point(472, 477)
        Me.TpDepositanteCbx.Name = "TpDepositanteCbx"
        Me.TpDepositanteCbx.Size = New System.Drawing.Size(116, 21)
        Me.TpDepositanteCbx.TabIndex = 86
        '
        'QrusTxt
        '
        Me.QrusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QrusTxt.BackColor = System.Drawing.SystemColors.Window
        Me.QrusTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.QrusTxt.Location = New System.Drawing.Point(860, 202)
        Me.QrusTxt.Multiline = True
        Me.QrusTxt.Name = "QrusTxt"
        Me.QrusTxt.Size = New System.Drawing.Size(72, 20)
        Me.QrusTxt.TabIndex = 3
        Me.QrusTxt.Visible = False
        '
        'CrfSituacaoTxt
        '
        Me.CrfSituacaoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CrfSituacaoTxt.Location = New System.Drawing.Point(6, 532)
        Me.CrfSituacaoTxt.MaxLength = 6
        Me.CrfSituacaoTxt.Name = "CrfSituacaoTxt"
        Me.CrfSituacaoTxt.Size = New System.Drawing.Size(92, 20)
        Me.CrfSituacaoTxt.TabIndex = 51
        Me.CrfSituacaoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GerarCorridaConveniadaChk
        '
        Me.GerarCorridaConveniadaChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GerarCorridaConveniadaChk.AutoSize = True
        Me.GerarCorridaConveniadaChk.Location = New System.Drawing.Point(786, 505)
        Me.GerarCorridaConveniadaChk.Name = "GerarCorridaConveniadaChk"
        Me.GerarCorridaConveniadaChk.Size = New System.Drawing.Size(146, 17)
        Me.GerarCorridaConveniadaChk.TabIndex = 92
        Me.GerarCorridaConveniadaChk.TabStop = False
        Me.GerarCorridaConveniadaChk.Text = "Gerar corrida conveniada"
        Me.GerarCorridaConveniadaChk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GerarCorridaConveniadaChk.UseVisualStyleBackColor = True
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(454, 273)
        Me.DvwResumo.TabIndex = 0
        '
        'DvwDepositos
        '
        Me.DvwDepositos.AllowUserToOrderColumns = True
        Me.DvwDepositos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDepositos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDepositos.Location = New System.Drawing.Point(472, 12)
        Me.DvwDepositos.Name = "DvwDepositos"
        Me.DvwDepositos.Size = New System.Drawing.Size(460, 273)
        Me.DvwDepositos.TabIndex = 1
        '
        'ResumoBtn
        '
        Me.ResumoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResumoBtn.Location = New System.Drawing.Point(710, 501)
        Me.ResumoBtn.Name = "ResumoBtn"
        Me.ResumoBtn.Size = New System.Drawing.Size(70, 23)
        Me.ResumoBtn.TabIndex = 91
        Me.ResumoBtn.TabStop = False
        Me.ResumoBtn.Text = "Resumo"
        Me.ResumoBtn.UseVisualStyleBackColor = True
        '
        'DtDepositoDeLbl
        '
        Me.DtDepositoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoDeLbl.AutoSize = True
        Me.DtDepositoDeLbl.Location = New System.Drawing.Point(502, 428)
        Me.DtDepositoDeLbl.Name = "DtDepositoDeLbl"
        Me.DtDepositoDeLbl.Size = New System.Drawing.Size(131, 13)
        Me.DtDepositoDeLbl.TabIndex = 81
        Me.DtDepositoDeLbl.Text = "Depositado no período de"
        '
        'DtDepositoAteLbl
        '
        Me.DtDepositoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoAteLbl.AutoSize = True
        Me.DtDepositoAteLbl.Location = New System.Drawing.Point(740, 431)
        Me.DtDepositoAteLbl.Name = "DtDepositoAteLbl"
        Me.DtDepositoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.DtDepositoAteLbl.TabIndex = 83
        Me.DtDepositoAteLbl.Text = "a"
        '
        'DtDepositoAtePkr
        '
        Me.DtDepositoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DtDepositoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DtDepositoAtePkr.Location = New System.Drawing.Point(759, 425)
        Me.DtDepositoAtePkr.Name = "DtDepositoAtePkr"
        Me.DtDepositoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.DtDepositoAtePkr.TabIndex = 84
        '
        'PerfilCbx
        '
        Me.PerfilCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PerfilCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PerfilCbx.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PerfilCbx.FormattingEnabled = True
        Me.PerfilCbx.Location = New System.Drawing.Point(782, 257)
        Me.PerfilCbx.Name = "PerfilCbx"
        Me.PerfilCbx.Size = New System.Drawing.Size(150, 28)
        Me.PerfilCbx.TabIndex = 6
        '
        'PagamentoLbl
        '
        Me.PagamentoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoLbl.AutoSize = True
        Me.PagamentoLbl.Location = New System.Drawing.Point(743, 333)
        Me.PagamentoLbl.Name = "PagamentoLbl"
        Me.PagamentoLbl.Size = New System.Drawing.Size(86, 13)
        Me.PagamentoLbl.TabIndex = 75
        Me.PagamentoLbl.Text = "Data pagamento"
        '
        'PagamentoPkr
        '
        Me.PagamentoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PagamentoPkr.Location = New System.Drawing.Point(739, 347)
        Me.PagamentoPkr.Name = "PagamentoPkr"
        Me.PagamentoPkr.Size = New System.Drawing.Size(115, 20)
        Me.PagamentoPkr.TabIndex = 75
        '
        'PagamentoBtn
        '
        Me.PagamentoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoBtn.Location = New System.Drawing.Point(860, 345)
        Me.PagamentoBtn.Name = "PagamentoBtn"
        Me.PagamentoBtn.Size = New System.Drawing.Size(72, 23)
        Me.PagamentoBtn.TabIndex = 76
        Me.PagamentoBtn.Text = "Pagamento"
        Me.PagamentoBtn.UseVisualStyleBackColor = True
        '
        'VrBrutoTxt
        '
        Me.VrBrutoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrBrutoTxt.Location = New System.Drawing.Point(475, 307)
        Me.VrBrutoTxt.MaxLength = 10
        Me.VrBrutoTxt.Name = "VrBrutoTxt"
        Me.VrBrutoTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrBrutoTxt.TabIndex = 57
        Me.VrBrutoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrTaxaTxt
        '
        Me.VrTaxaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrTaxaTxt.Location = New System.Drawing.Point(541, 307)
        Me.VrTaxaTxt.MaxLength = 10
        Me.VrTaxaTxt.Name = "VrTaxaTxt"
        Me.VrTaxaTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrTaxaTxt.TabIndex = 59
        Me.VrTaxaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrLiquidoTxt
        '
        Me.VrLiquidoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrLiquidoTxt.Location = New System.Drawing.Point(860, 307)
        Me.VrLiquidoTxt.MaxLength = 10
        Me.VrLiquidoTxt.Name = "VrLiquidoTxt"
        Me.VrLiquidoTxt.Size = New System.Drawing.Size(72, 20)
        Me.VrLiquidoTxt.TabIndex = 69
        Me.VrLiquidoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrBrutoLbl
        '
        Me.VrBrutoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrBrutoLbl.AutoSize = True
        Me.VrBrutoLbl.Location = New System.Drawing.Point(503, 293)
        Me.VrBrutoLbl.Name = "VrBrutoLbl"
        Me.VrBrutoLbl.Size = New System.Drawing.Size(32, 13)
        Me.VrBrutoLbl.TabIndex = 56
        Me.VrBrutoLbl.Text = "Bruto"
        '
        'VrTaxaLbl
        '
        Me.VrTaxaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrTaxaLbl.AutoSize = True
        Me.VrTaxaLbl.Location = New System.Drawing.Point(570, 293)
        Me.VrTaxaLbl.Name = "VrTaxaLbl"
        Me.VrTaxaLbl.Size = New System.Drawing.Size(31, 13)
        Me.VrTaxaLbl.TabIndex = 58
        Me.VrTaxaLbl.Text = "Taxa"
        '
        'VrLiquidoLbl
        '
        Me.VrLiquidoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrLiquidoLbl.AutoSize = True
        Me.VrLiquidoLbl.Location = New System.Drawing.Point(889, 293)
        Me.VrLiquidoLbl.Name = "VrLiquidoLbl"
        Me.VrLiquidoLbl.Size = New System.Drawing.Size(43, 13)
        Me.VrLiquidoLbl.TabIndex = 68
        Me.VrLiquidoLbl.Text = "Líquido"
        '
        'PcTaxaLbl
        '
        Me.PcTaxaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PcTaxaLbl.AutoSize = True
        Me.PcTaxaLbl.Location = New System.Drawing.Point(629, 293)
        Me.PcTaxaLbl.Name = "PcTaxaLbl"
        Me.PcTaxaLbl.Size = New System.Drawing.Size(38, 13)
        Me.PcTaxaLbl.TabIndex = 60
        Me.PcTaxaLbl.Text = "% taxa"
        '
        'PcTaxaTxt
        '
        Me.PcTaxaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PcTaxaTxt.Location = New System.Drawing.Point(607, 307)
        Me.PcTaxaTxt.MaxLength = 10
        Me.PcTaxaTxt.Name = "PcTaxaTxt"
        Me.PcTaxaTxt.Size = New System.Drawing.Size(60, 20)
        Me.PcTaxaTxt.TabIndex = 61
        Me.PcTaxaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrCreditoContaLbl
        '
        Me.VrCreditoContaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrCreditoContaLbl.AutoSize = True
        Me.VrCreditoContaLbl.Location = New System.Drawing.Point(476, 333)
        Me.VrCreditoContaLbl.Name = "VrCreditoContaLbl"
        Me.VrCreditoContaLbl.Size = New System.Drawing.Size(59, 13)
        Me.VrCreditoContaLbl.TabIndex = 70
        Me.VrCreditoContaLbl.Text = "Créd.conta"
        '
        'VrCreditoContaTxt
        '
        Me.VrCreditoContaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrCreditoContaTxt.Location = New System.Drawing.Point(475, 347)
        Me.VrCreditoContaTxt.MaxLength = 10
        Me.VrCreditoContaTxt.Name = "VrCreditoContaTxt"
        Me.VrCreditoContaTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrCreditoContaTxt.TabIndex = 70
        Me.VrCreditoContaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrDinheiroLbl
        '
        Me.VrDinheiroLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDinheiroLbl.AutoSize = True
        Me.VrDinheiroLbl.Location = New System.Drawing.Point(555, 333)
        Me.VrDinheiroLbl.Name = "VrDinheiroLbl"
        Me.VrDinheiroLbl.Size = New System.Drawing.Size(46, 13)
        Me.VrDinheiroLbl.TabIndex = 71
        Me.VrDinheiroLbl.Text = "Dinheiro"
        '
        'VrDinheiroTxt
        '
        Me.VrDinheiroTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDinheiroTxt.Location = New System.Drawing.Point(541, 347)
        Me.VrDinheiroTxt.MaxLength = 10
        Me.VrDinheiroTxt.Name = "VrDinheiroTxt"
        Me.VrDinheiroTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrDinheiroTxt.TabIndex = 71
        Me.VrDinheiroTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrChequeLbl
        '
        Me.VrChequeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrChequeLbl.AutoSize = True
        Me.VrChequeLbl.Location = New System.Drawing.Point(607, 333)
        Me.VrChequeLbl.Name = "VrChequeLbl"
        Me.VrChequeLbl.Size = New System.Drawing.Size(44, 13)
        Me.VrChequeLbl.TabIndex = 72
        Me.VrChequeLbl.Text = "Cheque"
        '
        'VrChequeTxt
        '
        Me.VrChequeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrChequeTxt.Location = New System.Drawing.Point(607, 347)
        Me.VrChequeTxt.MaxLength = 10
        Me.VrChequeTxt.Name = "VrChequeTxt"
        Me.VrChequeTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrChequeTxt.TabIndex = 72
        Me.VrChequeTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrMensalidadeLbl
        '
        Me.VrMensalidadeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrMensalidadeLbl.AutoSize = True
        Me.VrMensalidadeLbl.Location = New System.Drawing.Point(666, 333)
        Me.VrMensalidadeLbl.Name = "VrMensalidadeLbl"
        Me.VrMensalidadeLbl.Size = New System.Drawing.Size(67, 13)
        Me.VrMensalidadeLbl.TabIndex = 73
        Me.VrMensalidadeLbl.Text = "Mensalidade"
        '
        'VrMensalidadeTxt
        '
        Me.VrMensalidadeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrMensalidadeTxt.Location = New System.Drawing.Point(673, 347)
        Me.VrMensalidadeTxt.MaxLength = 10
        Me.VrMensalidadeTxt.Name = "VrMensalidadeTxt"
        Me.VrMensalidadeTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrMensalidadeTxt.TabIndex = 73
        Me.VrMensalidadeTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrDescontoLbl
        '
        Me.VrDescontoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDescontoLbl.AutoSize = True
        Me.VrDescontoLbl.Location = New System.Drawing.Point(680, 293)
        Me.VrDescontoLbl.Name = "VrDescontoLbl"
        Me.VrDescontoLbl.Size = New System.Drawing.Size(53, 13)
        Me.VrDescontoLbl.TabIndex = 62
        Me.VrDescontoLbl.Text = "Desconto"
        '
        'VrDescontoTxt
        '
        Me.VrDescontoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrDescontoTxt.Location = New System.Drawing.Point(673, 307)
        Me.VrDescontoTxt.MaxLength = 10
        Me.VrDescontoTxt.Name = "VrDescontoTxt"
        Me.VrDescontoTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrDescontoTxt.TabIndex = 63
        Me.VrDescontoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrAcrescimoLbl
        '
        Me.VrAcrescimoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrAcrescimoLbl.AutoSize = True
        Me.VrAcrescimoLbl.Location = New System.Drawing.Point(743, 293)
        Me.VrAcrescimoLbl.Name = "VrAcrescimoLbl"
        Me.VrAcrescimoLbl.Size = New System.Drawing.Size(56, 13)
        Me.VrAcrescimoLbl.TabIndex = 64
        Me.VrAcrescimoLbl.Text = "Acréscimo"
        '
        'VrAcrescimoTxt
        '
        Me.VrAcrescimoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrAcrescimoTxt.Location = New System.Drawing.Point(739, 307)
        Me.VrAcrescimoTxt.MaxLength = 10
        Me.VrAcrescimoTxt.Name = "VrAcrescimoTxt"
        Me.VrAcrescimoTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrAcrescimoTxt.TabIndex = 65
        Me.VrAcrescimoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrIrrfLbl
        '
        Me.VrIrrfLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrIrrfLbl.AutoSize = True
        Me.VrIrrfLbl.Location = New System.Drawing.Point(822, 293)
        Me.VrIrrfLbl.Name = "VrIrrfLbl"
        Me.VrIrrfLbl.Size = New System.Drawing.Size(32, 13)
        Me.VrIrrfLbl.TabIndex = 66
        Me.VrIrrfLbl.Text = "IRRF"
        '
        'VrIrrfTxt
        '
        Me.VrIrrfTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrIrrfTxt.Location = New System.Drawing.Point(805, 307)
        Me.VrIrrfTxt.MaxLength = 10
        Me.VrIrrfTxt.Name = "VrIrrfTxt"
        Me.VrIrrfTxt.Size = New System.Drawing.Size(49, 20)
        Me.VrIrrfTxt.TabIndex = 67
        Me.VrIrrfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrBoletoLbl
        '
        Me.VrBoletoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrBoletoLbl.AutoSize = True
        Me.VrBoletoLbl.Location = New System.Drawing.Point(630, 402)
        Me.VrBoletoLbl.Name = "VrBoletoLbl"
        Me.VrBoletoLbl.Size = New System.Drawing.Size(37, 13)
        Me.VrBoletoLbl.TabIndex = 74
        Me.VrBoletoLbl.Text = "Boleto"
        '
        'VrBoletoTxt
        '
        Me.VrBoletoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrBoletoTxt.Location = New System.Drawing.Point(673, 399)
        Me.VrBoletoTxt.MaxLength = 10
        Me.VrBoletoTxt.Name = "VrBoletoTxt"
        Me.VrBoletoTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrBoletoTxt.TabIndex = 74
        Me.VrBoletoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StatusPagamentoTxt
        '
        Me.StatusPagamentoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusPagamentoTxt.Location = New System.Drawing.Point(475, 373)
        Me.StatusPagamentoTxt.MaxLength = 10
        Me.StatusPagamentoTxt.Name = "StatusPagamentoTxt"
        Me.StatusPagamentoTxt.Size = New System.Drawing.Size(457, 20)
        Me.StatusPagamentoTxt.TabIndex = 119
        Me.StatusPagamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'SemImagemBtn
        '
        Me.SemImagemBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SemImagemBtn.Location = New System.Drawing.Point(378, 501)
        Me.SemImagemBtn.Name = "SemImagemBtn"
        Me.SemImagemBtn.Size = New System.Drawing.Size(88, 23)
        Me.SemImagemBtn.TabIndex = 51
        Me.SemImagemBtn.TabStop = False
        Me.SemImagemBtn.Text = "&3-SEM imagem"
        Me.SemImagemBtn.UseVisualStyleBackColor = True
        '
        'FRMDPTI3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(944, 561)
        Me.Controls.Add(Me.SemImagemBtn)
        Me.Controls.Add(Me.StatusPagamentoTxt)
        Me.Controls.Add(Me.VrBoletoLbl)
        Me.Controls.Add(Me.VrBoletoTxt)
        Me.Controls.Add(Me.VrIrrfLbl)
        Me.Controls.Add(Me.VrIrrfTxt)
        Me.Controls.Add(Me.VrAcrescimoLbl)
        Me.Controls.Add(Me.VrAcrescimoTxt)
        Me.Controls.Add(Me.VrDescontoLbl)
        Me.Controls.Add(Me.VrDescontoTxt)
        Me.Controls.Add(Me.VrMensalidadeLbl)
        Me.Controls.Add(Me.VrMensalidadeTxt)
        Me.Controls.Add(Me.VrChequeLbl)
        Me.Controls.Add(Me.VrChequeTxt)
        Me.Controls.Add(Me.VrDinheiroLbl)
        Me.Controls.Add(Me.VrDinheiroTxt)
        Me.Controls.Add(Me.VrCreditoContaLbl)
        Me.Controls.Add(Me.VrCreditoContaTxt)
        Me.Controls.Add(Me.PcTaxaLbl)
        Me.Controls.Add(Me.PcTaxaTxt)
        Me.Controls.Add(Me.VrLiquidoLbl)
        Me.Controls.Add(Me.VrTaxaLbl)
        Me.Controls.Add(Me.VrBrutoLbl)
        Me.Controls.Add(Me.VrLiquidoTxt)
        Me.Controls.Add(Me.VrTaxaTxt)
        Me.Controls.Add(Me.VrBrutoTxt)
        Me.Controls.Add(Me.PagamentoLbl)
        Me.Controls.Add(Me.PagamentoPkr)
        Me.Controls.Add(Me.PagamentoBtn)
        Me.Controls.Add(Me.PerfilCbx)
        Me.Controls.Add(Me.DtDepositoAtePkr)
        Me.Controls.Add(Me.DtDepositoAteLbl)
        Me.Controls.Add(Me.DtDepositoDeLbl)
        Me.Controls.Add(Me.ResumoBtn)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.GerarCorridaConveniadaChk)
        Me.Controls.Add(Me.CrfSituacaoTxt)
        Me.Controls.Add(Me.QrusTxt)
        Me.Controls.Add(Me.TpDepositanteCbx)
        Me.Controls.Add(Me.DepositanteTxt)
        Me.Controls.Add(Me.NomeDepositanteTxt)
        Me.Controls.Add(Me.DtDepositoDePkr)
        Me.Controls.Add(Me.DvwRecibos)
        Me.Controls.Add(Me.RecibosBtn)
        Me.Controls.Add(Me.VoucherFisicoTxt)
        Me.Controls.Add(Me.DesconsiderarImagemBtn)
        Me.Controls.Add(Me.AlterarFormaPagtoBtn)
        Me.Controls.Add(Me.EmailBtn)
        Me.Controls.Add(Me.CrfFormaPagtoCbx)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CrfFaturaTxt)
        Me.Controls.Add(Me.GirarBtn)
        Me.Controls.Add(Me.SalvarBtn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CrfDepositoTxt)
        Me.Controls.Add(Me.ImagensEvraVexBtn)
        Me.Controls.Add(Me.ImagensPastaLocalBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CrfPrestadorTxt)
        Me.Controls.Add(Me.DvwCorridas)
        Me.Controls.Add(Me.CrfVoucherLbl)
        Me.Controls.Add(Me.CrfVoucherTxt)
        Me.Controls.Add(Me.CrfExtra2Txt)
        Me.Controls.Add(Me.CrfExtra1Txt)
        Me.Controls.Add(Me.CrfTipoQruTxt)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.CldNomeTxt)
        Me.Controls.Add(Me.CrfKmTotalTxt)
        Me.Controls.Add(Me.CrfExtraLbl)
        Me.Controls.Add(Me.CrfDestinoTxt)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.CrfOrigemTxt)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.CrfUsuarioTxt)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.CrfCcTxt)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.CrfMatriculaTxt)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.CrfTerminoTxt)
        Me.Controls.Add(Me.CrfMatriculaLbl)
        Me.Controls.Add(Me.CrfInicioTxt)
        Me.Controls.Add(Me.CrfCcLbl)
        Me.Controls.Add(Me.CrfDataTxt)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.CrfPrefixoTxt)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.CrfQruTxt)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.CrfVrCorridaTxt)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.CrfContratoTxt)
        Me.Controls.Add(Me.DvwDepositos)
        Me.Controls.Add(Me.BoletoPbx)
        Me.Name = "FRMDPTI3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDPTI3 - Liberação por imagem"
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwRecibos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
