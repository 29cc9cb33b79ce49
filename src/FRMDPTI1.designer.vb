Partial Class FRMDPTI1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DepositoLbl = New System.Windows.Forms.Label()
        Me.DepositoTxt = New System.Windows.Forms.TextBox()
        Me.DepositoTbc = New System.Windows.Forms.TabControl()
        Me.DadosTpg = New System.Windows.Forms.TabPage()
        Me.DvwImagens = New System.Windows.Forms.DataGridView()
        Me.BoletoBrw = New System.Windows.Forms.WebBrowser()
        Me.BoletoPbx = New System.Windows.Forms.PictureBox()
        Me.RetirarBoletoDeRdBtn = New System.Windows.Forms.Button()
        Me.VrSaldoRdTxt = New System.Windows.Forms.TextBox()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.DvwDepositos = New System.Windows.Forms.DataGridView()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.UnidadeTxt = New System.Windows.Forms.TextBox()
        Me.BoletoPnl = New System.Windows.Forms.Panel()
        Me.ContratoCbx = New System.Windows.Forms.ComboBox()
        Me.CrfVoucherLbl = New System.Windows.Forms.Label()
        Me.CrfVoucherTxt = New System.Windows.Forms.TextBox()
        Me.CrfExtra2Txt = New System.Windows.Forms.TextBox()
        Me.CrfExtra1Txt = New System.Windows.Forms.TextBox()
        Me.CrfTipoQruTxt = New System.Windows.Forms.TextBox()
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
        Me.BoletoLbl = New System.Windows.Forms.Label()
        Me.CrfExtraLbl = New System.Windows.Forms.Label()
        Me.DepositoPnl = New System.Windows.Forms.Panel()
        Me.PerfilDiferenciadoChk = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.FaturaVencimentoTxt = New System.Windows.Forms.TextBox()
        Me.IdImagemTxt = New System.Windows.Forms.TextBox()
        Me.IdImagemLbl = New System.Windows.Forms.Label()
        Me.BoletosImagensTxt = New System.Windows.Forms.TextBox()
        Me.ValorImagemBtn = New System.Windows.Forms.Button()
        Me.ValorImagemTxt = New System.Windows.Forms.TextBox()
        Me.ValorImagemLbl = New System.Windows.Forms.Label()
        Me.BoletosImagensBtn = New System.Windows.Forms.Button()
        Me.BoletosUploadBtn = New System.Windows.Forms.Button()
        Me.CreditarDebitarGbx = New System.Windows.Forms.GroupBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CreditarDebitarCbx = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.CreditarDebitarBtn = New System.Windows.Forms.Button()
        Me.CreditarDebitarTxt = New System.Windows.Forms.TextBox()
        Me.CreditarDebitarPkr = New System.Windows.Forms.DateTimePicker()
        Me.LiberarPagamentoRdBtn = New System.Windows.Forms.Button()
        Me.DptEmpresaTxt = New System.Windows.Forms.TextBox()
        Me.SituacaoTxt = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.DtVencimentoLbl = New System.Windows.Forms.Label()
        Me.DtVencimentoTxt = New System.Windows.Forms.TextBox()
        Me.TpDepositanteCbx = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.DptMatriculaTxt = New System.Windows.Forms.TextBox()
        Me.DtHrUsuarioAltTxt = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.FaturaVrLiquidoLbl = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FaturaVrLiquidoTxt = New System.Windows.Forms.TextBox()
        Me.FaturaRecebidaEmTxt = New System.Windows.Forms.TextBox()
        Me.FaturaEmitidaEmTxt = New System.Windows.Forms.TextBox()
        Me.FaturaNumeroTxt = New System.Windows.Forms.TextBox()
        Me.AcumuladoGbx = New System.Windows.Forms.GroupBox()
        Me.TxWappaTxt = New System.Windows.Forms.TextBox()
        Me.TxBoletosTxt = New System.Windows.Forms.TextBox()
        Me.VrBrutoTxt = New System.Windows.Forms.TextBox()
        Me.VrDepositoLbl = New System.Windows.Forms.Label()
        Me.VrWappaTxt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.WappaLbl = New System.Windows.Forms.Label()
        Me.VrBrutoLbl = New System.Windows.Forms.Label()
        Me.VrDepositoTxt = New System.Windows.Forms.TextBox()
        Me.QtBoletosTxt = New System.Windows.Forms.TextBox()
        Me.VrBoletosTxt = New System.Windows.Forms.TextBox()
        Me.QtWappaTxt = New System.Windows.Forms.TextBox()
        Me.InformadoGbx = New System.Windows.Forms.GroupBox()
        Me.VrBrutoInfTxt = New System.Windows.Forms.TextBox()
        Me.PcBoletosLbl = New System.Windows.Forms.Label()
        Me.PcBoletosTxt = New System.Windows.Forms.TextBox()
        Me.VrWappaInfTxt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.WappaInfLbl = New System.Windows.Forms.Label()
        Me.VrBrutoInfLbl = New System.Windows.Forms.Label()
        Me.VrDepositoInfTxt = New System.Windows.Forms.TextBox()
        Me.QtBoletosInfTxt = New System.Windows.Forms.TextBox()
        Me.VrBoletosInfTxt = New System.Windows.Forms.TextBox()
        Me.QtWappaInfTxt = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.DptNomeTxt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DtDepositoTxt = New System.Windows.Forms.TextBox()
        Me.TpDepositanteLbl = New System.Windows.Forms.Label()
        Me.DepositanteTxt = New System.Windows.Forms.TextBox()
        Me.DvwDepositantes = New System.Windows.Forms.DataGridView()
        Me.DvwBoletos = New System.Windows.Forms.DataGridView()
        Me.FaturamentoTpg = New System.Windows.Forms.TabPage()
        Me.IndicarNumeroDaFaturaASerGeradaChk = New System.Windows.Forms.CheckBox()
        Me.DesmarcarCCsBtn = New System.Windows.Forms.Button()
        Me.MarcarCCsBtn = New System.Windows.Forms.Button()
        Me.FaturarApenasOsBoletosSelecionadosChk = New System.Windows.Forms.CheckBox()
        Me.DmcTxCorridaCliTxt = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.EmpresaFtrCbx = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.AlterarUsuarioLbl = New System.Windows.Forms.Label()
        Me.AlterarUsuarioTxt = New System.Windows.Forms.TextBox()
        Me.AlterarMatriculaLbl = New System.Windows.Forms.Label()
        Me.AlterarMatriculaTxt = New System.Windows.Forms.TextBox()
        Me.CldContratoTxt = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.CldTributosTxt = New System.Windows.Forms.TextBox()
        Me.CldTipoDePrazoLbl = New System.Windows.Forms.Label()
        Me.CldDiasDePrazoTxt = New System.Windows.Forms.TextBox()
        Me.CldDiaDeCorteTxt = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.CldObsVencimentoTxt = New System.Windows.Forms.TextBox()
        Me.CldPreviaChk = New System.Windows.Forms.CheckBox()
        Me.DiaDeCorteCbx = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.FechamentoCbx = New System.Windows.Forms.ComboBox()
        Me.AlterarCcLbl = New System.Windows.Forms.Label()
        Me.AlterarCcTxt = New System.Windows.Forms.TextBox()
        Me.CldObsTxt = New System.Windows.Forms.TextBox()
        Me.DvwResumoBoletos = New System.Windows.Forms.DataGridView()
        Me.DvwResumoCc = New System.Windows.Forms.DataGridView()
        Me.TotalizarPorBtn = New System.Windows.Forms.Button()
        Me.FaturarAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.FaturarDePkr = New System.Windows.Forms.DateTimePicker()
        Me.TotalizarPorLbl = New System.Windows.Forms.Label()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.ImpressaoTpg = New System.Windows.Forms.TabPage()
        Me.ImpressaoBrw = New System.Windows.Forms.WebBrowser()
        Me.EletronicoTpg = New System.Windows.Forms.TabPage()
        Me.EletronicoEmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.EletronicoEmpresaLbl = New System.Windows.Forms.Label()
        Me.EletronicoPerfilLbl = New System.Windows.Forms.Label()
        Me.EletronicoPerfilCbx = New System.Windows.Forms.ComboBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.UnidadesRdb = New System.Windows.Forms.RadioButton()
        Me.EletronicoContratosLbl = New System.Windows.Forms.Label()
        Me.EletronicoContratosTxt = New System.Windows.Forms.TextBox()
        Me.EletronicoBoletoChk = New System.Windows.Forms.CheckBox()
        Me.EletronicoBoletoAvulsoChk = New System.Windows.Forms.CheckBox()
        Me.EletronicoBoletoEletronicoChk = New System.Windows.Forms.CheckBox()
        Me.EletronicoPrefixosLbl = New System.Windows.Forms.Label()
        Me.EletronicoPrefixosTxt = New System.Windows.Forms.TextBox()
        Me.EletronicoCorridasTxt = New System.Windows.Forms.TextBox()
        Me.EletronicoPagarEmLbl = New System.Windows.Forms.Label()
        Me.EletronicoPagarEmPkr = New System.Windows.Forms.DateTimePicker()
        Me.EletronicoDepositarBtn = New System.Windows.Forms.Button()
        Me.EletronicoPesquisarBtn = New System.Windows.Forms.Button()
        Me.EletronicoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.EletronicoAteLbl = New System.Windows.Forms.Label()
        Me.EletronicoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.EletronicoResumoTxt = New System.Windows.Forms.TextBox()
        Me.EletronicoDeLbl = New System.Windows.Forms.Label()
        Me.DvwEletronicoResumo = New System.Windows.Forms.DataGridView()
        Me.DvwEletronicoCorridas = New System.Windows.Forms.DataGridView()
        Me.DepositoPesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.NovoBoletoBtn = New System.Windows.Forms.Button()
        Me.ReciboBtn = New System.Windows.Forms.Button()
        Me.PagarReceberBtn = New System.Windows.Forms.Button()
        Me.FaturarPnl = New System.Windows.Forms.Panel()
        Me.ConferenciaBtn = New System.Windows.Forms.Button()
        Me.VencimentoLbl = New System.Windows.Forms.Label()
        Me.DbtVencimentoPkr = New System.Windows.Forms.DateTimePicker()
        Me.GerarFaturaBtn = New System.Windows.Forms.Button()
        Me.NaoFaturarBoletoBtn = New System.Windows.Forms.Button()
        Me.FaturarBoletoBtn = New System.Windows.Forms.Button()
        Me.PrefixoConveniadaTxt = New System.Windows.Forms.TextBox()
        Me.PrefixoConveniadaDataCbx = New System.Windows.Forms.ComboBox()
        Me.AuditarBtn = New System.Windows.Forms.Button()
        Me.ArquivoOfd = New System.Windows.Forms.OpenFileDialog()
        Me.PastaDestinoLbl = New System.Windows.Forms.Label()
        Me.PastaDestinoTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarDesdePkr = New System.Windows.Forms.DateTimePicker()
        Me.EnviarEmailAoClicarChk = New System.Windows.Forms.CheckBox()
        Me.QruDaConveniadaChk = New System.Windows.Forms.CheckBox()
        Me.DepositoTbc.SuspendLayout()
        Me.DadosTpg.SuspendLayout()
        CType(Me.DvwImagens, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BoletoPnl.SuspendLayout()
        Me.DepositoPnl.SuspendLayout()
        Me.CreditarDebitarGbx.SuspendLayout()
        Me.AcumuladoGbx.SuspendLayout()
        Me.InformadoGbx.SuspendLayout()
        CType(Me.DvwDepositantes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FaturamentoTpg.SuspendLayout()
        CType(Me.DvwResumoBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumoCc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImpressaoTpg.SuspendLayout()
        Me.EletronicoTpg.SuspendLayout()
        CType(Me.DvwEletronicoResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwEletronicoCorridas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FaturarPnl.SuspendLayout()
        Me.SuspendLayout()
        '
        'DepositoLbl
        '
        Me.DepositoLbl.AutoSize = True
        Me.DepositoLbl.Location = New System.Drawing.Point(12, 15)
        Me.DepositoLbl.Name = "DepositoLbl"
        Me.DepositoLbl.Size = New System.Drawing.Size(130, 13)
        Me.DepositoLbl.TabIndex = 0
        Me.DepositoLbl.Text = "RD número (0 para novo):"
        '
        'DepositoTxt
        '
        Me.DepositoTxt.Location = New System.Drawing.Point(148, 12)
        Me.DepositoTxt.MaxLength = 6
        Me.DepositoTxt.Name = "DepositoTxt"
        Me.DepositoTxt.Size = New System.Drawing.Size(100, 20)
        Me.DepositoTxt.TabIndex = 0
        '
        'DepositoTbc
        '
        Me.DepositoTbc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DepositoTbc.Controls.Add(Me.DadosTpg)
        Me.DepositoTbc.Controls.Add(Me.FaturamentoTpg)
        Me.DepositoTbc.Controls.Add(Me.ImpressaoTpg)
        Me.DepositoTbc.Controls.Add(Me.EletronicoTpg)
        Me.DepositoTbc.Location = New System.Drawing.Point(-4, 38)
        Me.DepositoTbc.Name = "DepositoTbc"
        Me.DepositoTbc.SelectedIndex = 0
        Me.DepositoTbc.Size = New System.Drawing.Size(1346, 537)
        Me.DepositoTbc.TabIndex = 1
        '
        'DadosTpg
        '
        Me.DadosTpg.Controls.Add(Me.DvwImagens)
        Me.DadosTpg.Controls.Add(Me.BoletoBrw)
        Me.DadosTpg.Controls.Add(Me.BoletoPbx)
        Me.DadosTpg.Controls.Add(Me.RetirarBoletoDeRdBtn)
        Me.DadosTpg.Controls.Add(Me.VrSaldoRdTxt)
        Me.DadosTpg.Controls.Add(Me.DvwLancamentos)
        Me.DadosTpg.Controls.Add(Me.DvwDepositos)
        Me.DadosTpg.Controls.Add(Me.Label35)
        Me.DadosTpg.Controls.Add(Me.UnidadeTxt)
        Me.DadosTpg.Controls.Add(Me.BoletoPnl)
        Me.DadosTpg.Controls.Add(Me.DepositoPnl)
        Me.DadosTpg.Controls.Add(Me.DvwDepositantes)
        Me.DadosTpg.Controls.Add(Me.DvwBoletos)
        Me.DadosTpg.Location = New System.Drawing.Point(4, 22)
        Me.DadosTpg.Name = "DadosTpg"
        Me.DadosTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.DadosTpg.Size = New System.Drawing.Size(1338, 511)
        Me.DadosTpg.TabIndex = 0
        Me.DadosTpg.Text = "Dados do depósito"
        Me.DadosTpg.UseVisualStyleBackColor = True
        '
        'DvwImagens
        '
        Me.DvwImagens.AllowUserToOrderColumns = True
        Me.DvwImagens.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwImagens.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwImagens.Location = New System.Drawing.Point(410, 479)
        Me.DvwImagens.Name = "DvwImagens"
        Me.DvwImagens.Size = New System.Drawing.Size(65, 23)
        Me.DvwImagens.TabIndex = 120
        '
        'BoletoBrw
        '
        Me.BoletoBrw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoletoBrw.Location = New System.Drawing.Point(694, 479)
        Me.BoletoBrw.MinimumSize = New System.Drawing.Size(20, 20)
        Me.BoletoBrw.Name = "BoletoBrw"
        Me.BoletoBrw.Size = New System.Drawing.Size(65, 23)
        Me.BoletoBrw.TabIndex = 119
        Me.BoletoBrw.Visible = False
        '
        'BoletoPbx
        '
        Me.BoletoPbx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoletoPbx.Location = New System.Drawing.Point(623, 479)
        Me.BoletoPbx.Name = "BoletoPbx"
        Me.BoletoPbx.Size = New System.Drawing.Size(65, 23)
        Me.BoletoPbx.TabIndex = 118
        Me.BoletoPbx.TabStop = False
        Me.BoletoPbx.Visible = False
        '
        'RetirarBoletoDeRdBtn
        '
        Me.RetirarBoletoDeRdBtn.Location = New System.Drawing.Point(925, 189)
        Me.RetirarBoletoDeRdBtn.Name = "RetirarBoletoDeRdBtn"
        Me.RetirarBoletoDeRdBtn.Size = New System.Drawing.Size(95, 23)
        Me.RetirarBoletoDeRdBtn.TabIndex = 117
        Me.RetirarBoletoDeRdBtn.Text = "&9-Retirar boletos"
        Me.RetirarBoletoDeRdBtn.UseVisualStyleBackColor = True
        '
        'VrSaldoRdTxt
        '
        Me.VrSaldoRdTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VrSaldoRdTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrSaldoRdTxt.Location = New System.Drawing.Point(1216, 479)
        Me.VrSaldoRdTxt.Name = "VrSaldoRdTxt"
        Me.VrSaldoRdTxt.Size = New System.Drawing.Size(116, 26)
        Me.VrSaldoRdTxt.TabIndex = 59
        Me.VrSaldoRdTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(410, 218)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(922, 255)
        Me.DvwLancamentos.TabIndex = 58
        '
        'DvwDepositos
        '
        Me.DvwDepositos.AllowUserToOrderColumns = True
        Me.DvwDepositos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDepositos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDepositos.Location = New System.Drawing.Point(481, 479)
        Me.DvwDepositos.Name = "DvwDepositos"
        Me.DvwDepositos.Size = New System.Drawing.Size(65, 23)
        Me.DvwDepositos.TabIndex = 1
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ForeColor = System.Drawing.Color.Red
        Me.Label35.Location = New System.Drawing.Point(421, 221)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(78, 13)
        Me.Label35.TabIndex = 57
        Me.Label35.Text = "Matrícula unid:"
        Me.Label35.Visible = False
        '
        'UnidadeTxt
        '
        Me.UnidadeTxt.Enabled = False
        Me.UnidadeTxt.Location = New System.Drawing.Point(505, 218)
        Me.UnidadeTxt.MaxLength = 5
        Me.UnidadeTxt.Name = "UnidadeTxt"
        Me.UnidadeTxt.ReadOnly = True
        Me.UnidadeTxt.Size = New System.Drawing.Size(60, 20)
        Me.UnidadeTxt.TabIndex = 57
        Me.UnidadeTxt.TabStop = False
        Me.UnidadeTxt.Visible = False
        '
        'BoletoPnl
        '
        Me.BoletoPnl.Controls.Add(Me.ContratoCbx)
        Me.BoletoPnl.Controls.Add(Me.CrfVoucherLbl)
        Me.BoletoPnl.Controls.Add(Me.CrfVoucherTxt)
        Me.BoletoPnl.Controls.Add(Me.CrfExtra2Txt)
        Me.BoletoPnl.Controls.Add(Me.CrfExtra1Txt)
        Me.BoletoPnl.Controls.Add(Me.CrfTipoQruTxt)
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
        Me.BoletoPnl.Controls.Add(Me.BoletoLbl)
        Me.BoletoPnl.Controls.Add(Me.CrfExtraLbl)
        Me.BoletoPnl.Location = New System.Drawing.Point(410, 0)
        Me.BoletoPnl.Name = "BoletoPnl"
        Me.BoletoPnl.Size = New System.Drawing.Size(466, 212)
        Me.BoletoPnl.TabIndex = 26
        '
        'ContratoCbx
        '
        Me.ContratoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContratoCbx.ForeColor = System.Drawing.Color.Blue
        Me.ContratoCbx.FormattingEnabled = True
        Me.ContratoCbx.Location = New System.Drawing.Point(167, 84)
        Me.ContratoCbx.Name = "ContratoCbx"
        Me.ContratoCbx.Size = New System.Drawing.Size(205, 21)
        Me.ContratoCbx.TabIndex = 6
        Me.ContratoCbx.Visible = False
        '
        'CrfVoucherLbl
        '
        Me.CrfVoucherLbl.AutoSize = True
        Me.CrfVoucherLbl.Location = New System.Drawing.Point(53, 42)
        Me.CrfVoucherLbl.Name = "CrfVoucherLbl"
        Me.CrfVoucherLbl.Size = New System.Drawing.Size(36, 13)
        Me.CrfVoucherLbl.TabIndex = 12
        Me.CrfVoucherLbl.Text = "boleto"
        '
        'CrfVoucherTxt
        '
        Me.CrfVoucherTxt.Location = New System.Drawing.Point(3, 59)
        Me.CrfVoucherTxt.MaxLength = 14
        Me.CrfVoucherTxt.Name = "CrfVoucherTxt"
        Me.CrfVoucherTxt.Size = New System.Drawing.Size(86, 20)
        Me.CrfVoucherTxt.TabIndex = 13
        Me.CrfVoucherTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfExtra2Txt
        '
        Me.CrfExtra2Txt.Location = New System.Drawing.Point(279, 189)
        Me.CrfExtra2Txt.MaxLength = 100
        Me.CrfExtra2Txt.Name = "CrfExtra2Txt"
        Me.CrfExtra2Txt.Size = New System.Drawing.Size(178, 20)
        Me.CrfExtra2Txt.TabIndex = 36
        '
        'CrfExtra1Txt
        '
        Me.CrfExtra1Txt.Location = New System.Drawing.Point(95, 189)
        Me.CrfExtra1Txt.MaxLength = 100
        Me.CrfExtra1Txt.Name = "CrfExtra1Txt"
        Me.CrfExtra1Txt.Size = New System.Drawing.Size(178, 20)
        Me.CrfExtra1Txt.TabIndex = 35
        '
        'CrfTipoQruTxt
        '
        Me.CrfTipoQruTxt.Location = New System.Drawing.Point(397, 0)
        Me.CrfTipoQruTxt.MaxLength = 11
        Me.CrfTipoQruTxt.Name = "CrfTipoQruTxt"
        Me.CrfTipoQruTxt.Size = New System.Drawing.Size(22, 20)
        Me.CrfTipoQruTxt.TabIndex = 10
        Me.CrfTipoQruTxt.Visible = False
        '
        'EmitenteCbx
        '
        Me.EmitenteCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmitenteCbx.FormattingEnabled = True
        Me.EmitenteCbx.Location = New System.Drawing.Point(3, 19)
        Me.EmitenteCbx.Name = "EmitenteCbx"
        Me.EmitenteCbx.Size = New System.Drawing.Size(100, 21)
        Me.EmitenteCbx.TabIndex = 1
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 3)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(48, 13)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Emitente"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(266, 42)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(22, 13)
        Me.Label31.TabIndex = 20
        Me.Label31.Text = "Km"
        '
        'CrfKmTotalTxt
        '
        Me.CrfKmTotalTxt.Location = New System.Drawing.Point(256, 59)
        Me.CrfKmTotalTxt.MaxLength = 5
        Me.CrfKmTotalTxt.Name = "CrfKmTotalTxt"
        Me.CrfKmTotalTxt.Size = New System.Drawing.Size(32, 20)
        Me.CrfKmTotalTxt.TabIndex = 21
        Me.CrfKmTotalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfDestinoTxt
        '
        Me.CrfDestinoTxt.Location = New System.Drawing.Point(95, 163)
        Me.CrfDestinoTxt.MaxLength = 80
        Me.CrfDestinoTxt.Name = "CrfDestinoTxt"
        Me.CrfDestinoTxt.Size = New System.Drawing.Size(362, 20)
        Me.CrfDestinoTxt.TabIndex = 33
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(3, 114)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(43, 13)
        Me.Label30.TabIndex = 28
        Me.Label30.Text = "Usuário"
        '
        'CrfOrigemTxt
        '
        Me.CrfOrigemTxt.Location = New System.Drawing.Point(95, 137)
        Me.CrfOrigemTxt.MaxLength = 80
        Me.CrfOrigemTxt.Name = "CrfOrigemTxt"
        Me.CrfOrigemTxt.Size = New System.Drawing.Size(362, 20)
        Me.CrfOrigemTxt.TabIndex = 31
        '
        'CrfUsuarioTxt
        '
        Me.CrfUsuarioTxt.Location = New System.Drawing.Point(95, 111)
        Me.CrfUsuarioTxt.MaxLength = 60
        Me.CrfUsuarioTxt.Name = "CrfUsuarioTxt"
        Me.CrfUsuarioTxt.Size = New System.Drawing.Size(362, 20)
        Me.CrfUsuarioTxt.TabIndex = 29
        '
        'CldNomeTxt
        '
        Me.CldNomeTxt.Location = New System.Drawing.Point(95, 85)
        Me.CldNomeTxt.MaxLength = 60
        Me.CldNomeTxt.Name = "CldNomeTxt"
        Me.CldNomeTxt.Size = New System.Drawing.Size(362, 20)
        Me.CldNomeTxt.TabIndex = 27
        '
        'CrfCcTxt
        '
        Me.CrfCcTxt.Location = New System.Drawing.Point(378, 59)
        Me.CrfCcTxt.MaxLength = 25
        Me.CrfCcTxt.Name = "CrfCcTxt"
        Me.CrfCcTxt.Size = New System.Drawing.Size(79, 20)
        Me.CrfCcTxt.TabIndex = 25
        '
        'CrfMatriculaTxt
        '
        Me.CrfMatriculaTxt.Location = New System.Drawing.Point(294, 59)
        Me.CrfMatriculaTxt.MaxLength = 25
        Me.CrfMatriculaTxt.Name = "CrfMatriculaTxt"
        Me.CrfMatriculaTxt.Size = New System.Drawing.Size(78, 20)
        Me.CrfMatriculaTxt.TabIndex = 23
        Me.CrfMatriculaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfTerminoTxt
        '
        Me.CrfTerminoTxt.Location = New System.Drawing.Point(208, 59)
        Me.CrfTerminoTxt.MaxLength = 5
        Me.CrfTerminoTxt.Name = "CrfTerminoTxt"
        Me.CrfTerminoTxt.Size = New System.Drawing.Size(42, 20)
        Me.CrfTerminoTxt.TabIndex = 19
        Me.CrfTerminoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfInicioTxt
        '
        Me.CrfInicioTxt.Location = New System.Drawing.Point(167, 59)
        Me.CrfInicioTxt.MaxLength = 5
        Me.CrfInicioTxt.Name = "CrfInicioTxt"
        Me.CrfInicioTxt.Size = New System.Drawing.Size(35, 20)
        Me.CrfInicioTxt.TabIndex = 17
        Me.CrfInicioTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfDataTxt
        '
        Me.CrfDataTxt.Location = New System.Drawing.Point(95, 59)
        Me.CrfDataTxt.MaxLength = 10
        Me.CrfDataTxt.Name = "CrfDataTxt"
        Me.CrfDataTxt.Size = New System.Drawing.Size(66, 20)
        Me.CrfDataTxt.TabIndex = 15
        Me.CrfDataTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfPrefixoTxt
        '
        Me.CrfPrefixoTxt.Location = New System.Drawing.Point(397, 19)
        Me.CrfPrefixoTxt.MaxLength = 5
        Me.CrfPrefixoTxt.Name = "CrfPrefixoTxt"
        Me.CrfPrefixoTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfPrefixoTxt.TabIndex = 11
        Me.CrfPrefixoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfQruTxt
        '
        Me.CrfQruTxt.Location = New System.Drawing.Point(109, 19)
        Me.CrfQruTxt.MaxLength = 11
        Me.CrfQruTxt.Name = "CrfQruTxt"
        Me.CrfQruTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfQruTxt.TabIndex = 3
        Me.CrfQruTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfVrCorridaTxt
        '
        Me.CrfVrCorridaTxt.Location = New System.Drawing.Point(333, 19)
        Me.CrfVrCorridaTxt.MaxLength = 10
        Me.CrfVrCorridaTxt.Name = "CrfVrCorridaTxt"
        Me.CrfVrCorridaTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfVrCorridaTxt.TabIndex = 9
        Me.CrfVrCorridaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfContratoTxt
        '
        Me.CrfContratoTxt.Location = New System.Drawing.Point(175, 19)
        Me.CrfContratoTxt.MaxLength = 100
        Me.CrfContratoTxt.Name = "CrfContratoTxt"
        Me.CrfContratoTxt.Size = New System.Drawing.Size(60, 20)
        Me.CrfContratoTxt.TabIndex = 5
        Me.CrfContratoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CrfBoletoTxt
        '
        Me.CrfBoletoTxt.Location = New System.Drawing.Point(241, 19)
        Me.CrfBoletoTxt.MaxLength = 14
        Me.CrfBoletoTxt.Name = "CrfBoletoTxt"
        Me.CrfBoletoTxt.Size = New System.Drawing.Size(86, 20)
        Me.CrfBoletoTxt.TabIndex = 7
        Me.CrfBoletoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(418, 3)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(39, 13)
        Me.Label29.TabIndex = 38
        Me.Label29.Text = "Prefixo"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(3, 166)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(43, 13)
        Me.Label28.TabIndex = 32
        Me.Label28.Text = "Destino"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 140)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 13)
        Me.Label27.TabIndex = 30
        Me.Label27.Text = "Origem"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(3, 88)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(42, 13)
        Me.Label26.TabIndex = 26
        Me.Label26.Text = "Cliente:"
        '
        'CrfCcLbl
        '
        Me.CrfCcLbl.AutoSize = True
        Me.CrfCcLbl.Location = New System.Drawing.Point(375, 42)
        Me.CrfCcLbl.Name = "CrfCcLbl"
        Me.CrfCcLbl.Size = New System.Drawing.Size(74, 13)
        Me.CrfCcLbl.TabIndex = 24
        Me.CrfCcLbl.Text = "C/Custo Setor"
        '
        'CrfMatriculaLbl
        '
        Me.CrfMatriculaLbl.AutoSize = True
        Me.CrfMatriculaLbl.Location = New System.Drawing.Point(320, 42)
        Me.CrfMatriculaLbl.Name = "CrfMatriculaLbl"
        Me.CrfMatriculaLbl.Size = New System.Drawing.Size(52, 13)
        Me.CrfMatriculaLbl.TabIndex = 22
        Me.CrfMatriculaLbl.Text = "Matrícula"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(205, 42)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 18
        Me.Label23.Text = "Término"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(168, 42)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(34, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Início"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(131, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(30, 13)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Data"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(116, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(53, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "QRU/tipo"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(360, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(31, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Valor"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(188, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(47, 13)
        Me.Label8.TabIndex = 4
        Me.Label8.Text = "Contrato"
        '
        'BoletoLbl
        '
        Me.BoletoLbl.AutoSize = True
        Me.BoletoLbl.Location = New System.Drawing.Point(253, 3)
        Me.BoletoLbl.Name = "BoletoLbl"
        Me.BoletoLbl.Size = New System.Drawing.Size(47, 13)
        Me.BoletoLbl.TabIndex = 6
        Me.BoletoLbl.Text = "Voucher"
        '
        'CrfExtraLbl
        '
        Me.CrfExtraLbl.AutoSize = True
        Me.CrfExtraLbl.Location = New System.Drawing.Point(3, 192)
        Me.CrfExtraLbl.Name = "CrfExtraLbl"
        Me.CrfExtraLbl.Size = New System.Drawing.Size(66, 13)
        Me.CrfExtraLbl.TabIndex = 34
        Me.CrfExtraLbl.Text = "Extras 1 e 2:"
        '
        'DepositoPnl
        '
        Me.DepositoPnl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DepositoPnl.Controls.Add(Me.PerfilDiferenciadoChk)
        Me.DepositoPnl.Controls.Add(Me.Label18)
        Me.DepositoPnl.Controls.Add(Me.FaturaVencimentoTxt)
        Me.DepositoPnl.Controls.Add(Me.IdImagemTxt)
        Me.DepositoPnl.Controls.Add(Me.IdImagemLbl)
        Me.DepositoPnl.Controls.Add(Me.BoletosImagensTxt)
        Me.DepositoPnl.Controls.Add(Me.ValorImagemBtn)
        Me.DepositoPnl.Controls.Add(Me.ValorImagemTxt)
        Me.DepositoPnl.Controls.Add(Me.ValorImagemLbl)
        Me.DepositoPnl.Controls.Add(Me.BoletosImagensBtn)
        Me.DepositoPnl.Controls.Add(Me.BoletosUploadBtn)
        Me.DepositoPnl.Controls.Add(Me.CreditarDebitarGbx)
        Me.DepositoPnl.Controls.Add(Me.LiberarPagamentoRdBtn)
        Me.DepositoPnl.Controls.Add(Me.DptEmpresaTxt)
        Me.DepositoPnl.Controls.Add(Me.SituacaoTxt)
        Me.DepositoPnl.Controls.Add(Me.Label33)
        Me.DepositoPnl.Controls.Add(Me.DtVencimentoLbl)
        Me.DepositoPnl.Controls.Add(Me.DtVencimentoTxt)
        Me.DepositoPnl.Controls.Add(Me.TpDepositanteCbx)
        Me.DepositoPnl.Controls.Add(Me.Label20)
        Me.DepositoPnl.Controls.Add(Me.DptMatriculaTxt)
        Me.DepositoPnl.Controls.Add(Me.DtHrUsuarioAltTxt)
        Me.DepositoPnl.Controls.Add(Me.Label19)
        Me.DepositoPnl.Controls.Add(Me.FaturaVrLiquidoLbl)
        Me.DepositoPnl.Controls.Add(Me.Label16)
        Me.DepositoPnl.Controls.Add(Me.Label15)
        Me.DepositoPnl.Controls.Add(Me.Label5)
        Me.DepositoPnl.Controls.Add(Me.FaturaVrLiquidoTxt)
        Me.DepositoPnl.Controls.Add(Me.FaturaRecebidaEmTxt)
        Me.DepositoPnl.Controls.Add(Me.FaturaEmitidaEmTxt)
        Me.DepositoPnl.Controls.Add(Me.FaturaNumeroTxt)
        Me.DepositoPnl.Controls.Add(Me.AcumuladoGbx)
        Me.DepositoPnl.Controls.Add(Me.InformadoGbx)
        Me.DepositoPnl.Controls.Add(Me.Label10)
        Me.DepositoPnl.Controls.Add(Me.DptNomeTxt)
        Me.DepositoPnl.Controls.Add(Me.Label2)
        Me.DepositoPnl.Controls.Add(Me.Label3)
        Me.DepositoPnl.Controls.Add(Me.DtDepositoTxt)
        Me.DepositoPnl.Controls.Add(Me.TpDepositanteLbl)
        Me.DepositoPnl.Controls.Add(Me.DepositanteTxt)
        Me.DepositoPnl.Location = New System.Drawing.Point(0, 0)
        Me.DepositoPnl.Name = "DepositoPnl"
        Me.DepositoPnl.Size = New System.Drawing.Size(407, 513)
        Me.DepositoPnl.TabIndex = 20
        '
        'PerfilDiferenciadoChk
        '
        Me.PerfilDiferenciadoChk.AutoSize = True
        Me.PerfilDiferenciadoChk.Location = New System.Drawing.Point(287, 35)
        Me.PerfilDiferenciadoChk.Name = "PerfilDiferenciadoChk"
        Me.PerfilDiferenciadoChk.Size = New System.Drawing.Size(109, 17)
        Me.PerfilDiferenciadoChk.TabIndex = 6
        Me.PerfilDiferenciadoChk.Text = "perfil diferenciado"
        Me.PerfilDiferenciadoChk.UseVisualStyleBackColor = True
        Me.PerfilDiferenciadoChk.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(14, 166)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(66, 13)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "Vencimento:"
        '
        'FaturaVencimentoTxt
        '
        Me.FaturaVencimentoTxt.Location = New System.Drawing.Point(86, 163)
        Me.FaturaVencimentoTxt.MaxLength = 10
        Me.FaturaVencimentoTxt.Name = "FaturaVencimentoTxt"
        Me.FaturaVencimentoTxt.Size = New System.Drawing.Size(100, 20)
        Me.FaturaVencimentoTxt.TabIndex = 23
        '
        'IdImagemTxt
        '
        Me.IdImagemTxt.Location = New System.Drawing.Point(224, 426)
        Me.IdImagemTxt.MaxLength = 10
        Me.IdImagemTxt.Name = "IdImagemTxt"
        Me.IdImagemTxt.Size = New System.Drawing.Size(81, 20)
        Me.IdImagemTxt.TabIndex = 123
        Me.IdImagemTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IdImagemLbl
        '
        Me.IdImagemLbl.AutoSize = True
        Me.IdImagemLbl.Location = New System.Drawing.Point(197, 429)
        Me.IdImagemLbl.Name = "IdImagemLbl"
        Me.IdImagemLbl.Size = New System.Drawing.Size(21, 13)
        Me.IdImagemLbl.TabIndex = 122
        Me.IdImagemLbl.Text = "ID:"
        '
        'BoletosImagensTxt
        '
        Me.BoletosImagensTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BoletosImagensTxt.Location = New System.Drawing.Point(6, 479)
        Me.BoletosImagensTxt.Name = "BoletosImagensTxt"
        Me.BoletosImagensTxt.Size = New System.Drawing.Size(392, 24)
        Me.BoletosImagensTxt.TabIndex = 121
        Me.BoletosImagensTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ValorImagemBtn
        '
        Me.ValorImagemBtn.Location = New System.Drawing.Point(312, 450)
        Me.ValorImagemBtn.Name = "ValorImagemBtn"
        Me.ValorImagemBtn.Size = New System.Drawing.Size(84, 23)
        Me.ValorImagemBtn.TabIndex = 120
        Me.ValorImagemBtn.Text = "Gravar valor"
        Me.ValorImagemBtn.UseVisualStyleBackColor = True
        '
        'ValorImagemTxt
        '
        Me.ValorImagemTxt.Location = New System.Drawing.Point(224, 452)
        Me.ValorImagemTxt.MaxLength = 10
        Me.ValorImagemTxt.Name = "ValorImagemTxt"
        Me.ValorImagemTxt.Size = New System.Drawing.Size(81, 20)
        Me.ValorImagemTxt.TabIndex = 119
        Me.ValorImagemTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ValorImagemLbl
        '
        Me.ValorImagemLbl.AutoSize = True
        Me.ValorImagemLbl.Location = New System.Drawing.Point(184, 455)
        Me.ValorImagemLbl.Name = "ValorImagemLbl"
        Me.ValorImagemLbl.Size = New System.Drawing.Size(34, 13)
        Me.ValorImagemLbl.TabIndex = 118
        Me.ValorImagemLbl.Text = "Valor:"
        '
        'BoletosImagensBtn
        '
        Me.BoletosImagensBtn.Location = New System.Drawing.Point(94, 450)
        Me.BoletosImagensBtn.Name = "BoletosImagensBtn"
        Me.BoletosImagensBtn.Size = New System.Drawing.Size(84, 23)
        Me.BoletosImagensBtn.TabIndex = 117
        Me.BoletosImagensBtn.Text = "IMAGENS"
        Me.BoletosImagensBtn.UseVisualStyleBackColor = True
        '
        'BoletosUploadBtn
        '
        Me.BoletosUploadBtn.Location = New System.Drawing.Point(4, 450)
        Me.BoletosUploadBtn.Name = "BoletosUploadBtn"
        Me.BoletosUploadBtn.Size = New System.Drawing.Size(84, 23)
        Me.BoletosUploadBtn.TabIndex = 116
        Me.BoletosUploadBtn.Text = "UP LOAD"
        Me.BoletosUploadBtn.UseVisualStyleBackColor = True
        '
        'CreditarDebitarGbx
        '
        Me.CreditarDebitarGbx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CreditarDebitarGbx.Controls.Add(Me.Label42)
        Me.CreditarDebitarGbx.Controls.Add(Me.Label41)
        Me.CreditarDebitarGbx.Controls.Add(Me.CreditarDebitarCbx)
        Me.CreditarDebitarGbx.Controls.Add(Me.Label38)
        Me.CreditarDebitarGbx.Controls.Add(Me.CreditarDebitarBtn)
        Me.CreditarDebitarGbx.Controls.Add(Me.CreditarDebitarTxt)
        Me.CreditarDebitarGbx.Controls.Add(Me.CreditarDebitarPkr)
        Me.CreditarDebitarGbx.Location = New System.Drawing.Point(0, 347)
        Me.CreditarDebitarGbx.Name = "CreditarDebitarGbx"
        Me.CreditarDebitarGbx.Size = New System.Drawing.Size(407, 66)
        Me.CreditarDebitarGbx.TabIndex = 113
        Me.CreditarDebitarGbx.TabStop = False
        Me.CreditarDebitarGbx.Text = "créditos / débitos"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(226, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(34, 13)
        Me.Label42.TabIndex = 115
        Me.Label42.Text = "Valor:"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(125, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(33, 13)
        Me.Label41.TabIndex = 114
        Me.Label41.Text = "Data:"
        '
        'CreditarDebitarCbx
        '
        Me.CreditarDebitarCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CreditarDebitarCbx.FormattingEnabled = True
        Me.CreditarDebitarCbx.Location = New System.Drawing.Point(6, 32)
        Me.CreditarDebitarCbx.Name = "CreditarDebitarCbx"
        Me.CreditarDebitarCbx.Size = New System.Drawing.Size(116, 21)
        Me.CreditarDebitarCbx.TabIndex = 113
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(3, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(51, 13)
        Me.Label38.TabIndex = 112
        Me.Label38.Text = "Histórico:"
        '
        'CreditarDebitarBtn
        '
        Me.CreditarDebitarBtn.Location = New System.Drawing.Point(314, 30)
        Me.CreditarDebitarBtn.Name = "CreditarDebitarBtn"
        Me.CreditarDebitarBtn.Size = New System.Drawing.Size(84, 23)
        Me.CreditarDebitarBtn.TabIndex = 111
        Me.CreditarDebitarBtn.Text = "&7-Gravar"
        Me.CreditarDebitarBtn.UseVisualStyleBackColor = True
        '
        'CreditarDebitarTxt
        '
        Me.CreditarDebitarTxt.Location = New System.Drawing.Point(229, 32)
        Me.CreditarDebitarTxt.MaxLength = 10
        Me.CreditarDebitarTxt.Name = "CreditarDebitarTxt"
        Me.CreditarDebitarTxt.Size = New System.Drawing.Size(79, 20)
        Me.CreditarDebitarTxt.TabIndex = 64
        Me.CreditarDebitarTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CreditarDebitarPkr
        '
        Me.CreditarDebitarPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.CreditarDebitarPkr.Location = New System.Drawing.Point(128, 32)
        Me.CreditarDebitarPkr.Name = "CreditarDebitarPkr"
        Me.CreditarDebitarPkr.Size = New System.Drawing.Size(95, 20)
        Me.CreditarDebitarPkr.TabIndex = 61
        '
        'LiberarPagamentoRdBtn
        '
        Me.LiberarPagamentoRdBtn.Location = New System.Drawing.Point(314, 318)
        Me.LiberarPagamentoRdBtn.Name = "LiberarPagamentoRdBtn"
        Me.LiberarPagamentoRdBtn.Size = New System.Drawing.Size(85, 23)
        Me.LiberarPagamentoRdBtn.TabIndex = 112
        Me.LiberarPagamentoRdBtn.Text = "&6-Liberar RD"
        Me.LiberarPagamentoRdBtn.UseVisualStyleBackColor = True
        '
        'DptEmpresaTxt
        '
        Me.DptEmpresaTxt.Location = New System.Drawing.Point(192, 59)
        Me.DptEmpresaTxt.MaxLength = 6
        Me.DptEmpresaTxt.Name = "DptEmpresaTxt"
        Me.DptEmpresaTxt.Size = New System.Drawing.Size(17, 20)
        Me.DptEmpresaTxt.TabIndex = 9
        Me.DptEmpresaTxt.TabStop = False
        Me.DptEmpresaTxt.Visible = False
        '
        'SituacaoTxt
        '
        Me.SituacaoTxt.Location = New System.Drawing.Point(287, 6)
        Me.SituacaoTxt.MaxLength = 10
        Me.SituacaoTxt.Name = "SituacaoTxt"
        Me.SituacaoTxt.Size = New System.Drawing.Size(117, 20)
        Me.SituacaoTxt.TabIndex = 3
        Me.SituacaoTxt.TabStop = False
        Me.SituacaoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(229, 9)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(52, 13)
        Me.Label33.TabIndex = 2
        Me.Label33.Text = "Situação:"
        '
        'DtVencimentoLbl
        '
        Me.DtVencimentoLbl.AutoSize = True
        Me.DtVencimentoLbl.Location = New System.Drawing.Point(206, 140)
        Me.DtVencimentoLbl.Name = "DtVencimentoLbl"
        Me.DtVencimentoLbl.Size = New System.Drawing.Size(75, 13)
        Me.DtVencimentoLbl.TabIndex = 20
        Me.DtVencimentoLbl.Text = "Venc.previsto:"
        '
        'DtVencimentoTxt
        '
        Me.DtVencimentoTxt.Location = New System.Drawing.Point(287, 137)
        Me.DtVencimentoTxt.MaxLength = 10
        Me.DtVencimentoTxt.Name = "DtVencimentoTxt"
        Me.DtVencimentoTxt.Size = New System.Drawing.Size(117, 20)
        Me.DtVencimentoTxt.TabIndex = 21
        Me.DtVencimentoTxt.TabStop = False
        '
        'TpDepositanteCbx
        '
        Me.TpDepositanteCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TpDepositanteCbx.FormattingEnabled = True
        Me.TpDepositanteCbx.Location = New System.Drawing.Point(86, 6)
        Me.TpDepositanteCbx.Name = "TpDepositanteCbx"
        Me.TpDepositanteCbx.Size = New System.Drawing.Size(100, 21)
        Me.TpDepositanteCbx.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(226, 62)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(55, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Matrícula:"
        '
        'DptMatriculaTxt
        '
        Me.DptMatriculaTxt.Location = New System.Drawing.Point(287, 59)
        Me.DptMatriculaTxt.MaxLength = 6
        Me.DptMatriculaTxt.Name = "DptMatriculaTxt"
        Me.DptMatriculaTxt.Size = New System.Drawing.Size(117, 20)
        Me.DptMatriculaTxt.TabIndex = 11
        Me.DptMatriculaTxt.TabStop = False
        '
        'DtHrUsuarioAltTxt
        '
        Me.DtHrUsuarioAltTxt.Location = New System.Drawing.Point(86, 318)
        Me.DtHrUsuarioAltTxt.Name = "DtHrUsuarioAltTxt"
        Me.DtHrUsuarioAltTxt.Size = New System.Drawing.Size(222, 20)
        Me.DtHrUsuarioAltTxt.TabIndex = 36
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(16, 321)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 13)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "Depositado:"
        '
        'FaturaVrLiquidoLbl
        '
        Me.FaturaVrLiquidoLbl.AutoSize = True
        Me.FaturaVrLiquidoLbl.Location = New System.Drawing.Point(226, 166)
        Me.FaturaVrLiquidoLbl.Name = "FaturaVrLiquidoLbl"
        Me.FaturaVrLiquidoLbl.Size = New System.Drawing.Size(55, 13)
        Me.FaturaVrLiquidoLbl.TabIndex = 24
        Me.FaturaVrLiquidoLbl.Text = "Vr.líquido:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 140)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(73, 13)
        Me.Label16.TabIndex = 18
        Me.Label16.Text = "Recebida em:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(220, 114)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(61, 13)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "Emitida em:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Número fatura:"
        '
        'FaturaVrLiquidoTxt
        '
        Me.FaturaVrLiquidoTxt.Location = New System.Drawing.Point(287, 163)
        Me.FaturaVrLiquidoTxt.MaxLength = 10
        Me.FaturaVrLiquidoTxt.Name = "FaturaVrLiquidoTxt"
        Me.FaturaVrLiquidoTxt.Size = New System.Drawing.Size(117, 20)
        Me.FaturaVrLiquidoTxt.TabIndex = 25
        '
        'FaturaRecebidaEmTxt
        '
        Me.FaturaRecebidaEmTxt.Location = New System.Drawing.Point(86, 137)
        Me.FaturaRecebidaEmTxt.MaxLength = 10
        Me.FaturaRecebidaEmTxt.Name = "FaturaRecebidaEmTxt"
        Me.FaturaRecebidaEmTxt.Size = New System.Drawing.Size(100, 20)
        Me.FaturaRecebidaEmTxt.TabIndex = 19
        '
        'FaturaEmitidaEmTxt
        '
        Me.FaturaEmitidaEmTxt.Location = New System.Drawing.Point(287, 111)
        Me.FaturaEmitidaEmTxt.MaxLength = 10
        Me.FaturaEmitidaEmTxt.Name = "FaturaEmitidaEmTxt"
        Me.FaturaEmitidaEmTxt.Size = New System.Drawing.Size(117, 20)
        Me.FaturaEmitidaEmTxt.TabIndex = 17
        '
        'FaturaNumeroTxt
        '
        Me.FaturaNumeroTxt.Location = New System.Drawing.Point(86, 111)
        Me.FaturaNumeroTxt.MaxLength = 10
        Me.FaturaNumeroTxt.Name = "FaturaNumeroTxt"
        Me.FaturaNumeroTxt.Size = New System.Drawing.Size(100, 20)
        Me.FaturaNumeroTxt.TabIndex = 15
        '
        'AcumuladoGbx
        '
        Me.AcumuladoGbx.Controls.Add(Me.TxWappaTxt)
        Me.AcumuladoGbx.Controls.Add(Me.TxBoletosTxt)
        Me.AcumuladoGbx.Controls.Add(Me.VrBrutoTxt)
        Me.AcumuladoGbx.Controls.Add(Me.VrDepositoLbl)
        Me.AcumuladoGbx.Controls.Add(Me.VrWappaTxt)
        Me.AcumuladoGbx.Controls.Add(Me.Label11)
        Me.AcumuladoGbx.Controls.Add(Me.WappaLbl)
        Me.AcumuladoGbx.Controls.Add(Me.VrBrutoLbl)
        Me.AcumuladoGbx.Controls.Add(Me.VrDepositoTxt)
        Me.AcumuladoGbx.Controls.Add(Me.QtBoletosTxt)
        Me.AcumuladoGbx.Controls.Add(Me.VrBoletosTxt)
        Me.AcumuladoGbx.Controls.Add(Me.QtWappaTxt)
        Me.AcumuladoGbx.Location = New System.Drawing.Point(209, 189)
        Me.AcumuladoGbx.Name = "AcumuladoGbx"
        Me.AcumuladoGbx.Size = New System.Drawing.Size(195, 123)
        Me.AcumuladoGbx.TabIndex = 27
        Me.AcumuladoGbx.TabStop = False
        Me.AcumuladoGbx.Text = "Acumulado"
        '
        'TxWappaTxt
        '
        Me.TxWappaTxt.Location = New System.Drawing.Point(100, 97)
        Me.TxWappaTxt.MaxLength = 10
        Me.TxWappaTxt.Name = "TxWappaTxt"
        Me.TxWappaTxt.Size = New System.Drawing.Size(18, 20)
        Me.TxWappaTxt.TabIndex = 21
        Me.TxWappaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxWappaTxt.Visible = False
        '
        'TxBoletosTxt
        '
        Me.TxBoletosTxt.Location = New System.Drawing.Point(78, 97)
        Me.TxBoletosTxt.MaxLength = 10
        Me.TxBoletosTxt.Name = "TxBoletosTxt"
        Me.TxBoletosTxt.Size = New System.Drawing.Size(18, 20)
        Me.TxBoletosTxt.TabIndex = 20
        Me.TxBoletosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxBoletosTxt.Visible = False
        '
        'VrBrutoTxt
        '
        Me.VrBrutoTxt.Location = New System.Drawing.Point(124, 71)
        Me.VrBrutoTxt.MaxLength = 10
        Me.VrBrutoTxt.Name = "VrBrutoTxt"
        Me.VrBrutoTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrBrutoTxt.TabIndex = 18
        Me.VrBrutoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrDepositoLbl
        '
        Me.VrDepositoLbl.AutoSize = True
        Me.VrDepositoLbl.Location = New System.Drawing.Point(26, 100)
        Me.VrDepositoLbl.Name = "VrDepositoLbl"
        Me.VrDepositoLbl.Size = New System.Drawing.Size(46, 13)
        Me.VrDepositoLbl.TabIndex = 18
        Me.VrDepositoLbl.Text = "Líquido:"
        '
        'VrWappaTxt
        '
        Me.VrWappaTxt.Location = New System.Drawing.Point(124, 45)
        Me.VrWappaTxt.MaxLength = 10
        Me.VrWappaTxt.Name = "VrWappaTxt"
        Me.VrWappaTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrWappaTxt.TabIndex = 17
        Me.VrWappaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(17, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(55, 13)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Vouchers:"
        '
        'WappaLbl
        '
        Me.WappaLbl.AutoSize = True
        Me.WappaLbl.Location = New System.Drawing.Point(27, 48)
        Me.WappaLbl.Name = "WappaLbl"
        Me.WappaLbl.Size = New System.Drawing.Size(45, 13)
        Me.WappaLbl.TabIndex = 13
        Me.WappaLbl.Text = "Wappa:"
        '
        'VrBrutoLbl
        '
        Me.VrBrutoLbl.AutoSize = True
        Me.VrBrutoLbl.Location = New System.Drawing.Point(37, 74)
        Me.VrBrutoLbl.Name = "VrBrutoLbl"
        Me.VrBrutoLbl.Size = New System.Drawing.Size(35, 13)
        Me.VrBrutoLbl.TabIndex = 15
        Me.VrBrutoLbl.Text = "Bruto:"
        '
        'VrDepositoTxt
        '
        Me.VrDepositoTxt.Location = New System.Drawing.Point(124, 97)
        Me.VrDepositoTxt.MaxLength = 10
        Me.VrDepositoTxt.Name = "VrDepositoTxt"
        Me.VrDepositoTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrDepositoTxt.TabIndex = 19
        Me.VrDepositoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QtBoletosTxt
        '
        Me.QtBoletosTxt.Location = New System.Drawing.Point(78, 19)
        Me.QtBoletosTxt.MaxLength = 4
        Me.QtBoletosTxt.Name = "QtBoletosTxt"
        Me.QtBoletosTxt.Size = New System.Drawing.Size(40, 20)
        Me.QtBoletosTxt.TabIndex = 14
        Me.QtBoletosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrBoletosTxt
        '
        Me.VrBoletosTxt.Location = New System.Drawing.Point(124, 19)
        Me.VrBoletosTxt.MaxLength = 10
        Me.VrBoletosTxt.Name = "VrBoletosTxt"
        Me.VrBoletosTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrBoletosTxt.TabIndex = 15
        Me.VrBoletosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QtWappaTxt
        '
        Me.QtWappaTxt.Location = New System.Drawing.Point(78, 45)
        Me.QtWappaTxt.MaxLength = 4
        Me.QtWappaTxt.Name = "QtWappaTxt"
        Me.QtWappaTxt.Size = New System.Drawing.Size(40, 20)
        Me.QtWappaTxt.TabIndex = 16
        Me.QtWappaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InformadoGbx
        '
        Me.InformadoGbx.Controls.Add(Me.VrBrutoInfTxt)
        Me.InformadoGbx.Controls.Add(Me.PcBoletosLbl)
        Me.InformadoGbx.Controls.Add(Me.PcBoletosTxt)
        Me.InformadoGbx.Controls.Add(Me.VrWappaInfTxt)
        Me.InformadoGbx.Controls.Add(Me.Label6)
        Me.InformadoGbx.Controls.Add(Me.WappaInfLbl)
        Me.InformadoGbx.Controls.Add(Me.VrBrutoInfLbl)
        Me.InformadoGbx.Controls.Add(Me.VrDepositoInfTxt)
        Me.InformadoGbx.Controls.Add(Me.QtBoletosInfTxt)
        Me.InformadoGbx.Controls.Add(Me.VrBoletosInfTxt)
        Me.InformadoGbx.Controls.Add(Me.QtWappaInfTxt)
        Me.InformadoGbx.Location = New System.Drawing.Point(8, 189)
        Me.InformadoGbx.Name = "InformadoGbx"
        Me.InformadoGbx.Size = New System.Drawing.Size(195, 123)
        Me.InformadoGbx.TabIndex = 26
        Me.InformadoGbx.TabStop = False
        Me.InformadoGbx.Text = "Informado"
        '
        'VrBrutoInfTxt
        '
        Me.VrBrutoInfTxt.Location = New System.Drawing.Point(124, 71)
        Me.VrBrutoInfTxt.MaxLength = 10
        Me.VrBrutoInfTxt.Name = "VrBrutoInfTxt"
        Me.VrBrutoInfTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrBrutoInfTxt.TabIndex = 11
        Me.VrBrutoInfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PcBoletosLbl
        '
        Me.PcBoletosLbl.AutoSize = True
        Me.PcBoletosLbl.Location = New System.Drawing.Point(1, 100)
        Me.PcBoletosLbl.Name = "PcBoletosLbl"
        Me.PcBoletosLbl.Size = New System.Drawing.Size(71, 13)
        Me.PcBoletosLbl.TabIndex = 16
        Me.PcBoletosLbl.Text = "Taxa/líquido:"
        '
        'PcBoletosTxt
        '
        Me.PcBoletosTxt.Location = New System.Drawing.Point(78, 97)
        Me.PcBoletosTxt.MaxLength = 6
        Me.PcBoletosTxt.Name = "PcBoletosTxt"
        Me.PcBoletosTxt.Size = New System.Drawing.Size(40, 20)
        Me.PcBoletosTxt.TabIndex = 12
        Me.PcBoletosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrWappaInfTxt
        '
        Me.VrWappaInfTxt.Location = New System.Drawing.Point(124, 45)
        Me.VrWappaInfTxt.MaxLength = 10
        Me.VrWappaInfTxt.Name = "VrWappaInfTxt"
        Me.VrWappaInfTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrWappaInfTxt.TabIndex = 10
        Me.VrWappaInfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Vouchers:"
        '
        'WappaInfLbl
        '
        Me.WappaInfLbl.AutoSize = True
        Me.WappaInfLbl.Location = New System.Drawing.Point(27, 48)
        Me.WappaInfLbl.Name = "WappaInfLbl"
        Me.WappaInfLbl.Size = New System.Drawing.Size(45, 13)
        Me.WappaInfLbl.TabIndex = 13
        Me.WappaInfLbl.Text = "Wappa:"
        '
        'VrBrutoInfLbl
        '
        Me.VrBrutoInfLbl.AutoSize = True
        Me.VrBrutoInfLbl.Location = New System.Drawing.Point(37, 74)
        Me.VrBrutoInfLbl.Name = "VrBrutoInfLbl"
        Me.VrBrutoInfLbl.Size = New System.Drawing.Size(35, 13)
        Me.VrBrutoInfLbl.TabIndex = 15
        Me.VrBrutoInfLbl.Text = "Bruto:"
        '
        'VrDepositoInfTxt
        '
        Me.VrDepositoInfTxt.Location = New System.Drawing.Point(124, 97)
        Me.VrDepositoInfTxt.MaxLength = 10
        Me.VrDepositoInfTxt.Name = "VrDepositoInfTxt"
        Me.VrDepositoInfTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrDepositoInfTxt.TabIndex = 13
        Me.VrDepositoInfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QtBoletosInfTxt
        '
        Me.QtBoletosInfTxt.Location = New System.Drawing.Point(78, 19)
        Me.QtBoletosInfTxt.MaxLength = 4
        Me.QtBoletosInfTxt.Name = "QtBoletosInfTxt"
        Me.QtBoletosInfTxt.Size = New System.Drawing.Size(40, 20)
        Me.QtBoletosInfTxt.TabIndex = 7
        Me.QtBoletosInfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VrBoletosInfTxt
        '
        Me.VrBoletosInfTxt.Location = New System.Drawing.Point(124, 19)
        Me.VrBoletosInfTxt.MaxLength = 10
        Me.VrBoletosInfTxt.Name = "VrBoletosInfTxt"
        Me.VrBoletosInfTxt.Size = New System.Drawing.Size(65, 20)
        Me.VrBoletosInfTxt.TabIndex = 8
        Me.VrBoletosInfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'QtWappaInfTxt
        '
        Me.QtWappaInfTxt.Location = New System.Drawing.Point(78, 45)
        Me.QtWappaInfTxt.MaxLength = 4
        Me.QtWappaInfTxt.Name = "QtWappaInfTxt"
        Me.QtWappaInfTxt.Size = New System.Drawing.Size(40, 20)
        Me.QtWappaInfTxt.TabIndex = 9
        Me.QtWappaInfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(42, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Nome:"
        '
        'DptNomeTxt
        '
        Me.DptNomeTxt.Location = New System.Drawing.Point(86, 85)
        Me.DptNomeTxt.MaxLength = 6
        Me.DptNomeTxt.Name = "DptNomeTxt"
        Me.DptNomeTxt.Size = New System.Drawing.Size(318, 20)
        Me.DptNomeTxt.TabIndex = 13
        Me.DptNomeTxt.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Depositante:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(47, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Data:"
        '
        'DtDepositoTxt
        '
        Me.DtDepositoTxt.Location = New System.Drawing.Point(86, 33)
        Me.DtDepositoTxt.MaxLength = 10
        Me.DtDepositoTxt.Name = "DtDepositoTxt"
        Me.DtDepositoTxt.Size = New System.Drawing.Size(100, 20)
        Me.DtDepositoTxt.TabIndex = 5
        Me.DtDepositoTxt.TabStop = False
        '
        'TpDepositanteLbl
        '
        Me.TpDepositanteLbl.AutoSize = True
        Me.TpDepositanteLbl.Location = New System.Drawing.Point(13, 62)
        Me.TpDepositanteLbl.Name = "TpDepositanteLbl"
        Me.TpDepositanteLbl.Size = New System.Drawing.Size(67, 13)
        Me.TpDepositanteLbl.TabIndex = 7
        Me.TpDepositanteLbl.Text = "Depositante:"
        '
        'DepositanteTxt
        '
        Me.DepositanteTxt.Location = New System.Drawing.Point(86, 59)
        Me.DepositanteTxt.MaxLength = 14
        Me.DepositanteTxt.Name = "DepositanteTxt"
        Me.DepositanteTxt.Size = New System.Drawing.Size(100, 20)
        Me.DepositanteTxt.TabIndex = 8
        '
        'DvwDepositantes
        '
        Me.DvwDepositantes.AllowUserToOrderColumns = True
        Me.DvwDepositantes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDepositantes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDepositantes.Location = New System.Drawing.Point(552, 479)
        Me.DvwDepositantes.Name = "DvwDepositantes"
        Me.DvwDepositantes.Size = New System.Drawing.Size(65, 23)
        Me.DvwDepositantes.TabIndex = 55
        '
        'DvwBoletos
        '
        Me.DvwBoletos.AllowUserToOrderColumns = True
        Me.DvwBoletos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwBoletos.Location = New System.Drawing.Point(882, 0)
        Me.DvwBoletos.Name = "DvwBoletos"
        Me.DvwBoletos.Size = New System.Drawing.Size(450, 212)
        Me.DvwBoletos.TabIndex = 54
        '
        'FaturamentoTpg
        '
        Me.FaturamentoTpg.Controls.Add(Me.IndicarNumeroDaFaturaASerGeradaChk)
        Me.FaturamentoTpg.Controls.Add(Me.DesmarcarCCsBtn)
        Me.FaturamentoTpg.Controls.Add(Me.MarcarCCsBtn)
        Me.FaturamentoTpg.Controls.Add(Me.FaturarApenasOsBoletosSelecionadosChk)
        Me.FaturamentoTpg.Controls.Add(Me.DmcTxCorridaCliTxt)
        Me.FaturamentoTpg.Controls.Add(Me.Label12)
        Me.FaturamentoTpg.Controls.Add(Me.EmpresaFtrCbx)
        Me.FaturamentoTpg.Controls.Add(Me.Label48)
        Me.FaturamentoTpg.Controls.Add(Me.AlterarUsuarioLbl)
        Me.FaturamentoTpg.Controls.Add(Me.AlterarUsuarioTxt)
        Me.FaturamentoTpg.Controls.Add(Me.AlterarMatriculaLbl)
        Me.FaturamentoTpg.Controls.Add(Me.AlterarMatriculaTxt)
        Me.FaturamentoTpg.Controls.Add(Me.CldContratoTxt)
        Me.FaturamentoTpg.Controls.Add(Me.Label45)
        Me.FaturamentoTpg.Controls.Add(Me.CldTributosTxt)
        Me.FaturamentoTpg.Controls.Add(Me.CldTipoDePrazoLbl)
        Me.FaturamentoTpg.Controls.Add(Me.CldDiasDePrazoTxt)
        Me.FaturamentoTpg.Controls.Add(Me.CldDiaDeCorteTxt)
        Me.FaturamentoTpg.Controls.Add(Me.Label44)
        Me.FaturamentoTpg.Controls.Add(Me.Label43)
        Me.FaturamentoTpg.Controls.Add(Me.Label37)
        Me.FaturamentoTpg.Controls.Add(Me.CldObsVencimentoTxt)
        Me.FaturamentoTpg.Controls.Add(Me.CldPreviaChk)
        Me.FaturamentoTpg.Controls.Add(Me.DiaDeCorteCbx)
        Me.FaturamentoTpg.Controls.Add(Me.Label40)
        Me.FaturamentoTpg.Controls.Add(Me.Label55)
        Me.FaturamentoTpg.Controls.Add(Me.FechamentoCbx)
        Me.FaturamentoTpg.Controls.Add(Me.AlterarCcLbl)
        Me.FaturamentoTpg.Controls.Add(Me.AlterarCcTxt)
        Me.FaturamentoTpg.Controls.Add(Me.CldObsTxt)
        Me.FaturamentoTpg.Controls.Add(Me.DvwResumoBoletos)
        Me.FaturamentoTpg.Controls.Add(Me.DvwResumoCc)
        Me.FaturamentoTpg.Controls.Add(Me.TotalizarPorBtn)
        Me.FaturamentoTpg.Controls.Add(Me.FaturarAtePkr)
        Me.FaturamentoTpg.Controls.Add(Me.Label36)
        Me.FaturamentoTpg.Controls.Add(Me.FaturarDePkr)
        Me.FaturamentoTpg.Controls.Add(Me.TotalizarPorLbl)
        Me.FaturamentoTpg.Controls.Add(Me.DvwResumo)
        Me.FaturamentoTpg.Location = New System.Drawing.Point(4, 22)
        Me.FaturamentoTpg.Name = "FaturamentoTpg"
        Me.FaturamentoTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.FaturamentoTpg.Size = New System.Drawing.Size(1338, 511)
        Me.FaturamentoTpg.TabIndex = 1
        Me.FaturamentoTpg.Text = "Faturamento"
        Me.FaturamentoTpg.UseVisualStyleBackColor = True
        '
        'IndicarNumeroDaFaturaASerGeradaChk
        '
        Me.IndicarNumeroDaFaturaASerGeradaChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IndicarNumeroDaFaturaASerGeradaChk.AutoSize = True
        Me.IndicarNumeroDaFaturaASerGeradaChk.BackColor = System.Drawing.Color.Yellow
        Me.IndicarNumeroDaFaturaASerGeradaChk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IndicarNumeroDaFaturaASerGeradaChk.Location = New System.Drawing.Point(1130, 487)
        Me.IndicarNumeroDaFaturaASerGeradaChk.Name = "IndicarNumeroDaFaturaASerGeradaChk"
        Me.IndicarNumeroDaFaturaASerGeradaChk.Size = New System.Drawing.Size(202, 17)
        Me.IndicarNumeroDaFaturaASerGeradaChk.TabIndex = 119
        Me.IndicarNumeroDaFaturaASerGeradaChk.Text = "indicar número da fatura a ser gerada"
        Me.IndicarNumeroDaFaturaASerGeradaChk.UseVisualStyleBackColor = False
        '
        'DesmarcarCCsBtn
        '
        Me.DesmarcarCCsBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DesmarcarCCsBtn.Location = New System.Drawing.Point(989, 454)
        Me.DesmarcarCCsBtn.Name = "DesmarcarCCsBtn"
        Me.DesmarcarCCsBtn.Size = New System.Drawing.Size(100, 23)
        Me.DesmarcarCCsBtn.TabIndex = 118
        Me.DesmarcarCCsBtn.Text = "Desmarcar CCs"
        Me.DesmarcarCCsBtn.UseVisualStyleBackColor = True
        '
        'MarcarCCsBtn
        '
        Me.MarcarCCsBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MarcarCCsBtn.Location = New System.Drawing.Point(879, 454)
        Me.MarcarCCsBtn.Name = "MarcarCCsBtn"
        Me.MarcarCCsBtn.Size = New System.Drawing.Size(100, 23)
        Me.MarcarCCsBtn.TabIndex = 117
        Me.MarcarCCsBtn.Text = "Marcar CCs"
        Me.MarcarCCsBtn.UseVisualStyleBackColor = True
        '
        'FaturarApenasOsBoletosSelecionadosChk
        '
        Me.FaturarApenasOsBoletosSelecionadosChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaturarApenasOsBoletosSelecionadosChk.AutoSize = True
        Me.FaturarApenasOsBoletosSelecionadosChk.BackColor = System.Drawing.Color.Yellow
        Me.FaturarApenasOsBoletosSelecionadosChk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FaturarApenasOsBoletosSelecionadosChk.Location = New System.Drawing.Point(879, 487)
        Me.FaturarApenasOsBoletosSelecionadosChk.Name = "FaturarApenasOsBoletosSelecionadosChk"
        Me.FaturarApenasOsBoletosSelecionadosChk.Size = New System.Drawing.Size(210, 17)
        Me.FaturarApenasOsBoletosSelecionadosChk.TabIndex = 36
        Me.FaturarApenasOsBoletosSelecionadosChk.Text = "faturar apenas os boletos selecionados"
        Me.FaturarApenasOsBoletosSelecionadosChk.UseVisualStyleBackColor = False
        '
        'DmcTxCorridaCliTxt
        '
        Me.DmcTxCorridaCliTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DmcTxCorridaCliTxt.Location = New System.Drawing.Point(295, 485)
        Me.DmcTxCorridaCliTxt.MaxLength = 25
        Me.DmcTxCorridaCliTxt.Name = "DmcTxCorridaCliTxt"
        Me.DmcTxCorridaCliTxt.Size = New System.Drawing.Size(120, 20)
        Me.DmcTxCorridaCliTxt.TabIndex = 35
        Me.DmcTxCorridaCliTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(221, 488)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 13)
        Me.Label12.TabIndex = 34
        Me.Label12.Text = "Tx.p/corrida:"
        '
        'EmpresaFtrCbx
        '
        Me.EmpresaFtrCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaFtrCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaFtrCbx.FormattingEnabled = True
        Me.EmpresaFtrCbx.Location = New System.Drawing.Point(295, 456)
        Me.EmpresaFtrCbx.Name = "EmpresaFtrCbx"
        Me.EmpresaFtrCbx.Size = New System.Drawing.Size(121, 21)
        Me.EmpresaFtrCbx.TabIndex = 33
        '
        'Label48
        '
        Me.Label48.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(238, 459)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(51, 13)
        Me.Label48.TabIndex = 32
        Me.Label48.Text = "Empresa:"
        '
        'AlterarUsuarioLbl
        '
        Me.AlterarUsuarioLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AlterarUsuarioLbl.AutoSize = True
        Me.AlterarUsuarioLbl.Location = New System.Drawing.Point(369, 236)
        Me.AlterarUsuarioLbl.Name = "AlterarUsuarioLbl"
        Me.AlterarUsuarioLbl.Size = New System.Drawing.Size(46, 13)
        Me.AlterarUsuarioLbl.TabIndex = 22
        Me.AlterarUsuarioLbl.Text = "Usuário:"
        '
        'AlterarUsuarioTxt
        '
        Me.AlterarUsuarioTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AlterarUsuarioTxt.Location = New System.Drawing.Point(421, 233)
        Me.AlterarUsuarioTxt.MaxLength = 60
        Me.AlterarUsuarioTxt.Name = "AlterarUsuarioTxt"
        Me.AlterarUsuarioTxt.Size = New System.Drawing.Size(168, 20)
        Me.AlterarUsuarioTxt.TabIndex = 23
        '
        'AlterarMatriculaLbl
        '
        Me.AlterarMatriculaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AlterarMatriculaLbl.AutoSize = True
        Me.AlterarMatriculaLbl.Location = New System.Drawing.Point(360, 210)
        Me.AlterarMatriculaLbl.Name = "AlterarMatriculaLbl"
        Me.AlterarMatriculaLbl.Size = New System.Drawing.Size(55, 13)
        Me.AlterarMatriculaLbl.TabIndex = 20
        Me.AlterarMatriculaLbl.Text = "Matrícula:"
        '
        'AlterarMatriculaTxt
        '
        Me.AlterarMatriculaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AlterarMatriculaTxt.Location = New System.Drawing.Point(421, 207)
        Me.AlterarMatriculaTxt.MaxLength = 25
        Me.AlterarMatriculaTxt.Name = "AlterarMatriculaTxt"
        Me.AlterarMatriculaTxt.Size = New System.Drawing.Size(168, 20)
        Me.AlterarMatriculaTxt.TabIndex = 21
        '
        'CldContratoTxt
        '
        Me.CldContratoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CldContratoTxt.Location = New System.Drawing.Point(478, 456)
        Me.CldContratoTxt.MaxLength = 25
        Me.CldContratoTxt.Name = "CldContratoTxt"
        Me.CldContratoTxt.Size = New System.Drawing.Size(394, 20)
        Me.CldContratoTxt.TabIndex = 8
        '
        'Label45
        '
        Me.Label45.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(422, 459)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(50, 13)
        Me.Label45.TabIndex = 7
        Me.Label45.Text = "Contrato:"
        '
        'CldTributosTxt
        '
        Me.CldTributosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldTributosTxt.Location = New System.Drawing.Point(329, 155)
        Me.CldTributosTxt.MaxLength = 25
        Me.CldTributosTxt.Name = "CldTributosTxt"
        Me.CldTributosTxt.Size = New System.Drawing.Size(323, 20)
        Me.CldTributosTxt.TabIndex = 16
        '
        'CldTipoDePrazoLbl
        '
        Me.CldTipoDePrazoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldTipoDePrazoLbl.AutoSize = True
        Me.CldTipoDePrazoLbl.Location = New System.Drawing.Point(515, 288)
        Me.CldTipoDePrazoLbl.Name = "CldTipoDePrazoLbl"
        Me.CldTipoDePrazoLbl.Size = New System.Drawing.Size(74, 13)
        Me.CldTipoDePrazoLbl.TabIndex = 30
        Me.CldTipoDePrazoLbl.Text = "(tipo de prazo)"
        '
        'CldDiasDePrazoTxt
        '
        Me.CldDiasDePrazoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldDiasDePrazoTxt.Location = New System.Drawing.Point(464, 285)
        Me.CldDiasDePrazoTxt.MaxLength = 25
        Me.CldDiasDePrazoTxt.Name = "CldDiasDePrazoTxt"
        Me.CldDiasDePrazoTxt.Size = New System.Drawing.Size(45, 20)
        Me.CldDiasDePrazoTxt.TabIndex = 29
        '
        'CldDiaDeCorteTxt
        '
        Me.CldDiaDeCorteTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldDiaDeCorteTxt.Location = New System.Drawing.Point(370, 285)
        Me.CldDiaDeCorteTxt.MaxLength = 25
        Me.CldDiaDeCorteTxt.Name = "CldDiaDeCorteTxt"
        Me.CldDiaDeCorteTxt.Size = New System.Drawing.Size(45, 20)
        Me.CldDiaDeCorteTxt.TabIndex = 27
        '
        'Label44
        '
        Me.Label44.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(421, 288)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(37, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Prazo:"
        '
        'Label43
        '
        Me.Label43.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(329, 288)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(35, 13)
        Me.Label43.TabIndex = 26
        Me.Label43.Text = "Corte:"
        '
        'Label37
        '
        Me.Label37.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(329, 262)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(87, 13)
        Me.Label37.TabIndex = 24
        Me.Label37.Text = "Obs vencimento:"
        '
        'CldObsVencimentoTxt
        '
        Me.CldObsVencimentoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldObsVencimentoTxt.Location = New System.Drawing.Point(421, 259)
        Me.CldObsVencimentoTxt.MaxLength = 25
        Me.CldObsVencimentoTxt.Name = "CldObsVencimentoTxt"
        Me.CldObsVencimentoTxt.Size = New System.Drawing.Size(168, 20)
        Me.CldObsVencimentoTxt.TabIndex = 25
        '
        'CldPreviaChk
        '
        Me.CldPreviaChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldPreviaChk.AutoSize = True
        Me.CldPreviaChk.Location = New System.Drawing.Point(595, 183)
        Me.CldPreviaChk.Name = "CldPreviaChk"
        Me.CldPreviaChk.Size = New System.Drawing.Size(56, 17)
        Me.CldPreviaChk.TabIndex = 19
        Me.CldPreviaChk.Text = "Prévia"
        Me.CldPreviaChk.UseVisualStyleBackColor = True
        '
        'DiaDeCorteCbx
        '
        Me.DiaDeCorteCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiaDeCorteCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DiaDeCorteCbx.FormattingEnabled = True
        Me.DiaDeCorteCbx.Location = New System.Drawing.Point(78, 485)
        Me.DiaDeCorteCbx.Name = "DiaDeCorteCbx"
        Me.DiaDeCorteCbx.Size = New System.Drawing.Size(121, 21)
        Me.DiaDeCorteCbx.TabIndex = 6
        '
        'Label40
        '
        Me.Label40.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(4, 488)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(68, 13)
        Me.Label40.TabIndex = 5
        Me.Label40.Text = "Dia de corte:"
        '
        'Label55
        '
        Me.Label55.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(3, 459)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(69, 13)
        Me.Label55.TabIndex = 3
        Me.Label55.Text = "Fechamento:"
        '
        'FechamentoCbx
        '
        Me.FechamentoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FechamentoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FechamentoCbx.FormattingEnabled = True
        Me.FechamentoCbx.Location = New System.Drawing.Point(78, 456)
        Me.FechamentoCbx.Name = "FechamentoCbx"
        Me.FechamentoCbx.Size = New System.Drawing.Size(121, 21)
        Me.FechamentoCbx.TabIndex = 4
        '
        'AlterarCcLbl
        '
        Me.AlterarCcLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AlterarCcLbl.AutoSize = True
        Me.AlterarCcLbl.Location = New System.Drawing.Point(329, 184)
        Me.AlterarCcLbl.Name = "AlterarCcLbl"
        Me.AlterarCcLbl.Size = New System.Drawing.Size(86, 13)
        Me.AlterarCcLbl.TabIndex = 17
        Me.AlterarCcLbl.Text = "Centro de Custo:"
        Me.AlterarCcLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'AlterarCcTxt
        '
        Me.AlterarCcTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AlterarCcTxt.Location = New System.Drawing.Point(421, 181)
        Me.AlterarCcTxt.MaxLength = 25
        Me.AlterarCcTxt.Name = "AlterarCcTxt"
        Me.AlterarCcTxt.Size = New System.Drawing.Size(168, 20)
        Me.AlterarCcTxt.TabIndex = 18
        '
        'CldObsTxt
        '
        Me.CldObsTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CldObsTxt.Location = New System.Drawing.Point(329, 311)
        Me.CldObsTxt.Multiline = True
        Me.CldObsTxt.Name = "CldObsTxt"
        Me.CldObsTxt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CldObsTxt.Size = New System.Drawing.Size(323, 139)
        Me.CldObsTxt.TabIndex = 31
        Me.CldObsTxt.Visible = False
        '
        'DvwResumoBoletos
        '
        Me.DvwResumoBoletos.AllowUserToOrderColumns = True
        Me.DvwResumoBoletos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwResumoBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoBoletos.Location = New System.Drawing.Point(658, 0)
        Me.DvwResumoBoletos.Name = "DvwResumoBoletos"
        Me.DvwResumoBoletos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DvwResumoBoletos.Size = New System.Drawing.Size(676, 450)
        Me.DvwResumoBoletos.TabIndex = 2
        '
        'DvwResumoCc
        '
        Me.DvwResumoCc.AllowUserToOrderColumns = True
        Me.DvwResumoCc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumoCc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoCc.Location = New System.Drawing.Point(329, 0)
        Me.DvwResumoCc.Name = "DvwResumoCc"
        Me.DvwResumoCc.Size = New System.Drawing.Size(323, 149)
        Me.DvwResumoCc.TabIndex = 1
        '
        'TotalizarPorBtn
        '
        Me.TotalizarPorBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalizarPorBtn.Location = New System.Drawing.Point(798, 483)
        Me.TotalizarPorBtn.Name = "TotalizarPorBtn"
        Me.TotalizarPorBtn.Size = New System.Drawing.Size(75, 23)
        Me.TotalizarPorBtn.TabIndex = 15
        Me.TotalizarPorBtn.Text = "&Totalizar"
        Me.TotalizarPorBtn.UseVisualStyleBackColor = True
        '
        'FaturarAtePkr
        '
        Me.FaturarAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaturarAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FaturarAtePkr.Location = New System.Drawing.Point(692, 486)
        Me.FaturarAtePkr.Name = "FaturarAtePkr"
        Me.FaturarAtePkr.Size = New System.Drawing.Size(100, 20)
        Me.FaturarAtePkr.TabIndex = 14
        '
        'Label36
        '
        Me.Label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label36.AutoSize = True
        Me.Label36.ForeColor = System.Drawing.Color.Blue
        Me.Label36.Location = New System.Drawing.Point(673, 488)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(13, 13)
        Me.Label36.TabIndex = 13
        Me.Label36.Text = "a"
        '
        'FaturarDePkr
        '
        Me.FaturarDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaturarDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FaturarDePkr.Location = New System.Drawing.Point(567, 486)
        Me.FaturarDePkr.Name = "FaturarDePkr"
        Me.FaturarDePkr.Size = New System.Drawing.Size(100, 20)
        Me.FaturarDePkr.TabIndex = 12
        '
        'TotalizarPorLbl
        '
        Me.TotalizarPorLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalizarPorLbl.AutoSize = True
        Me.TotalizarPorLbl.ForeColor = System.Drawing.Color.Blue
        Me.TotalizarPorLbl.Location = New System.Drawing.Point(422, 488)
        Me.TotalizarPorLbl.Name = "TotalizarPorLbl"
        Me.TotalizarPorLbl.Size = New System.Drawing.Size(139, 13)
        Me.TotalizarPorLbl.TabIndex = 11
        Me.TotalizarPorLbl.Text = "Depositadas no período de:"
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(0, 0)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(323, 450)
        Me.DvwResumo.TabIndex = 0
        '
        'ImpressaoTpg
        '
        Me.ImpressaoTpg.Controls.Add(Me.ImpressaoBrw)
        Me.ImpressaoTpg.Location = New System.Drawing.Point(4, 22)
        Me.ImpressaoTpg.Name = "ImpressaoTpg"
        Me.ImpressaoTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.ImpressaoTpg.Size = New System.Drawing.Size(1338, 511)
        Me.ImpressaoTpg.TabIndex = 2
        Me.ImpressaoTpg.Text = "Impressão"
        Me.ImpressaoTpg.UseVisualStyleBackColor = True
        '
        'ImpressaoBrw
        '
        Me.ImpressaoBrw.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ImpressaoBrw.Location = New System.Drawing.Point(3, 3)
        Me.ImpressaoBrw.MinimumSize = New System.Drawing.Size(20, 20)
        Me.ImpressaoBrw.Name = "ImpressaoBrw"
        Me.ImpressaoBrw.Size = New System.Drawing.Size(1332, 505)
        Me.ImpressaoBrw.TabIndex = 0
        '
        'EletronicoTpg
        '
        Me.EletronicoTpg.Controls.Add(Me.EletronicoEmpresaCbx)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoEmpresaLbl)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoPerfilLbl)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoPerfilCbx)
        Me.EletronicoTpg.Controls.Add(Me.RadioButton1)
        Me.EletronicoTpg.Controls.Add(Me.UnidadesRdb)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoContratosLbl)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoContratosTxt)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoBoletoChk)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoBoletoAvulsoChk)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoBoletoEletronicoChk)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoPrefixosLbl)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoPrefixosTxt)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoCorridasTxt)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoPagarEmLbl)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoPagarEmPkr)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoDepositarBtn)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoPesquisarBtn)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoAtePkr)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoAteLbl)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoDePkr)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoResumoTxt)
        Me.EletronicoTpg.Controls.Add(Me.EletronicoDeLbl)
        Me.EletronicoTpg.Controls.Add(Me.DvwEletronicoResumo)
        Me.EletronicoTpg.Controls.Add(Me.DvwEletronicoCorridas)
        Me.EletronicoTpg.Location = New System.Drawing.Point(4, 22)
        Me.EletronicoTpg.Name = "EletronicoTpg"
        Me.EletronicoTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.EletronicoTpg.Size = New System.Drawing.Size(1338, 511)
        Me.EletronicoTpg.TabIndex = 3
        Me.EletronicoTpg.Text = "Eletrônico"
        Me.EletronicoTpg.UseVisualStyleBackColor = True
        '
        'EletronicoEmpresaCbx
        '
        Me.EletronicoEmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoEmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EletronicoEmpresaCbx.FormattingEnabled = True
        Me.EletronicoEmpresaCbx.Location = New System.Drawing.Point(429, 457)
        Me.EletronicoEmpresaCbx.Name = "EletronicoEmpresaCbx"
        Me.EletronicoEmpresaCbx.Size = New System.Drawing.Size(121, 21)
        Me.EletronicoEmpresaCbx.TabIndex = 132
        '
        'EletronicoEmpresaLbl
        '
        Me.EletronicoEmpresaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoEmpresaLbl.AutoSize = True
        Me.EletronicoEmpresaLbl.Location = New System.Drawing.Point(372, 460)
        Me.EletronicoEmpresaLbl.Name = "EletronicoEmpresaLbl"
        Me.EletronicoEmpresaLbl.Size = New System.Drawing.Size(51, 13)
        Me.EletronicoEmpresaLbl.TabIndex = 131
        Me.EletronicoEmpresaLbl.Text = "Empresa:"
        '
        'EletronicoPerfilLbl
        '
        Me.EletronicoPerfilLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoPerfilLbl.AutoSize = True
        Me.EletronicoPerfilLbl.BackColor = System.Drawing.Color.Yellow
        Me.EletronicoPerfilLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EletronicoPerfilLbl.Location = New System.Drawing.Point(1115, 460)
        Me.EletronicoPerfilLbl.Name = "EletronicoPerfilLbl"
        Me.EletronicoPerfilLbl.Size = New System.Drawing.Size(40, 13)
        Me.EletronicoPerfilLbl.TabIndex = 118
        Me.EletronicoPerfilLbl.Text = "Perfil:"
        '
        'EletronicoPerfilCbx
        '
        Me.EletronicoPerfilCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoPerfilCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EletronicoPerfilCbx.FormattingEnabled = True
        Me.EletronicoPerfilCbx.Location = New System.Drawing.Point(1161, 457)
        Me.EletronicoPerfilCbx.Name = "EletronicoPerfilCbx"
        Me.EletronicoPerfilCbx.Size = New System.Drawing.Size(171, 21)
        Me.EletronicoPerfilCbx.TabIndex = 118
        '
        'RadioButton1
        '
        Me.RadioButton1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(446, 486)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(86, 17)
        Me.RadioButton1.TabIndex = 130
        Me.RadioButton1.Text = "conveniadas"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'UnidadesRdb
        '
        Me.UnidadesRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UnidadesRdb.AutoSize = True
        Me.UnidadesRdb.Checked = True
        Me.UnidadesRdb.Location = New System.Drawing.Point(372, 486)
        Me.UnidadesRdb.Name = "UnidadesRdb"
        Me.UnidadesRdb.Size = New System.Drawing.Size(68, 17)
        Me.UnidadesRdb.TabIndex = 129
        Me.UnidadesRdb.TabStop = True
        Me.UnidadesRdb.Text = "unidades"
        Me.UnidadesRdb.UseVisualStyleBackColor = True
        '
        'EletronicoContratosLbl
        '
        Me.EletronicoContratosLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoContratosLbl.AutoSize = True
        Me.EletronicoContratosLbl.Location = New System.Drawing.Point(556, 460)
        Me.EletronicoContratosLbl.Name = "EletronicoContratosLbl"
        Me.EletronicoContratosLbl.Size = New System.Drawing.Size(55, 13)
        Me.EletronicoContratosLbl.TabIndex = 128
        Me.EletronicoContratosLbl.Text = "Contratos:"
        '
        'EletronicoContratosTxt
        '
        Me.EletronicoContratosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoContratosTxt.Location = New System.Drawing.Point(617, 457)
        Me.EletronicoContratosTxt.MaxLength = 2048
        Me.EletronicoContratosTxt.Name = "EletronicoContratosTxt"
        Me.EletronicoContratosTxt.Size = New System.Drawing.Size(213, 20)
        Me.EletronicoContratosTxt.TabIndex = 127
        '
        'EletronicoBoletoChk
        '
        Me.EletronicoBoletoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoBoletoChk.AutoSize = True
        Me.EletronicoBoletoChk.Location = New System.Drawing.Point(538, 487)
        Me.EletronicoBoletoChk.Name = "EletronicoBoletoChk"
        Me.EletronicoBoletoChk.Size = New System.Drawing.Size(66, 17)
        Me.EletronicoBoletoChk.TabIndex = 126
        Me.EletronicoBoletoChk.Text = "Voucher"
        Me.EletronicoBoletoChk.UseVisualStyleBackColor = True
        '
        'EletronicoBoletoAvulsoChk
        '
        Me.EletronicoBoletoAvulsoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoBoletoAvulsoChk.AutoSize = True
        Me.EletronicoBoletoAvulsoChk.Location = New System.Drawing.Point(617, 487)
        Me.EletronicoBoletoAvulsoChk.Name = "EletronicoBoletoAvulsoChk"
        Me.EletronicoBoletoAvulsoChk.Size = New System.Drawing.Size(58, 17)
        Me.EletronicoBoletoAvulsoChk.TabIndex = 125
        Me.EletronicoBoletoAvulsoChk.Text = "Avulso"
        Me.EletronicoBoletoAvulsoChk.UseVisualStyleBackColor = True
        '
        'EletronicoBoletoEletronicoChk
        '
        Me.EletronicoBoletoEletronicoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoBoletoEletronicoChk.AutoSize = True
        Me.EletronicoBoletoEletronicoChk.Location = New System.Drawing.Point(681, 487)
        Me.EletronicoBoletoEletronicoChk.Name = "EletronicoBoletoEletronicoChk"
        Me.EletronicoBoletoEletronicoChk.Size = New System.Drawing.Size(73, 17)
        Me.EletronicoBoletoEletronicoChk.TabIndex = 124
        Me.EletronicoBoletoEletronicoChk.Text = "Eletrônico"
        Me.EletronicoBoletoEletronicoChk.UseVisualStyleBackColor = True
        '
        'EletronicoPrefixosLbl
        '
        Me.EletronicoPrefixosLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoPrefixosLbl.AutoSize = True
        Me.EletronicoPrefixosLbl.Location = New System.Drawing.Point(836, 460)
        Me.EletronicoPrefixosLbl.Name = "EletronicoPrefixosLbl"
        Me.EletronicoPrefixosLbl.Size = New System.Drawing.Size(47, 13)
        Me.EletronicoPrefixosLbl.TabIndex = 123
        Me.EletronicoPrefixosLbl.Text = "Prefixos:"
        '
        'EletronicoPrefixosTxt
        '
        Me.EletronicoPrefixosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoPrefixosTxt.Location = New System.Drawing.Point(889, 457)
        Me.EletronicoPrefixosTxt.MaxLength = 2048
        Me.EletronicoPrefixosTxt.Multiline = True
        Me.EletronicoPrefixosTxt.Name = "EletronicoPrefixosTxt"
        Me.EletronicoPrefixosTxt.Size = New System.Drawing.Size(210, 20)
        Me.EletronicoPrefixosTxt.TabIndex = 118
        '
        'EletronicoCorridasTxt
        '
        Me.EletronicoCorridasTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EletronicoCorridasTxt.Location = New System.Drawing.Point(4, 485)
        Me.EletronicoCorridasTxt.Name = "EletronicoCorridasTxt"
        Me.EletronicoCorridasTxt.Size = New System.Drawing.Size(362, 20)
        Me.EletronicoCorridasTxt.TabIndex = 4
        '
        'EletronicoPagarEmLbl
        '
        Me.EletronicoPagarEmLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoPagarEmLbl.AutoSize = True
        Me.EletronicoPagarEmLbl.Location = New System.Drawing.Point(1100, 488)
        Me.EletronicoPagarEmLbl.Name = "EletronicoPagarEmLbl"
        Me.EletronicoPagarEmLbl.Size = New System.Drawing.Size(55, 13)
        Me.EletronicoPagarEmLbl.TabIndex = 10
        Me.EletronicoPagarEmLbl.Text = "Pagar em:"
        '
        'EletronicoPagarEmPkr
        '
        Me.EletronicoPagarEmPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoPagarEmPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EletronicoPagarEmPkr.Location = New System.Drawing.Point(1161, 485)
        Me.EletronicoPagarEmPkr.Name = "EletronicoPagarEmPkr"
        Me.EletronicoPagarEmPkr.Size = New System.Drawing.Size(100, 20)
        Me.EletronicoPagarEmPkr.TabIndex = 11
        '
        'EletronicoDepositarBtn
        '
        Me.EletronicoDepositarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoDepositarBtn.Location = New System.Drawing.Point(1267, 483)
        Me.EletronicoDepositarBtn.Name = "EletronicoDepositarBtn"
        Me.EletronicoDepositarBtn.Size = New System.Drawing.Size(65, 23)
        Me.EletronicoDepositarBtn.TabIndex = 12
        Me.EletronicoDepositarBtn.Text = "Depositar"
        Me.EletronicoDepositarBtn.UseVisualStyleBackColor = True
        '
        'EletronicoPesquisarBtn
        '
        Me.EletronicoPesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoPesquisarBtn.Location = New System.Drawing.Point(1024, 483)
        Me.EletronicoPesquisarBtn.Name = "EletronicoPesquisarBtn"
        Me.EletronicoPesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.EletronicoPesquisarBtn.TabIndex = 9
        Me.EletronicoPesquisarBtn.Text = "Pesquisar"
        Me.EletronicoPesquisarBtn.UseVisualStyleBackColor = True
        '
        'EletronicoAtePkr
        '
        Me.EletronicoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EletronicoAtePkr.Location = New System.Drawing.Point(923, 485)
        Me.EletronicoAtePkr.Name = "EletronicoAtePkr"
        Me.EletronicoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.EletronicoAtePkr.TabIndex = 8
        '
        'EletronicoAteLbl
        '
        Me.EletronicoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoAteLbl.AutoSize = True
        Me.EletronicoAteLbl.Location = New System.Drawing.Point(906, 488)
        Me.EletronicoAteLbl.Name = "EletronicoAteLbl"
        Me.EletronicoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.EletronicoAteLbl.TabIndex = 7
        Me.EletronicoAteLbl.Text = "a"
        '
        'EletronicoDePkr
        '
        Me.EletronicoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EletronicoDePkr.Location = New System.Drawing.Point(807, 485)
        Me.EletronicoDePkr.Name = "EletronicoDePkr"
        Me.EletronicoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.EletronicoDePkr.TabIndex = 6
        '
        'EletronicoResumoTxt
        '
        Me.EletronicoResumoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EletronicoResumoTxt.Location = New System.Drawing.Point(4, 457)
        Me.EletronicoResumoTxt.Name = "EletronicoResumoTxt"
        Me.EletronicoResumoTxt.Size = New System.Drawing.Size(362, 20)
        Me.EletronicoResumoTxt.TabIndex = 3
        '
        'EletronicoDeLbl
        '
        Me.EletronicoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EletronicoDeLbl.AutoSize = True
        Me.EletronicoDeLbl.Location = New System.Drawing.Point(753, 488)
        Me.EletronicoDeLbl.Name = "EletronicoDeLbl"
        Me.EletronicoDeLbl.Size = New System.Drawing.Size(48, 13)
        Me.EletronicoDeLbl.TabIndex = 5
        Me.EletronicoDeLbl.Text = "Corridas:"
        '
        'DvwEletronicoResumo
        '
        Me.DvwEletronicoResumo.AllowUserToOrderColumns = True
        Me.DvwEletronicoResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwEletronicoResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwEletronicoResumo.Location = New System.Drawing.Point(4, 3)
        Me.DvwEletronicoResumo.Name = "DvwEletronicoResumo"
        Me.DvwEletronicoResumo.Size = New System.Drawing.Size(651, 448)
        Me.DvwEletronicoResumo.TabIndex = 1
        '
        'DvwEletronicoCorridas
        '
        Me.DvwEletronicoCorridas.AllowUserToOrderColumns = True
        Me.DvwEletronicoCorridas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwEletronicoCorridas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwEletronicoCorridas.Location = New System.Drawing.Point(661, 3)
        Me.DvwEletronicoCorridas.Name = "DvwEletronicoCorridas"
        Me.DvwEletronicoCorridas.Size = New System.Drawing.Size(671, 448)
        Me.DvwEletronicoCorridas.TabIndex = 2
        '
        'DepositoPesquisarBtn
        '
        Me.DepositoPesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DepositoPesquisarBtn.Location = New System.Drawing.Point(726, 581)
        Me.DepositoPesquisarBtn.Name = "DepositoPesquisarBtn"
        Me.DepositoPesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.DepositoPesquisarBtn.TabIndex = 101
        Me.DepositoPesquisarBtn.Text = "&1-Pesquisar"
        Me.DepositoPesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarBtn.Location = New System.Drawing.Point(908, 581)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(75, 23)
        Me.GravarBtn.TabIndex = 102
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(1267, 581)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 110
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(4, 583)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(362, 20)
        Me.StatusTxt.TabIndex = 6
        '
        'NovoBoletoBtn
        '
        Me.NovoBoletoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NovoBoletoBtn.Location = New System.Drawing.Point(989, 581)
        Me.NovoBoletoBtn.Name = "NovoBoletoBtn"
        Me.NovoBoletoBtn.Size = New System.Drawing.Size(85, 23)
        Me.NovoBoletoBtn.TabIndex = 103
        Me.NovoBoletoBtn.Text = "&3-novo voucher"
        Me.NovoBoletoBtn.UseVisualStyleBackColor = True
        '
        'ReciboBtn
        '
        Me.ReciboBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReciboBtn.Location = New System.Drawing.Point(1186, 581)
        Me.ReciboBtn.Name = "ReciboBtn"
        Me.ReciboBtn.Size = New System.Drawing.Size(75, 23)
        Me.ReciboBtn.TabIndex = 105
        Me.ReciboBtn.Text = "&5-Recibo"
        Me.ReciboBtn.UseVisualStyleBackColor = True
        '
        'PagarReceberBtn
        '
        Me.PagarReceberBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagarReceberBtn.Location = New System.Drawing.Point(1080, 581)
        Me.PagarReceberBtn.Name = "PagarReceberBtn"
        Me.PagarReceberBtn.Size = New System.Drawing.Size(100, 23)
        Me.PagarReceberBtn.TabIndex = 104
        Me.PagarReceberBtn.Text = "&4-Pagar/Receber"
        Me.PagarReceberBtn.UseVisualStyleBackColor = True
        '
        'FaturarPnl
        '
        Me.FaturarPnl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaturarPnl.Controls.Add(Me.ConferenciaBtn)
        Me.FaturarPnl.Controls.Add(Me.VencimentoLbl)
        Me.FaturarPnl.Controls.Add(Me.DbtVencimentoPkr)
        Me.FaturarPnl.Controls.Add(Me.GerarFaturaBtn)
        Me.FaturarPnl.Controls.Add(Me.NaoFaturarBoletoBtn)
        Me.FaturarPnl.Controls.Add(Me.FaturarBoletoBtn)
        Me.FaturarPnl.Location = New System.Drawing.Point(845, 0)
        Me.FaturarPnl.Name = "FaturarPnl"
        Me.FaturarPnl.Size = New System.Drawing.Size(497, 52)
        Me.FaturarPnl.TabIndex = 111
        '
        'ConferenciaBtn
        '
        Me.ConferenciaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConferenciaBtn.Location = New System.Drawing.Point(6, 24)
        Me.ConferenciaBtn.Name = "ConferenciaBtn"
        Me.ConferenciaBtn.Size = New System.Drawing.Size(82, 23)
        Me.ConferenciaBtn.TabIndex = 112
        Me.ConferenciaBtn.Text = "&8-Conferência"
        Me.ConferenciaBtn.UseVisualStyleBackColor = True
        '
        'VencimentoLbl
        '
        Me.VencimentoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoLbl.AutoSize = True
        Me.VencimentoLbl.Location = New System.Drawing.Point(310, 9)
        Me.VencimentoLbl.Name = "VencimentoLbl"
        Me.VencimentoLbl.Size = New System.Drawing.Size(63, 13)
        Me.VencimentoLbl.TabIndex = 115
        Me.VencimentoLbl.Text = "&Vencimento"
        '
        'DbtVencimentoPkr
        '
        Me.DbtVencimentoPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DbtVencimentoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DbtVencimentoPkr.Location = New System.Drawing.Point(308, 26)
        Me.DbtVencimentoPkr.Name = "DbtVencimentoPkr"
        Me.DbtVencimentoPkr.Size = New System.Drawing.Size(100, 20)
        Me.DbtVencimentoPkr.TabIndex = 116
        '
        'GerarFaturaBtn
        '
        Me.GerarFaturaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GerarFaturaBtn.Location = New System.Drawing.Point(414, 24)
        Me.GerarFaturaBtn.Name = "GerarFaturaBtn"
        Me.GerarFaturaBtn.Size = New System.Drawing.Size(75, 23)
        Me.GerarFaturaBtn.TabIndex = 117
        Me.GerarFaturaBtn.Text = "&Gerar fatura"
        Me.GerarFaturaBtn.UseVisualStyleBackColor = True
        '
        'NaoFaturarBoletoBtn
        '
        Me.NaoFaturarBoletoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NaoFaturarBoletoBtn.Location = New System.Drawing.Point(191, 24)
        Me.NaoFaturarBoletoBtn.Name = "NaoFaturarBoletoBtn"
        Me.NaoFaturarBoletoBtn.Size = New System.Drawing.Size(111, 23)
        Me.NaoFaturarBoletoBtn.TabIndex = 114
        Me.NaoFaturarBoletoBtn.Text = "&Não faturar voucher"
        Me.NaoFaturarBoletoBtn.UseVisualStyleBackColor = True
        '
        'FaturarBoletoBtn
        '
        Me.FaturarBoletoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaturarBoletoBtn.Location = New System.Drawing.Point(95, 24)
        Me.FaturarBoletoBtn.Name = "FaturarBoletoBtn"
        Me.FaturarBoletoBtn.Size = New System.Drawing.Size(90, 23)
        Me.FaturarBoletoBtn.TabIndex = 113
        Me.FaturarBoletoBtn.Text = "&Faturar voucher"
        Me.FaturarBoletoBtn.UseVisualStyleBackColor = True
        '
        'PrefixoConveniadaTxt
        '
        Me.PrefixoConveniadaTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixoConveniadaTxt.Location = New System.Drawing.Point(674, 583)
        Me.PrefixoConveniadaTxt.MaxLength = 6
        Me.PrefixoConveniadaTxt.Name = "PrefixoConveniadaTxt"
        Me.PrefixoConveniadaTxt.Size = New System.Drawing.Size(46, 20)
        Me.PrefixoConveniadaTxt.TabIndex = 100
        '
        'PrefixoConveniadaDataCbx
        '
        Me.PrefixoConveniadaDataCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixoConveniadaDataCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PrefixoConveniadaDataCbx.FormattingEnabled = True
        Me.PrefixoConveniadaDataCbx.Location = New System.Drawing.Point(588, 583)
        Me.PrefixoConveniadaDataCbx.Name = "PrefixoConveniadaDataCbx"
        Me.PrefixoConveniadaDataCbx.Size = New System.Drawing.Size(80, 21)
        Me.PrefixoConveniadaDataCbx.TabIndex = 99
        '
        'AuditarBtn
        '
        Me.AuditarBtn.Location = New System.Drawing.Point(751, 10)
        Me.AuditarBtn.Name = "AuditarBtn"
        Me.AuditarBtn.Size = New System.Drawing.Size(75, 23)
        Me.AuditarBtn.TabIndex = 112
        Me.AuditarBtn.Text = "Auditar"
        Me.AuditarBtn.UseVisualStyleBackColor = True
        '
        'PastaDestinoLbl
        '
        Me.PastaDestinoLbl.AutoSize = True
        Me.PastaDestinoLbl.Location = New System.Drawing.Point(254, 15)
        Me.PastaDestinoLbl.Name = "PastaDestinoLbl"
        Me.PastaDestinoLbl.Size = New System.Drawing.Size(90, 13)
        Me.PastaDestinoLbl.TabIndex = 113
        Me.PastaDestinoLbl.Text = "Pasta p/imagens:"
        '
        'PastaDestinoTxt
        '
        Me.PastaDestinoTxt.Location = New System.Drawing.Point(350, 12)
        Me.PastaDestinoTxt.MaxLength = 100
        Me.PastaDestinoTxt.Name = "PastaDestinoTxt"
        Me.PastaDestinoTxt.Size = New System.Drawing.Size(265, 20)
        Me.PastaDestinoTxt.TabIndex = 114
        Me.PastaDestinoTxt.TabStop = False
        '
        'PesquisarDesdePkr
        '
        Me.PesquisarDesdePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarDesdePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PesquisarDesdePkr.Location = New System.Drawing.Point(807, 583)
        Me.PesquisarDesdePkr.Name = "PesquisarDesdePkr"
        Me.PesquisarDesdePkr.Size = New System.Drawing.Size(95, 20)
        Me.PesquisarDesdePkr.TabIndex = 116
        '
        'EnviarEmailAoClicarChk
        '
        Me.EnviarEmailAoClicarChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnviarEmailAoClicarChk.AutoSize = True
        Me.EnviarEmailAoClicarChk.Location = New System.Drawing.Point(415, 585)
        Me.EnviarEmailAoClicarChk.Name = "EnviarEmailAoClicarChk"
        Me.EnviarEmailAoClicarChk.Size = New System.Drawing.Size(167, 17)
        Me.EnviarEmailAoClicarChk.TabIndex = 122
        Me.EnviarEmailAoClicarChk.Text = "Enviar e-mail ao clicar no núm"
        Me.EnviarEmailAoClicarChk.UseVisualStyleBackColor = True
        '
        'QruDaConveniadaChk
        '
        Me.QruDaConveniadaChk.AutoSize = True
        Me.QruDaConveniadaChk.Location = New System.Drawing.Point(621, 14)
        Me.QruDaConveniadaChk.Name = "QruDaConveniadaChk"
        Me.QruDaConveniadaChk.Size = New System.Drawing.Size(124, 17)
        Me.QruDaConveniadaChk.TabIndex = 123
        Me.QruDaConveniadaChk.Text = "QRU da conveniada"
        Me.QruDaConveniadaChk.UseVisualStyleBackColor = True
        Me.QruDaConveniadaChk.Visible = False
        '
        'FRMDPTI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1346, 616)
        Me.Controls.Add(Me.QruDaConveniadaChk)
        Me.Controls.Add(Me.EnviarEmailAoClicarChk)
        Me.Controls.Add(Me.PesquisarDesdePkr)
        Me.Controls.Add(Me.PastaDestinoTxt)
        Me.Controls.Add(Me.PastaDestinoLbl)
        Me.Controls.Add(Me.AuditarBtn)
        Me.Controls.Add(Me.PrefixoConveniadaDataCbx)
        Me.Controls.Add(Me.PrefixoConveniadaTxt)
        Me.Controls.Add(Me.FaturarPnl)
        Me.Controls.Add(Me.PagarReceberBtn)
        Me.Controls.Add(Me.ReciboBtn)
        Me.Controls.Add(Me.NovoBoletoBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.DepositoPesquisarBtn)
        Me.Controls.Add(Me.DepositoTbc)
        Me.Controls.Add(Me.DepositoTxt)
        Me.Controls.Add(Me.DepositoLbl)
        Me.Name = "FRMDPTI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDPTI1 - RDs (depósito de Boletos e Wappa)"
        Me.DepositoTbc.ResumeLayout(False)
        Me.DadosTpg.ResumeLayout(False)
        Me.DadosTpg.PerformLayout()
        CType(Me.DvwImagens, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDepositos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BoletoPnl.ResumeLayout(False)
        Me.BoletoPnl.PerformLayout()
        Me.DepositoPnl.ResumeLayout(False)
        Me.DepositoPnl.PerformLayout()
        Me.CreditarDebitarGbx.ResumeLayout(False)
        Me.CreditarDebitarGbx.PerformLayout()
        Me.AcumuladoGbx.ResumeLayout(False)
        Me.AcumuladoGbx.PerformLayout()
        Me.InformadoGbx.ResumeLayout(False)
        Me.InformadoGbx.PerformLayout()
        CType(Me.DvwDepositantes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FaturamentoTpg.ResumeLayout(False)
        Me.FaturamentoTpg.PerformLayout()
        CType(Me.DvwResumoBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumoCc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImpressaoTpg.ResumeLayout(False)
        Me.EletronicoTpg.ResumeLayout(False)
        Me.EletronicoTpg.PerformLayout()
        CType(Me.DvwEletronicoResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwEletronicoCorridas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FaturarPnl.ResumeLayout(False)
        Me.FaturarPnl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
