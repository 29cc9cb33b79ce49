Partial Class FRMMTRI3
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Tbc = New System.Windows.Forms.TabControl()
        Me.MotoristaTbp = New System.Windows.Forms.TabPage()
        Me.MotoristaPnl = New System.Windows.Forms.Panel()
        Me.PrefixoQruTxt = New System.Windows.Forms.TextBox()
        Me.QrCodePbx = New System.Windows.Forms.PictureBox()
        Me.CobrarPeloPagarMeBtn = New System.Windows.Forms.Button()
        Me.PesquisarCepBtn = New System.Windows.Forms.Button()
        Me.ImprimirBoletosOuEmailBtn = New System.Windows.Forms.Button()
        Me.MensalidadeLbl = New System.Windows.Forms.Label()
        Me.RegistrarMensalidadeChk = New System.Windows.Forms.CheckBox()
        Me.TabelaMensalidadeCbx = New System.Windows.Forms.ComboBox()
        Me.TabelaMensalidadeLbl = New System.Windows.Forms.Label()
        Me.PeriodoMensalidadeCbx = New System.Windows.Forms.ComboBox()
        Me.PeriodoMensalidadeLbl = New System.Windows.Forms.Label()
        Me.DescMensalidadeLbl = New System.Windows.Forms.Label()
        Me.DescMensalidadeTxt = New System.Windows.Forms.TextBox()
        Me.VenctoMensalidadeLbl = New System.Windows.Forms.Label()
        Me.VenctoMensalidadeTxt = New System.Windows.Forms.TextBox()
        Me.QtPrefixosDoCpfTxt = New System.Windows.Forms.TextBox()
        Me.AceitarBoletosTerceirosChk = New System.Windows.Forms.CheckBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.PerfilCbx = New System.Windows.Forms.ComboBox()
        Me.PessoaCbx = New System.Windows.Forms.ComboBox()
        Me.AtualizarParaPkr = New System.Windows.Forms.DateTimePicker()
        Me.BoletosPorEmailChk = New System.Windows.Forms.CheckBox()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.BarraPrefixo1o2oTxt = New System.Windows.Forms.TextBox()
        Me.BarraPrefixoLbl = New System.Windows.Forms.Label()
        Me.DesligamentoTxt = New System.Windows.Forms.TextBox()
        Me.DesligamentoLbl = New System.Windows.Forms.Label()
        Me.EmpresaPbx = New System.Windows.Forms.PictureBox()
        Me.MatriculaTxt = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.SituacaoTxt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AdmissaoTxt = New System.Windows.Forms.TextBox()
        Me.PrefixoTxt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TipoUnidadeCbx = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CnhCategoriaCbx = New System.Windows.Forms.ComboBox()
        Me.EscolaridadeCbx = New System.Windows.Forms.ComboBox()
        Me.CondutaxValidadeTxt = New System.Windows.Forms.TextBox()
        Me.CondutaxTxt = New System.Windows.Forms.TextBox()
        Me.CnhValidadeTxt = New System.Windows.Forms.TextBox()
        Me.CnhTxt = New System.Windows.Forms.TextBox()
        Me.SexoCbx = New System.Windows.Forms.ComboBox()
        Me.CepTxt = New System.Windows.Forms.TextBox()
        Me.EstadoTxt = New System.Windows.Forms.TextBox()
        Me.CidadeTxt = New System.Windows.Forms.TextBox()
        Me.BairroTxt = New System.Windows.Forms.TextBox()
        Me.ComplTxt = New System.Windows.Forms.TextBox()
        Me.NumeroTxt = New System.Windows.Forms.TextBox()
        Me.EnderecoTxt = New System.Windows.Forms.TextBox()
        Me.CelDddNumeroTxt = New System.Windows.Forms.TextBox()
        Me.TelefoneTxt = New System.Windows.Forms.TextBox()
        Me.NascimentoTxt = New System.Windows.Forms.TextBox()
        Me.InssTxt = New System.Windows.Forms.TextBox()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.RgInscrTxt = New System.Windows.Forms.TextBox()
        Me.EmailTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.CondutaxValidadeLbl = New System.Windows.Forms.Label()
        Me.CondutaxLbl = New System.Windows.Forms.Label()
        Me.CnhValidadeLbl = New System.Windows.Forms.Label()
        Me.CnhCategoriaLbl = New System.Windows.Forms.Label()
        Me.CnhLbl = New System.Windows.Forms.Label()
        Me.EscolaridadeLbl = New System.Windows.Forms.Label()
        Me.SexoLbl = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CelularTxt = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.NascimentoLbl = New System.Windows.Forms.Label()
        Me.InssLbl = New System.Windows.Forms.Label()
        Me.RgInscrLbl = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DadosDoMotoristaTxt = New System.Windows.Forms.TextBox()
        Me.EmpresaLbl = New System.Windows.Forms.Label()
        Me.DvwBoletos = New System.Windows.Forms.DataGridView()
        Me.FotoBrw = New System.Windows.Forms.WebBrowser()
        Me.ContaTbp = New System.Windows.Forms.TabPage()
        Me.ContaPnl = New System.Windows.Forms.Panel()
        Me.ObsPixLbl = New System.Windows.Forms.Label()
        Me.ChavePixTxt = New System.Windows.Forms.TextBox()
        Me.ChavePixLbl = New System.Windows.Forms.Label()
        Me.TipoPixCbx = New System.Windows.Forms.ComboBox()
        Me.UsarPixChk = New System.Windows.Forms.CheckBox()
        Me.TipoContaCbx = New System.Windows.Forms.ComboBox()
        Me.CpfCnpjTitularTxt = New System.Windows.Forms.TextBox()
        Me.PessoaTitularCbx = New System.Windows.Forms.ComboBox()
        Me.NomeTitularTxt = New System.Windows.Forms.TextBox()
        Me.TitularCbx = New System.Windows.Forms.ComboBox()
        Me.ContaTxt = New System.Windows.Forms.TextBox()
        Me.BancoCbx = New System.Windows.Forms.ComboBox()
        Me.AgenciaTxt = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CpfCnpjTitularLbl = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.DadosDaContaTxt = New System.Windows.Forms.TextBox()
        Me.DiversosTbp = New System.Windows.Forms.TabPage()
        Me.DiversosPnl = New System.Windows.Forms.Panel()
        Me.IdWappaTxt = New System.Windows.Forms.TextBox()
        Me.IdWappaLbl = New System.Windows.Forms.Label()
        Me.IdRappiPayTxt = New System.Windows.Forms.TextBox()
        Me.IdRappiPayLbl = New System.Windows.Forms.Label()
        Me.VeiculoGbx = New System.Windows.Forms.GroupBox()
        Me.CombustivelCbx = New System.Windows.Forms.ComboBox()
        Me.AlvaraLbl = New System.Windows.Forms.Label()
        Me.AlvaraVenctoLbl = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.NomeFrotaTxt = New System.Windows.Forms.TextBox()
        Me.NomeFrotaLbl = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.AlvaraTxt = New System.Windows.Forms.TextBox()
        Me.AlvaraVenctoTxt = New System.Windows.Forms.TextBox()
        Me.PlacaTxt = New System.Windows.Forms.TextBox()
        Me.MarcaModeloTxt = New System.Windows.Forms.TextBox()
        Me.AnoModeloTxt = New System.Windows.Forms.TextBox()
        Me.AnoFabricacaoTxt = New System.Windows.Forms.TextBox()
        Me.RenavamTxt = New System.Windows.Forms.TextBox()
        Me.MotoristaGbx = New System.Windows.Forms.GroupBox()
        Me.BarraMatriculaTxt = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.BarraTelefoneTxt = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.BarraNomeTxt = New System.Windows.Forms.TextBox()
        Me.BarraPrefixoTxt = New System.Windows.Forms.TextBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.CartoesAceitosGbx = New System.Windows.Forms.GroupBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.RedeChk = New System.Windows.Forms.CheckBox()
        Me.EloChk = New System.Windows.Forms.CheckBox()
        Me.AmexChk = New System.Windows.Forms.CheckBox()
        Me.MastercardChk = New System.Windows.Forms.CheckBox()
        Me.VisaChk = New System.Windows.Forms.CheckBox()
        Me.DebitoChk = New System.Windows.Forms.CheckBox()
        Me.CreditoChk = New System.Windows.Forms.CheckBox()
        Me.AlvaraProprietarioGbx = New System.Windows.Forms.GroupBox()
        Me.AlvaraCelularLbl = New System.Windows.Forms.Label()
        Me.AlvaraCelularTxt = New System.Windows.Forms.TextBox()
        Me.AlvaraTelefoneLbl = New System.Windows.Forms.Label()
        Me.AlvaraTelefoneTxt = New System.Windows.Forms.TextBox()
        Me.AlvaraNomeLbl = New System.Windows.Forms.Label()
        Me.AlvaraNomeTxt = New System.Windows.Forms.TextBox()
        Me.DtHrUsuarioAltTxt = New System.Windows.Forms.TextBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.ObsTxt = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.ExPrefixoTxt = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.DadosDiversosTxt = New System.Windows.Forms.TextBox()
        Me.PesquisaTbp = New System.Windows.Forms.TabPage()
        Me.DvwMotoristas = New System.Windows.Forms.DataGridView()
        Me.LancamentosTbp = New System.Windows.Forms.TabPage()
        Me.LancamentosPnl = New System.Windows.Forms.Panel()
        Me.IncluirOsInativosChk = New System.Windows.Forms.CheckBox()
        Me.SaldosBtn = New System.Windows.Forms.Button()
        Me.LdpGbx = New System.Windows.Forms.GroupBox()
        Me.CtaNomeTxt = New System.Windows.Forms.TextBox()
        Me.LdpCtaContaCbx = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LdpGravarBtn = New System.Windows.Forms.Button()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.LdpValorTxt = New System.Windows.Forms.TextBox()
        Me.LdpDescricaoTxt = New System.Windows.Forms.TextBox()
        Me.LdpHistoricoTxt = New System.Windows.Forms.TextBox()
        Me.LdpDataTxt = New System.Windows.Forms.TextBox()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.BltDdbBtn = New System.Windows.Forms.Button()
        Me.LdpTxt = New System.Windows.Forms.TextBox()
        Me.BltDdbTxt = New System.Windows.Forms.TextBox()
        Me.DptTxt = New System.Windows.Forms.TextBox()
        Me.FtmTxt = New System.Windows.Forms.TextBox()
        Me.DvwBlt = New System.Windows.Forms.DataGridView()
        Me.DvwDdb = New System.Windows.Forms.DataGridView()
        Me.DvwFtm = New System.Windows.Forms.DataGridView()
        Me.DvwLdp = New System.Windows.Forms.DataGridView()
        Me.DvwDpt = New System.Windows.Forms.DataGridView()
        Me.DvwSaldos = New System.Windows.Forms.DataGridView()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.ExcluirDebitoBtn = New System.Windows.Forms.Button()
        Me.DesligarBtn = New System.Windows.Forms.Button()
        Me.ReativarBtn = New System.Windows.Forms.Button()
        Me.AlterarVencimentoBtn = New System.Windows.Forms.Button()
        Me.LiberarPrefixoBtn = New System.Windows.Forms.Button()
        Me.FotoBtn = New System.Windows.Forms.Button()
        Me.FotoCbx = New System.Windows.Forms.ComboBox()
        Me.ArquivoOfd = New System.Windows.Forms.OpenFileDialog()
        Me.PendenciasChk = New System.Windows.Forms.CheckBox()
        Me.LancamentoDeDebitosCreditosChk = New System.Windows.Forms.CheckBox()
        Me.SaldosChk = New System.Windows.Forms.CheckBox()
        Me.Tbc.SuspendLayout()
        Me.MotoristaTbp.SuspendLayout()
        Me.MotoristaPnl.SuspendLayout()
        CType(Me.QrCodePbx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmpresaPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContaTbp.SuspendLayout()
        Me.ContaPnl.SuspendLayout()
        Me.DiversosTbp.SuspendLayout()
        Me.DiversosPnl.SuspendLayout()
        Me.VeiculoGbx.SuspendLayout()
        Me.MotoristaGbx.SuspendLayout()
        Me.CartoesAceitosGbx.SuspendLayout()
        Me.AlvaraProprietarioGbx.SuspendLayout()
        Me.PesquisaTbp.SuspendLayout()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LancamentosTbp.SuspendLayout()
        Me.LancamentosPnl.SuspendLayout()
        Me.LdpGbx.SuspendLayout()
        CType(Me.DvwBlt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDdb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwFtm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLdp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwDpt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwSaldos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Tbc
        '
        Me.Tbc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Tbc.Controls.Add(Me.MotoristaTbp)
        Me.Tbc.Controls.Add(Me.ContaTbp)
        Me.Tbc.Controls.Add(Me.DiversosTbp)
        Me.Tbc.Controls.Add(Me.PesquisaTbp)
        Me.Tbc.Controls.Add(Me.LancamentosTbp)
        Me.Tbc.Location = New System.Drawing.Point(12, 12)
        Me.Tbc.Name = "Tbc"
        Me.Tbc.SelectedIndex = 0
        Me.Tbc.Size = New System.Drawing.Size(984, 497)
        Me.Tbc.TabIndex = 29
        '
        'MotoristaTbp
        '
        Me.MotoristaTbp.Controls.Add(Me.MotoristaPnl)
        Me.MotoristaTbp.Location = New System.Drawing.Point(4, 22)
        Me.MotoristaTbp.Name = "MotoristaTbp"
        Me.MotoristaTbp.Padding = New System.Windows.Forms.Padding(3)
        Me.MotoristaTbp.Size = New System.Drawing.Size(976, 471)
        Me.MotoristaTbp.TabIndex = 0
        Me.MotoristaTbp.Text = "A-Motorista"
        Me.MotoristaTbp.UseVisualStyleBackColor = True
        '
        'MotoristaPnl
        '
        Me.MotoristaPnl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MotoristaPnl.Controls.Add(Me.PrefixoQruTxt)
        Me.MotoristaPnl.Controls.Add(Me.QrCodePbx)
        Me.MotoristaPnl.Controls.Add(Me.CobrarPeloPagarMeBtn)
        Me.MotoristaPnl.Controls.Add(Me.PesquisarCepBtn)
        Me.MotoristaPnl.Controls.Add(Me.ImprimirBoletosOuEmailBtn)
        Me.MotoristaPnl.Controls.Add(Me.MensalidadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.RegistrarMensalidadeChk)
        Me.MotoristaPnl.Controls.Add(Me.TabelaMensalidadeCbx)
        Me.MotoristaPnl.Controls.Add(Me.TabelaMensalidadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.PeriodoMensalidadeCbx)
        Me.MotoristaPnl.Controls.Add(Me.PeriodoMensalidadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.DescMensalidadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.DescMensalidadeTxt)
        Me.MotoristaPnl.Controls.Add(Me.VenctoMensalidadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.VenctoMensalidadeTxt)
        Me.MotoristaPnl.Controls.Add(Me.QtPrefixosDoCpfTxt)
        Me.MotoristaPnl.Controls.Add(Me.AceitarBoletosTerceirosChk)
        Me.MotoristaPnl.Controls.Add(Me.Label62)
        Me.MotoristaPnl.Controls.Add(Me.PerfilCbx)
        Me.MotoristaPnl.Controls.Add(Me.PessoaCbx)
        Me.MotoristaPnl.Controls.Add(Me.AtualizarParaPkr)
        Me.MotoristaPnl.Controls.Add(Me.BoletosPorEmailChk)
        Me.MotoristaPnl.Controls.Add(Me.DvwLancamentos)
        Me.MotoristaPnl.Controls.Add(Me.BarraPrefixo1o2oTxt)
        Me.MotoristaPnl.Controls.Add(Me.BarraPrefixoLbl)
        Me.MotoristaPnl.Controls.Add(Me.DesligamentoTxt)
        Me.MotoristaPnl.Controls.Add(Me.DesligamentoLbl)
        Me.MotoristaPnl.Controls.Add(Me.EmpresaPbx)
        Me.MotoristaPnl.Controls.Add(Me.MatriculaTxt)
        Me.MotoristaPnl.Controls.Add(Me.Label50)
        Me.MotoristaPnl.Controls.Add(Me.SituacaoTxt)
        Me.MotoristaPnl.Controls.Add(Me.Label2)
        Me.MotoristaPnl.Controls.Add(Me.AdmissaoTxt)
        Me.MotoristaPnl.Controls.Add(Me.PrefixoTxt)
        Me.MotoristaPnl.Controls.Add(Me.Label3)
        Me.MotoristaPnl.Controls.Add(Me.Label1)
        Me.MotoristaPnl.Controls.Add(Me.TipoUnidadeCbx)
        Me.MotoristaPnl.Controls.Add(Me.Label12)
        Me.MotoristaPnl.Controls.Add(Me.CnhCategoriaCbx)
        Me.MotoristaPnl.Controls.Add(Me.EscolaridadeCbx)
        Me.MotoristaPnl.Controls.Add(Me.CondutaxValidadeTxt)
        Me.MotoristaPnl.Controls.Add(Me.CondutaxTxt)
        Me.MotoristaPnl.Controls.Add(Me.CnhValidadeTxt)
        Me.MotoristaPnl.Controls.Add(Me.CnhTxt)
        Me.MotoristaPnl.Controls.Add(Me.SexoCbx)
        Me.MotoristaPnl.Controls.Add(Me.CepTxt)
        Me.MotoristaPnl.Controls.Add(Me.EstadoTxt)
        Me.MotoristaPnl.Controls.Add(Me.CidadeTxt)
        Me.MotoristaPnl.Controls.Add(Me.BairroTxt)
        Me.MotoristaPnl.Controls.Add(Me.ComplTxt)
        Me.MotoristaPnl.Controls.Add(Me.NumeroTxt)
        Me.MotoristaPnl.Controls.Add(Me.EnderecoTxt)
        Me.MotoristaPnl.Controls.Add(Me.CelDddNumeroTxt)
        Me.MotoristaPnl.Controls.Add(Me.TelefoneTxt)
        Me.MotoristaPnl.Controls.Add(Me.NascimentoTxt)
        Me.MotoristaPnl.Controls.Add(Me.InssTxt)
        Me.MotoristaPnl.Controls.Add(Me.CpfCnpjTxt)
        Me.MotoristaPnl.Controls.Add(Me.RgInscrTxt)
        Me.MotoristaPnl.Controls.Add(Me.EmailTxt)
        Me.MotoristaPnl.Controls.Add(Me.NomeTxt)
        Me.MotoristaPnl.Controls.Add(Me.EmpresaCbx)
        Me.MotoristaPnl.Controls.Add(Me.CondutaxValidadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.CondutaxLbl)
        Me.MotoristaPnl.Controls.Add(Me.CnhValidadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.CnhCategoriaLbl)
        Me.MotoristaPnl.Controls.Add(Me.CnhLbl)
        Me.MotoristaPnl.Controls.Add(Me.EscolaridadeLbl)
        Me.MotoristaPnl.Controls.Add(Me.SexoLbl)
        Me.MotoristaPnl.Controls.Add(Me.Label19)
        Me.MotoristaPnl.Controls.Add(Me.Label18)
        Me.MotoristaPnl.Controls.Add(Me.Label17)
        Me.MotoristaPnl.Controls.Add(Me.Label16)
        Me.MotoristaPnl.Controls.Add(Me.Label15)
        Me.MotoristaPnl.Controls.Add(Me.Label14)
        Me.MotoristaPnl.Controls.Add(Me.Label13)
        Me.MotoristaPnl.Controls.Add(Me.CelularTxt)
        Me.MotoristaPnl.Controls.Add(Me.Label11)
        Me.MotoristaPnl.Controls.Add(Me.NascimentoLbl)
        Me.MotoristaPnl.Controls.Add(Me.InssLbl)
        Me.MotoristaPnl.Controls.Add(Me.RgInscrLbl)
        Me.MotoristaPnl.Controls.Add(Me.Label6)
        Me.MotoristaPnl.Controls.Add(Me.Label5)
        Me.MotoristaPnl.Controls.Add(Me.DadosDoMotoristaTxt)
        Me.MotoristaPnl.Controls.Add(Me.EmpresaLbl)
        Me.MotoristaPnl.Controls.Add(Me.DvwBoletos)
        Me.MotoristaPnl.Controls.Add(Me.FotoBrw)
        Me.MotoristaPnl.Location = New System.Drawing.Point(0, 0)
        Me.MotoristaPnl.Name = "MotoristaPnl"
        Me.MotoristaPnl.Size = New System.Drawing.Size(976, 468)
        Me.MotoristaPnl.TabIndex = 89
        '
        'PrefixoQruTxt
        '
        Me.PrefixoQruTxt.Location = New System.Drawing.Point(9, 5)
        Me.PrefixoQruTxt.MaxLength = 5
        Me.PrefixoQruTxt.Name = "PrefixoQruTxt"
        Me.PrefixoQruTxt.Size = New System.Drawing.Size(50, 20)
        Me.PrefixoQruTxt.TabIndex = 113
        Me.PrefixoQruTxt.CharacterCasing = CharacterCasing.Upper
        Me.PrefixoQruTxt.TextAlign = HorizontalAlignment.Center
        '
        'QrCodePbx
        '
        Me.QrCodePbx.Location = New System.Drawing.Point(246, 168)
        Me.QrCodePbx.Name = "QrCodePbx"
        Me.QrCodePbx.Size = New System.Drawing.Size(191, 191)
        Me.QrCodePbx.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.QrCodePbx.TabIndex = 1012
        Me.QrCodePbx.TabStop = False
        Me.QrCodePbx.Visible = False
        '
        'CobrarPeloPagarMeBtn
        '
        Me.CobrarPeloPagarMeBtn.Location = New System.Drawing.Point(241, 442)
        Me.CobrarPeloPagarMeBtn.Name = "CobrarPeloPagarMeBtn"
        Me.CobrarPeloPagarMeBtn.Size = New System.Drawing.Size(196, 23)
        Me.CobrarPeloPagarMeBtn.TabIndex = 1011
        Me.CobrarPeloPagarMeBtn.Text = "Cobrar pelo pagar.me"
        Me.CobrarPeloPagarMeBtn.UseVisualStyleBackColor = True
        '
        'PesquisarCepBtn
        '
        Me.PesquisarCepBtn.Location = New System.Drawing.Point(316, 204)
        Me.PesquisarCepBtn.Name = "PesquisarCepBtn"
        Me.PesquisarCepBtn.Size = New System.Drawing.Size(121, 23)
        Me.PesquisarCepBtn.TabIndex = 126
        Me.PesquisarCepBtn.Text = "&6-pesquisar CEP"
        Me.PesquisarCepBtn.UseVisualStyleBackColor = True
        '
        'ImprimirBoletosOuEmailBtn
        '
        Me.ImprimirBoletosOuEmailBtn.Location = New System.Drawing.Point(824, 100)
        Me.ImprimirBoletosOuEmailBtn.Name = "ImprimirBoletosOuEmailBtn"
        Me.ImprimirBoletosOuEmailBtn.Size = New System.Drawing.Size(146, 23)
        Me.ImprimirBoletosOuEmailBtn.TabIndex = 1002
        Me.ImprimirBoletosOuEmailBtn.Text = "Imprimir boleto(s)"
        Me.ImprimirBoletosOuEmailBtn.UseVisualStyleBackColor = True
        '
        'MensalidadeLbl
        '
        Me.MensalidadeLbl.AutoSize = True
        Me.MensalidadeLbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MensalidadeLbl.ForeColor = System.Drawing.Color.Blue
        Me.MensalidadeLbl.Location = New System.Drawing.Point(443, 144)
        Me.MensalidadeLbl.Name = "MensalidadeLbl"
        Me.MensalidadeLbl.Size = New System.Drawing.Size(95, 13)
        Me.MensalidadeLbl.TabIndex = 150
        Me.MensalidadeLbl.Text = "MENSALIDADE"
        '
        'RegistrarMensalidadeChk
        '
        Me.RegistrarMensalidadeChk.AutoSize = True
        Me.RegistrarMensalidadeChk.Location = New System.Drawing.Point(825, 143)
        Me.RegistrarMensalidadeChk.Name = "RegistrarMensalidadeChk"
        Me.RegistrarMensalidadeChk.Size = New System.Drawing.Size(68, 17)
        Me.RegistrarMensalidadeChk.TabIndex = 159
        Me.RegistrarMensalidadeChk.Text = "Registrar"
        Me.RegistrarMensalidadeChk.UseVisualStyleBackColor = True
        '
        'TabelaMensalidadeCbx
        '
        Me.TabelaMensalidadeCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabelaMensalidadeCbx.FormattingEnabled = True
        Me.TabelaMensalidadeCbx.Location = New System.Drawing.Point(630, 141)
        Me.TabelaMensalidadeCbx.Name = "TabelaMensalidadeCbx"
        Me.TabelaMensalidadeCbx.Size = New System.Drawing.Size(100, 21)
        Me.TabelaMensalidadeCbx.TabIndex = 154
        '
        'TabelaMensalidadeLbl
        '
        Me.TabelaMensalidadeLbl.AutoSize = True
        Me.TabelaMensalidadeLbl.Location = New System.Drawing.Point(627, 125)
        Me.TabelaMensalidadeLbl.Name = "TabelaMensalidadeLbl"
        Me.TabelaMensalidadeLbl.Size = New System.Drawing.Size(40, 13)
        Me.TabelaMensalidadeLbl.TabIndex = 153
        Me.TabelaMensalidadeLbl.Text = "Tabela"
        '
        'PeriodoMensalidadeCbx
        '
        Me.PeriodoMensalidadeCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodoMensalidadeCbx.FormattingEnabled = True
        Me.PeriodoMensalidadeCbx.Location = New System.Drawing.Point(544, 141)
        Me.PeriodoMensalidadeCbx.Name = "PeriodoMensalidadeCbx"
        Me.PeriodoMensalidadeCbx.Size = New System.Drawing.Size(80, 21)
        Me.PeriodoMensalidadeCbx.TabIndex = 152
        '
        'PeriodoMensalidadeLbl
        '
        Me.PeriodoMensalidadeLbl.AutoSize = True
        Me.PeriodoMensalidadeLbl.Location = New System.Drawing.Point(541, 125)
        Me.PeriodoMensalidadeLbl.Name = "PeriodoMensalidadeLbl"
        Me.PeriodoMensalidadeLbl.Size = New System.Drawing.Size(39, 13)
        Me.PeriodoMensalidadeLbl.TabIndex = 151
        Me.PeriodoMensalidadeLbl.Text = "Perído"
        '
        'DescMensalidadeLbl
        '
        Me.DescMensalidadeLbl.AutoSize = True
        Me.DescMensalidadeLbl.Location = New System.Drawing.Point(781, 125)
        Me.DescMensalidadeLbl.Name = "DescMensalidadeLbl"
        Me.DescMensalidadeLbl.Size = New System.Drawing.Size(41, 13)
        Me.DescMensalidadeLbl.TabIndex = 157
        Me.DescMensalidadeLbl.Text = "% desc"
        Me.DescMensalidadeLbl.Visible = False
        '
        'DescMensalidadeTxt
        '
        Me.DescMensalidadeTxt.Location = New System.Drawing.Point(784, 141)
        Me.DescMensalidadeTxt.MaxLength = 6
        Me.DescMensalidadeTxt.Name = "DescMensalidadeTxt"
        Me.DescMensalidadeTxt.Size = New System.Drawing.Size(38, 20)
        Me.DescMensalidadeTxt.TabIndex = 158
        Me.DescMensalidadeTxt.Visible = False
        '
        'VenctoMensalidadeLbl
        '
        Me.VenctoMensalidadeLbl.AutoSize = True
        Me.VenctoMensalidadeLbl.Location = New System.Drawing.Point(733, 125)
        Me.VenctoMensalidadeLbl.Name = "VenctoMensalidadeLbl"
        Me.VenctoMensalidadeLbl.Size = New System.Drawing.Size(45, 13)
        Me.VenctoMensalidadeLbl.TabIndex = 155
        Me.VenctoMensalidadeLbl.Text = "dia vcto"
        '
        'VenctoMensalidadeTxt
        '
        Me.VenctoMensalidadeTxt.Location = New System.Drawing.Point(736, 141)
        Me.VenctoMensalidadeTxt.MaxLength = 2
        Me.VenctoMensalidadeTxt.Name = "VenctoMensalidadeTxt"
        Me.VenctoMensalidadeTxt.Size = New System.Drawing.Size(42, 20)
        Me.VenctoMensalidadeTxt.TabIndex = 156
        '
        'QtPrefixosDoCpfTxt
        '
        Me.QtPrefixosDoCpfTxt.BackColor = System.Drawing.Color.Yellow
        Me.QtPrefixosDoCpfTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.QtPrefixosDoCpfTxt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.QtPrefixosDoCpfTxt.Location = New System.Drawing.Point(6, 36)
        Me.QtPrefixosDoCpfTxt.Name = "QtPrefixosDoCpfTxt"
        Me.QtPrefixosDoCpfTxt.ReadOnly = True
        Me.QtPrefixosDoCpfTxt.Size = New System.Drawing.Size(99, 20)
        Me.QtPrefixosDoCpfTxt.TabIndex = 159
        Me.QtPrefixosDoCpfTxt.TabStop = False
        Me.QtPrefixosDoCpfTxt.Text = "cpf c/0 prefixos"
        Me.QtPrefixosDoCpfTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.QtPrefixosDoCpfTxt.Visible = False
        '
        'AceitarBoletosTerceirosChk
        '
        Me.AceitarBoletosTerceirosChk.AutoSize = True
        Me.AceitarBoletosTerceirosChk.Location = New System.Drawing.Point(902, 143)
        Me.AceitarBoletosTerceirosChk.Name = "AceitarBoletosTerceirosChk"
        Me.AceitarBoletosTerceirosChk.Size = New System.Drawing.Size(67, 17)
        Me.AceitarBoletosTerceirosChk.TabIndex = 150
        Me.AceitarBoletosTerceirosChk.Text = "Boleteiro"
        Me.AceitarBoletosTerceirosChk.UseVisualStyleBackColor = True
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(481, 34)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(33, 13)
        Me.Label62.TabIndex = 90
        Me.Label62.Text = "Perfil:"
        '
        'PerfilCbx
        '
        Me.PerfilCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PerfilCbx.FormattingEnabled = True
        Me.PerfilCbx.Location = New System.Drawing.Point(520, 31)
        Me.PerfilCbx.Name = "PerfilCbx"
        Me.PerfilCbx.Size = New System.Drawing.Size(121, 21)
        Me.PerfilCbx.TabIndex = 116
        '
        'PessoaCbx
        '
        Me.PessoaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PessoaCbx.FormattingEnabled = True
        Me.PessoaCbx.Location = New System.Drawing.Point(33, 154)
        Me.PessoaCbx.Name = "PessoaCbx"
        Me.PessoaCbx.Size = New System.Drawing.Size(72, 21)
        Me.PessoaCbx.TabIndex = 120
        '
        'AtualizarParaPkr
        '
        Me.AtualizarParaPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.AtualizarParaPkr.Location = New System.Drawing.Point(721, 102)
        Me.AtualizarParaPkr.Name = "AtualizarParaPkr"
        Me.AtualizarParaPkr.Size = New System.Drawing.Size(97, 20)
        Me.AtualizarParaPkr.TabIndex = 161
        Me.AtualizarParaPkr.TabStop = False
        '
        'BoletosPorEmailChk
        '
        Me.BoletosPorEmailChk.AutoSize = True
        Me.BoletosPorEmailChk.Location = New System.Drawing.Point(647, 104)
        Me.BoletosPorEmailChk.Name = "BoletosPorEmailChk"
        Me.BoletosPorEmailChk.Size = New System.Drawing.Size(68, 17)
        Me.BoletosPorEmailChk.TabIndex = 160
        Me.BoletosPorEmailChk.TabStop = False
        Me.BoletosPorEmailChk.Text = "E-mail p/"
        Me.BoletosPorEmailChk.UseVisualStyleBackColor = True
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(443, 365)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(530, 103)
        Me.DvwLancamentos.TabIndex = 163
        Me.DvwLancamentos.TabStop = False
        '
        'BarraPrefixo1o2oTxt
        '
        Me.BarraPrefixo1o2oTxt.Location = New System.Drawing.Point(520, 100)
        Me.BarraPrefixo1o2oTxt.MaxLength = 60
        Me.BarraPrefixo1o2oTxt.Name = "BarraPrefixo1o2oTxt"
        Me.BarraPrefixo1o2oTxt.Size = New System.Drawing.Size(121, 20)
        Me.BarraPrefixo1o2oTxt.TabIndex = 122
        '
        'BarraPrefixoLbl
        '
        Me.BarraPrefixoLbl.AutoSize = True
        Me.BarraPrefixoLbl.Location = New System.Drawing.Point(449, 105)
        Me.BarraPrefixoLbl.Name = "BarraPrefixoLbl"
        Me.BarraPrefixoLbl.Size = New System.Drawing.Size(65, 13)
        Me.BarraPrefixoLbl.TabIndex = 151
        Me.BarraPrefixoLbl.Text = "1º motorista:"
        '
        'DesligamentoTxt
        '
        Me.DesligamentoTxt.Location = New System.Drawing.Point(728, 76)
        Me.DesligamentoTxt.MaxLength = 60
        Me.DesligamentoTxt.Name = "DesligamentoTxt"
        Me.DesligamentoTxt.Size = New System.Drawing.Size(193, 20)
        Me.DesligamentoTxt.TabIndex = 122
        '
        'DesligamentoLbl
        '
        Me.DesligamentoLbl.AutoSize = True
        Me.DesligamentoLbl.Location = New System.Drawing.Point(648, 79)
        Me.DesligamentoLbl.Name = "DesligamentoLbl"
        Me.DesligamentoLbl.Size = New System.Drawing.Size(74, 13)
        Me.DesligamentoLbl.TabIndex = 121
        Me.DesligamentoLbl.Text = "Desligamento:"
        '
        'EmpresaPbx
        '
        Me.EmpresaPbx.Location = New System.Drawing.Point(647, 5)
        Me.EmpresaPbx.Name = "EmpresaPbx"
        Me.EmpresaPbx.Size = New System.Drawing.Size(274, 65)
        Me.EmpresaPbx.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.EmpresaPbx.TabIndex = 148
        Me.EmpresaPbx.TabStop = False
        Me.EmpresaPbx.Visible = False
        '
        'MatriculaTxt
        '
        Me.MatriculaTxt.Location = New System.Drawing.Point(111, 76)
        Me.MatriculaTxt.MaxLength = 6
        Me.MatriculaTxt.Name = "MatriculaTxt"
        Me.MatriculaTxt.Size = New System.Drawing.Size(121, 20)
        Me.MatriculaTxt.TabIndex = 114
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(462, 8)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(52, 13)
        Me.Label50.TabIndex = 120
        Me.Label50.Text = "Situação:"
        '
        'SituacaoTxt
        '
        Me.SituacaoTxt.Location = New System.Drawing.Point(520, 5)
        Me.SituacaoTxt.MaxLength = 60
        Me.SituacaoTxt.Name = "SituacaoTxt"
        Me.SituacaoTxt.Size = New System.Drawing.Size(121, 20)
        Me.SituacaoTxt.TabIndex = 119
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 147
        Me.Label2.Text = "Matrícula:"
        '
        'AdmissaoTxt
        '
        Me.AdmissaoTxt.Location = New System.Drawing.Point(316, 76)
        Me.AdmissaoTxt.MaxLength = 10
        Me.AdmissaoTxt.Name = "AdmissaoTxt"
        Me.AdmissaoTxt.Size = New System.Drawing.Size(121, 20)
        Me.AdmissaoTxt.TabIndex = 115
        '
        'PrefixoTxt
        '
        Me.PrefixoTxt.Location = New System.Drawing.Point(111, 5)
        Me.PrefixoTxt.MaxLength = 60
        Me.PrefixoTxt.Name = "PrefixoTxt"
        Me.PrefixoTxt.Size = New System.Drawing.Size(326, 20)
        Me.PrefixoTxt.TabIndex = 118
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(63, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 117
        Me.Label3.Text = "Prefixo:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(238, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 145
        Me.Label1.Text = "Data entrada:"
        '
        'TipoUnidadeCbx
        '
        Me.TipoUnidadeCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoUnidadeCbx.FormattingEnabled = True
        Me.TipoUnidadeCbx.Location = New System.Drawing.Point(520, 76)
        Me.TipoUnidadeCbx.Name = "TipoUnidadeCbx"
        Me.TipoUnidadeCbx.Size = New System.Drawing.Size(121, 21)
        Me.TipoUnidadeCbx.TabIndex = 117
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(483, 79)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(31, 13)
        Me.Label12.TabIndex = 144
        Me.Label12.Text = "Tipo:"
        '
        'CnhCategoriaCbx
        '
        Me.CnhCategoriaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CnhCategoriaCbx.FormattingEnabled = True
        Me.CnhCategoriaCbx.Location = New System.Drawing.Point(111, 362)
        Me.CnhCategoriaCbx.Name = "CnhCategoriaCbx"
        Me.CnhCategoriaCbx.Size = New System.Drawing.Size(121, 21)
        Me.CnhCategoriaCbx.TabIndex = 137
        '
        'EscolaridadeCbx
        '
        Me.EscolaridadeCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EscolaridadeCbx.FormattingEnabled = True
        Me.EscolaridadeCbx.Location = New System.Drawing.Point(111, 415)
        Me.EscolaridadeCbx.Name = "EscolaridadeCbx"
        Me.EscolaridadeCbx.Size = New System.Drawing.Size(121, 21)
        Me.EscolaridadeCbx.TabIndex = 141
        '
        'CondutaxValidadeTxt
        '
        Me.CondutaxValidadeTxt.Location = New System.Drawing.Point(316, 389)
        Me.CondutaxValidadeTxt.MaxLength = 10
        Me.CondutaxValidadeTxt.Name = "CondutaxValidadeTxt"
        Me.CondutaxValidadeTxt.Size = New System.Drawing.Size(121, 20)
        Me.CondutaxValidadeTxt.TabIndex = 140
        '
        'CondutaxTxt
        '
        Me.CondutaxTxt.Location = New System.Drawing.Point(111, 389)
        Me.CondutaxTxt.MaxLength = 10
        Me.CondutaxTxt.Name = "CondutaxTxt"
        Me.CondutaxTxt.Size = New System.Drawing.Size(121, 20)
        Me.CondutaxTxt.TabIndex = 139
        '
        'CnhValidadeTxt
        '
        Me.CnhValidadeTxt.Location = New System.Drawing.Point(316, 362)
        Me.CnhValidadeTxt.MaxLength = 10
        Me.CnhValidadeTxt.Name = "CnhValidadeTxt"
        Me.CnhValidadeTxt.Size = New System.Drawing.Size(121, 20)
        Me.CnhValidadeTxt.TabIndex = 138
        '
        'CnhTxt
        '
        Me.CnhTxt.Location = New System.Drawing.Point(316, 336)
        Me.CnhTxt.MaxLength = 11
        Me.CnhTxt.Name = "CnhTxt"
        Me.CnhTxt.Size = New System.Drawing.Size(121, 20)
        Me.CnhTxt.TabIndex = 136
        '
        'SexoCbx
        '
        Me.SexoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SexoCbx.FormattingEnabled = True
        Me.SexoCbx.Location = New System.Drawing.Point(111, 336)
        Me.SexoCbx.Name = "SexoCbx"
        Me.SexoCbx.Size = New System.Drawing.Size(121, 21)
        Me.SexoCbx.TabIndex = 135
        '
        'CepTxt
        '
        Me.CepTxt.Location = New System.Drawing.Point(171, 310)
        Me.CepTxt.MaxLength = 9
        Me.CepTxt.Name = "CepTxt"
        Me.CepTxt.Size = New System.Drawing.Size(61, 20)
        Me.CepTxt.TabIndex = 133
        '
        'EstadoTxt
        '
        Me.EstadoTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.EstadoTxt.Location = New System.Drawing.Point(111, 310)
        Me.EstadoTxt.MaxLength = 2
        Me.EstadoTxt.Name = "EstadoTxt"
        Me.EstadoTxt.Size = New System.Drawing.Size(22, 20)
        Me.EstadoTxt.TabIndex = 132
        Me.EstadoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CidadeTxt
        '
        Me.CidadeTxt.Location = New System.Drawing.Point(316, 284)
        Me.CidadeTxt.MaxLength = 50
        Me.CidadeTxt.Name = "CidadeTxt"
        Me.CidadeTxt.Size = New System.Drawing.Size(121, 20)
        Me.CidadeTxt.TabIndex = 131
        '
        'BairroTxt
        '
        Me.BairroTxt.Location = New System.Drawing.Point(111, 284)
        Me.BairroTxt.MaxLength = 50
        Me.BairroTxt.Name = "BairroTxt"
        Me.BairroTxt.Size = New System.Drawing.Size(121, 20)
        Me.BairroTxt.TabIndex = 130
        '
        'ComplTxt
        '
        Me.ComplTxt.Location = New System.Drawing.Point(316, 258)
        Me.ComplTxt.MaxLength = 50
        Me.ComplTxt.Name = "ComplTxt"
        Me.ComplTxt.Size = New System.Drawing.Size(121, 20)
        Me.ComplTxt.TabIndex = 129
        '
        'NumeroTxt
        '
        Me.NumeroTxt.Location = New System.Drawing.Point(111, 258)
        Me.NumeroTxt.MaxLength = 5
        Me.NumeroTxt.Name = "NumeroTxt"
        Me.NumeroTxt.Size = New System.Drawing.Size(121, 20)
        Me.NumeroTxt.TabIndex = 128
        '
        'EnderecoTxt
        '
        Me.EnderecoTxt.Location = New System.Drawing.Point(111, 232)
        Me.EnderecoTxt.MaxLength = 100
        Me.EnderecoTxt.Name = "EnderecoTxt"
        Me.EnderecoTxt.Size = New System.Drawing.Size(326, 20)
        Me.EnderecoTxt.TabIndex = 127
        '
        'CelDddNumeroTxt
        '
        Me.CelDddNumeroTxt.Location = New System.Drawing.Point(111, 206)
        Me.CelDddNumeroTxt.MaxLength = 14
        Me.CelDddNumeroTxt.Name = "CelDddNumeroTxt"
        Me.CelDddNumeroTxt.Size = New System.Drawing.Size(121, 20)
        Me.CelDddNumeroTxt.TabIndex = 125
        '
        'TelefoneTxt
        '
        Me.TelefoneTxt.Location = New System.Drawing.Point(316, 180)
        Me.TelefoneTxt.MaxLength = 100
        Me.TelefoneTxt.Name = "TelefoneTxt"
        Me.TelefoneTxt.Size = New System.Drawing.Size(121, 20)
        Me.TelefoneTxt.TabIndex = 124
        '
        'NascimentoTxt
        '
        Me.NascimentoTxt.Location = New System.Drawing.Point(316, 310)
        Me.NascimentoTxt.MaxLength = 10
        Me.NascimentoTxt.Name = "NascimentoTxt"
        Me.NascimentoTxt.Size = New System.Drawing.Size(121, 20)
        Me.NascimentoTxt.TabIndex = 134
        '
        'InssTxt
        '
        Me.InssTxt.Location = New System.Drawing.Point(111, 180)
        Me.InssTxt.MaxLength = 15
        Me.InssTxt.Name = "InssTxt"
        Me.InssTxt.Size = New System.Drawing.Size(121, 20)
        Me.InssTxt.TabIndex = 123
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(111, 154)
        Me.CpfCnpjTxt.MaxLength = 18
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(121, 20)
        Me.CpfCnpjTxt.TabIndex = 121
        '
        'RgInscrTxt
        '
        Me.RgInscrTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.RgInscrTxt.Location = New System.Drawing.Point(316, 154)
        Me.RgInscrTxt.MaxLength = 25
        Me.RgInscrTxt.Name = "RgInscrTxt"
        Me.RgInscrTxt.Size = New System.Drawing.Size(121, 20)
        Me.RgInscrTxt.TabIndex = 122
        '
        'EmailTxt
        '
        Me.EmailTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.EmailTxt.Location = New System.Drawing.Point(111, 128)
        Me.EmailTxt.MaxLength = 100
        Me.EmailTxt.Name = "EmailTxt"
        Me.EmailTxt.Size = New System.Drawing.Size(326, 20)
        Me.EmailTxt.TabIndex = 119
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(111, 102)
        Me.NomeTxt.MaxLength = 60
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(326, 20)
        Me.NomeTxt.TabIndex = 118
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(520, 55)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(121, 21)
        Me.EmpresaCbx.TabIndex = 114
        Me.EmpresaCbx.Visible = False
        '
        'CondutaxValidadeLbl
        '
        Me.CondutaxValidadeLbl.AutoSize = True
        Me.CondutaxValidadeLbl.Location = New System.Drawing.Point(259, 392)
        Me.CondutaxValidadeLbl.Name = "CondutaxValidadeLbl"
        Me.CondutaxValidadeLbl.Size = New System.Drawing.Size(51, 13)
        Me.CondutaxValidadeLbl.TabIndex = 113
        Me.CondutaxValidadeLbl.Text = "Validade:"
        '
        'CondutaxLbl
        '
        Me.CondutaxLbl.AutoSize = True
        Me.CondutaxLbl.Location = New System.Drawing.Point(35, 392)
        Me.CondutaxLbl.Name = "CondutaxLbl"
        Me.CondutaxLbl.Size = New System.Drawing.Size(70, 13)
        Me.CondutaxLbl.TabIndex = 112
        Me.CondutaxLbl.Text = "CONDUTAX:"
        '
        'CnhValidadeLbl
        '
        Me.CnhValidadeLbl.AutoSize = True
        Me.CnhValidadeLbl.Location = New System.Drawing.Point(259, 365)
        Me.CnhValidadeLbl.Name = "CnhValidadeLbl"
        Me.CnhValidadeLbl.Size = New System.Drawing.Size(51, 13)
        Me.CnhValidadeLbl.TabIndex = 111
        Me.CnhValidadeLbl.Text = "Validade:"
        '
        'CnhCategoriaLbl
        '
        Me.CnhCategoriaLbl.AutoSize = True
        Me.CnhCategoriaLbl.Location = New System.Drawing.Point(50, 365)
        Me.CnhCategoriaLbl.Name = "CnhCategoriaLbl"
        Me.CnhCategoriaLbl.Size = New System.Drawing.Size(55, 13)
        Me.CnhCategoriaLbl.TabIndex = 110
        Me.CnhCategoriaLbl.Text = "Categoria:"
        '
        'CnhLbl
        '
        Me.CnhLbl.AutoSize = True
        Me.CnhLbl.Location = New System.Drawing.Point(262, 339)
        Me.CnhLbl.Name = "CnhLbl"
        Me.CnhLbl.Size = New System.Drawing.Size(48, 13)
        Me.CnhLbl.TabIndex = 109
        Me.CnhLbl.Text = "Nº CNH:"
        '
        'EscolaridadeLbl
        '
        Me.EscolaridadeLbl.AutoSize = True
        Me.EscolaridadeLbl.Location = New System.Drawing.Point(33, 418)
        Me.EscolaridadeLbl.Name = "EscolaridadeLbl"
        Me.EscolaridadeLbl.Size = New System.Drawing.Size(71, 13)
        Me.EscolaridadeLbl.TabIndex = 108
        Me.EscolaridadeLbl.Text = "Escolaridade:"
        '
        'SexoLbl
        '
        Me.SexoLbl.AutoSize = True
        Me.SexoLbl.Location = New System.Drawing.Point(71, 339)
        Me.SexoLbl.Name = "SexoLbl"
        Me.SexoLbl.Size = New System.Drawing.Size(34, 13)
        Me.SexoLbl.TabIndex = 107
        Me.SexoLbl.Text = "Sexo:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(137, 313)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 13)
        Me.Label19.TabIndex = 106
        Me.Label19.Text = "cep:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(81, 313)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 13)
        Me.Label18.TabIndex = 105
        Me.Label18.Text = "UF:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(267, 287)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(43, 13)
        Me.Label17.TabIndex = 104
        Me.Label17.Text = "Cidade:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(68, 287)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(37, 13)
        Me.Label16.TabIndex = 103
        Me.Label16.Text = "Bairro:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(236, 261)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(74, 13)
        Me.Label15.TabIndex = 102
        Me.Label15.Text = "Complemento:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(58, 261)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(47, 13)
        Me.Label14.TabIndex = 101
        Me.Label14.Text = "Número:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(49, 235)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 13)
        Me.Label13.TabIndex = 100
        Me.Label13.Text = "Endereço:"
        '
        'CelularTxt
        '
        Me.CelularTxt.AutoSize = True
        Me.CelularTxt.Location = New System.Drawing.Point(63, 209)
        Me.CelularTxt.Name = "CelularTxt"
        Me.CelularTxt.Size = New System.Drawing.Size(42, 13)
        Me.CelularTxt.TabIndex = 99
        Me.CelularTxt.Text = "Celular:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(258, 183)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(52, 13)
        Me.Label11.TabIndex = 98
        Me.Label11.Text = "Telefone:"
        '
        'NascimentoLbl
        '
        Me.NascimentoLbl.AutoSize = True
        Me.NascimentoLbl.Location = New System.Drawing.Point(244, 313)
        Me.NascimentoLbl.Name = "NascimentoLbl"
        Me.NascimentoLbl.Size = New System.Drawing.Size(66, 13)
        Me.NascimentoLbl.TabIndex = 97
        Me.NascimentoLbl.Text = "Nascimento:"
        '
        'InssLbl
        '
        Me.InssLbl.AutoSize = True
        Me.InssLbl.Location = New System.Drawing.Point(15, 183)
        Me.InssLbl.Name = "InssLbl"
        Me.InssLbl.Size = New System.Drawing.Size(90, 13)
        Me.InssLbl.TabIndex = 96
        Me.InssLbl.Text = "PIS/NIT/PASEP:"
        '
        'RgInscrLbl
        '
        Me.RgInscrLbl.AutoSize = True
        Me.RgInscrLbl.Location = New System.Drawing.Point(283, 157)
        Me.RgInscrLbl.Name = "RgInscrLbl"
        Me.RgInscrLbl.Size = New System.Drawing.Size(26, 13)
        Me.RgInscrLbl.TabIndex = 94
        Me.RgInscrLbl.Text = "RG:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(67, 131)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 13)
        Me.Label6.TabIndex = 93
        Me.Label6.Text = "E-mail:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(67, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 92
        Me.Label5.Text = "Nome:"
        '
        'DadosDoMotoristaTxt
        '
        Me.DadosDoMotoristaTxt.BackColor = System.Drawing.SystemColors.WindowText
        Me.DadosDoMotoristaTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DadosDoMotoristaTxt.ForeColor = System.Drawing.SystemColors.Window
        Me.DadosDoMotoristaTxt.Location = New System.Drawing.Point(111, 31)
        Me.DadosDoMotoristaTxt.Name = "DadosDoMotoristaTxt"
        Me.DadosDoMotoristaTxt.ReadOnly = True
        Me.DadosDoMotoristaTxt.Size = New System.Drawing.Size(326, 26)
        Me.DadosDoMotoristaTxt.TabIndex = 91
        Me.DadosDoMotoristaTxt.TabStop = False
        Me.DadosDoMotoristaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'EmpresaLbl
        '
        Me.EmpresaLbl.AutoSize = True
        Me.EmpresaLbl.Location = New System.Drawing.Point(463, 58)
        Me.EmpresaLbl.Name = "EmpresaLbl"
        Me.EmpresaLbl.Size = New System.Drawing.Size(51, 13)
        Me.EmpresaLbl.TabIndex = 90
        Me.EmpresaLbl.Text = "Empresa:"
        Me.EmpresaLbl.Visible = False
        '
        'DvwBoletos
        '
        Me.DvwBoletos.AllowUserToOrderColumns = True
        Me.DvwBoletos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwBoletos.Location = New System.Drawing.Point(443, 168)
        Me.DvwBoletos.Name = "DvwBoletos"
        Me.DvwBoletos.Size = New System.Drawing.Size(530, 191)
        Me.DvwBoletos.TabIndex = 162
        Me.DvwBoletos.TabStop = False
        '
        'FotoBrw
        '
        Me.FotoBrw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FotoBrw.Location = New System.Drawing.Point(443, 141)
        Me.FotoBrw.MinimumSize = New System.Drawing.Size(20, 20)
        Me.FotoBrw.Name = "FotoBrw"
        Me.FotoBrw.Size = New System.Drawing.Size(533, 330)
        Me.FotoBrw.TabIndex = 166
        '
        'ContaTbp
        '
        Me.ContaTbp.Controls.Add(Me.ContaPnl)
        Me.ContaTbp.Controls.Add(Me.DadosDaContaTxt)
        Me.ContaTbp.Location = New System.Drawing.Point(4, 22)
        Me.ContaTbp.Name = "ContaTbp"
        Me.ContaTbp.Padding = New System.Windows.Forms.Padding(3)
        Me.ContaTbp.Size = New System.Drawing.Size(976, 471)
        Me.ContaTbp.TabIndex = 3
        Me.ContaTbp.Text = "B-Conta"
        Me.ContaTbp.UseVisualStyleBackColor = True
        '
        'ContaPnl
        '
        Me.ContaPnl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContaPnl.Controls.Add(Me.ObsPixLbl)
        Me.ContaPnl.Controls.Add(Me.ChavePixTxt)
        Me.ContaPnl.Controls.Add(Me.ChavePixLbl)
        Me.ContaPnl.Controls.Add(Me.TipoPixCbx)
        Me.ContaPnl.Controls.Add(Me.UsarPixChk)
        Me.ContaPnl.Controls.Add(Me.TipoContaCbx)
        Me.ContaPnl.Controls.Add(Me.CpfCnpjTitularTxt)
        Me.ContaPnl.Controls.Add(Me.PessoaTitularCbx)
        Me.ContaPnl.Controls.Add(Me.NomeTitularTxt)
        Me.ContaPnl.Controls.Add(Me.TitularCbx)
        Me.ContaPnl.Controls.Add(Me.ContaTxt)
        Me.ContaPnl.Controls.Add(Me.BancoCbx)
        Me.ContaPnl.Controls.Add(Me.AgenciaTxt)
        Me.ContaPnl.Controls.Add(Me.Label36)
        Me.ContaPnl.Controls.Add(Me.CpfCnpjTitularLbl)
        Me.ContaPnl.Controls.Add(Me.Label34)
        Me.ContaPnl.Controls.Add(Me.Label33)
        Me.ContaPnl.Controls.Add(Me.Label32)
        Me.ContaPnl.Controls.Add(Me.Label31)
        Me.ContaPnl.Controls.Add(Me.Label30)
        Me.ContaPnl.Controls.Add(Me.Label29)
        Me.ContaPnl.Location = New System.Drawing.Point(0, 26)
        Me.ContaPnl.Name = "ContaPnl"
        Me.ContaPnl.Size = New System.Drawing.Size(852, 386)
        Me.ContaPnl.TabIndex = 91
        '
        'ObsPixLbl
        '
        Me.ObsPixLbl.AutoSize = True
        Me.ObsPixLbl.BackColor = System.Drawing.Color.Yellow
        Me.ObsPixLbl.Location = New System.Drawing.Point(346, 108)
        Me.ObsPixLbl.Name = "ObsPixLbl"
        Me.ObsPixLbl.Size = New System.Drawing.Size(341, 13)
        Me.ObsPixLbl.TabIndex = 165
        Me.ObsPixLbl.Text = "ATENÇÃO: a chave PIX só pode ser de conta com o CPF do motorista"
        Me.ObsPixLbl.Visible = False
        '
        'ChavePixTxt
        '
        Me.ChavePixTxt.Location = New System.Drawing.Point(349, 85)
        Me.ChavePixTxt.MaxLength = 100
        Me.ChavePixTxt.Name = "ChavePixTxt"
        Me.ChavePixTxt.Size = New System.Drawing.Size(326, 20)
        Me.ChavePixTxt.TabIndex = 164
        '
        'ChavePixLbl
        '
        Me.ChavePixLbl.AutoSize = True
        Me.ChavePixLbl.Location = New System.Drawing.Point(238, 88)
        Me.ChavePixLbl.Name = "ChavePixLbl"
        Me.ChavePixLbl.Size = New System.Drawing.Size(61, 13)
        Me.ChavePixLbl.TabIndex = 163
        Me.ChavePixLbl.Text = "Chave PIX:"
        '
        'TipoPixCbx
        '
        Me.TipoPixCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoPixCbx.FormattingEnabled = True
        Me.TipoPixCbx.Location = New System.Drawing.Point(85, 86)
        Me.TipoPixCbx.Name = "TipoPixCbx"
        Me.TipoPixCbx.Size = New System.Drawing.Size(88, 21)
        Me.TipoPixCbx.TabIndex = 162
        '
        'UsarPixChk
        '
        Me.UsarPixChk.AutoSize = True
        Me.UsarPixChk.Location = New System.Drawing.Point(9, 88)
        Me.UsarPixChk.Name = "UsarPixChk"
        Me.UsarPixChk.Size = New System.Drawing.Size(66, 17)
        Me.UsarPixChk.TabIndex = 161
        Me.UsarPixChk.TabStop = False
        Me.UsarPixChk.Text = "usar PIX"
        Me.UsarPixChk.UseVisualStyleBackColor = True
        '
        'TipoContaCbx
        '
        Me.TipoContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoContaCbx.FormattingEnabled = True
        Me.TipoContaCbx.Location = New System.Drawing.Point(587, 60)
        Me.TipoContaCbx.Name = "TipoContaCbx"
        Me.TipoContaCbx.Size = New System.Drawing.Size(88, 21)
        Me.TipoContaCbx.TabIndex = 138
        '
        'CpfCnpjTitularTxt
        '
        Me.CpfCnpjTitularTxt.Location = New System.Drawing.Point(349, 59)
        Me.CpfCnpjTitularTxt.MaxLength = 18
        Me.CpfCnpjTitularTxt.Name = "CpfCnpjTitularTxt"
        Me.CpfCnpjTitularTxt.Size = New System.Drawing.Size(150, 20)
        Me.CpfCnpjTitularTxt.TabIndex = 137
        '
        'PessoaTitularCbx
        '
        Me.PessoaTitularCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PessoaTitularCbx.FormattingEnabled = True
        Me.PessoaTitularCbx.Location = New System.Drawing.Point(85, 59)
        Me.PessoaTitularCbx.Name = "PessoaTitularCbx"
        Me.PessoaTitularCbx.Size = New System.Drawing.Size(88, 21)
        Me.PessoaTitularCbx.TabIndex = 136
        '
        'NomeTitularTxt
        '
        Me.NomeTitularTxt.Location = New System.Drawing.Point(349, 33)
        Me.NomeTitularTxt.MaxLength = 60
        Me.NomeTitularTxt.Name = "NomeTitularTxt"
        Me.NomeTitularTxt.Size = New System.Drawing.Size(326, 20)
        Me.NomeTitularTxt.TabIndex = 126
        '
        'TitularCbx
        '
        Me.TitularCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TitularCbx.FormattingEnabled = True
        Me.TitularCbx.Location = New System.Drawing.Point(85, 33)
        Me.TitularCbx.Name = "TitularCbx"
        Me.TitularCbx.Size = New System.Drawing.Size(88, 21)
        Me.TitularCbx.TabIndex = 125
        '
        'ContaTxt
        '
        Me.ContaTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ContaTxt.Location = New System.Drawing.Point(466, 6)
        Me.ContaTxt.MaxLength = 13
        Me.ContaTxt.Name = "ContaTxt"
        Me.ContaTxt.Size = New System.Drawing.Size(100, 20)
        Me.ContaTxt.TabIndex = 124
        '
        'BancoCbx
        '
        Me.BancoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BancoCbx.FormattingEnabled = True
        Me.BancoCbx.Location = New System.Drawing.Point(82, 6)
        Me.BancoCbx.Name = "BancoCbx"
        Me.BancoCbx.Size = New System.Drawing.Size(150, 21)
        Me.BancoCbx.TabIndex = 122
        '
        'AgenciaTxt
        '
        Me.AgenciaTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.AgenciaTxt.Location = New System.Drawing.Point(349, 6)
        Me.AgenciaTxt.MaxLength = 6
        Me.AgenciaTxt.Name = "AgenciaTxt"
        Me.AgenciaTxt.Size = New System.Drawing.Size(50, 20)
        Me.AgenciaTxt.TabIndex = 123
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(505, 62)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(76, 13)
        Me.Label36.TabIndex = 98
        Me.Label36.Text = "Tipo de conta:"
        '
        'CpfCnpjTitularLbl
        '
        Me.CpfCnpjTitularLbl.AutoSize = True
        Me.CpfCnpjTitularLbl.Location = New System.Drawing.Point(238, 62)
        Me.CpfCnpjTitularLbl.Name = "CpfCnpjTitularLbl"
        Me.CpfCnpjTitularLbl.Size = New System.Drawing.Size(105, 13)
        Me.CpfCnpjTitularLbl.TabIndex = 97
        Me.CpfCnpjTitularLbl.Text = "CPF/CNPJ do titular:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 62)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(73, 13)
        Me.Label34.TabIndex = 96
        Me.Label34.Text = "Pessoa titular:"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(238, 36)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(81, 13)
        Me.Label33.TabIndex = 95
        Me.Label33.Text = "Nome do titular:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 36)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(42, 13)
        Me.Label32.TabIndex = 94
        Me.Label32.Text = "Titular?"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(405, 9)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(55, 13)
        Me.Label31.TabIndex = 93
        Me.Label31.Text = "Conta-Dv:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(238, 9)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(66, 13)
        Me.Label30.TabIndex = 92
        Me.Label30.Text = "Agência-Dv:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 9)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(41, 13)
        Me.Label29.TabIndex = 91
        Me.Label29.Text = "Banco:"
        '
        'DadosDaContaTxt
        '
        Me.DadosDaContaTxt.BackColor = System.Drawing.SystemColors.WindowText
        Me.DadosDaContaTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DadosDaContaTxt.ForeColor = System.Drawing.SystemColors.Window
        Me.DadosDaContaTxt.Location = New System.Drawing.Point(0, 0)
        Me.DadosDaContaTxt.Name = "DadosDaContaTxt"
        Me.DadosDaContaTxt.ReadOnly = True
        Me.DadosDaContaTxt.Size = New System.Drawing.Size(852, 26)
        Me.DadosDaContaTxt.TabIndex = 82
        Me.DadosDaContaTxt.TabStop = False
        Me.DadosDaContaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DiversosTbp
        '
        Me.DiversosTbp.Controls.Add(Me.DiversosPnl)
        Me.DiversosTbp.Location = New System.Drawing.Point(4, 22)
        Me.DiversosTbp.Name = "DiversosTbp"
        Me.DiversosTbp.Padding = New System.Windows.Forms.Padding(3)
        Me.DiversosTbp.Size = New System.Drawing.Size(976, 471)
        Me.DiversosTbp.TabIndex = 4
        Me.DiversosTbp.Text = "C-Diversos"
        Me.DiversosTbp.UseVisualStyleBackColor = True
        '
        'DiversosPnl
        '
        Me.DiversosPnl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiversosPnl.Controls.Add(Me.IdWappaTxt)
        Me.DiversosPnl.Controls.Add(Me.IdWappaLbl)
        Me.DiversosPnl.Controls.Add(Me.IdRappiPayTxt)
        Me.DiversosPnl.Controls.Add(Me.IdRappiPayLbl)
        Me.DiversosPnl.Controls.Add(Me.VeiculoGbx)
        Me.DiversosPnl.Controls.Add(Me.MotoristaGbx)
        Me.DiversosPnl.Controls.Add(Me.CartoesAceitosGbx)
        Me.DiversosPnl.Controls.Add(Me.AlvaraProprietarioGbx)
        Me.DiversosPnl.Controls.Add(Me.DtHrUsuarioAltTxt)
        Me.DiversosPnl.Controls.Add(Me.Label49)
        Me.DiversosPnl.Controls.Add(Me.ObsTxt)
        Me.DiversosPnl.Controls.Add(Me.Label48)
        Me.DiversosPnl.Controls.Add(Me.ExPrefixoTxt)
        Me.DiversosPnl.Controls.Add(Me.Label47)
        Me.DiversosPnl.Controls.Add(Me.DadosDiversosTxt)
        Me.DiversosPnl.Location = New System.Drawing.Point(0, 0)
        Me.DiversosPnl.Name = "DiversosPnl"
        Me.DiversosPnl.Size = New System.Drawing.Size(852, 442)
        Me.DiversosPnl.TabIndex = 0
        '
        'IdWappaTxt
        '
        Me.IdWappaTxt.Location = New System.Drawing.Point(620, 283)
        Me.IdWappaTxt.MaxLength = 11
        Me.IdWappaTxt.Name = "IdWappaTxt"
        Me.IdWappaTxt.Size = New System.Drawing.Size(68, 20)
        Me.IdWappaTxt.TabIndex = 141
        Me.IdWappaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IdWappaLbl
        '
        Me.IdWappaLbl.AutoSize = True
        Me.IdWappaLbl.Location = New System.Drawing.Point(555, 286)
        Me.IdWappaLbl.Name = "IdWappaLbl"
        Me.IdWappaLbl.Size = New System.Drawing.Size(59, 13)
        Me.IdWappaLbl.TabIndex = 140
        Me.IdWappaLbl.Text = "ID Wappa:"
        '
        'IdRappiPayTxt
        '
        Me.IdRappiPayTxt.Location = New System.Drawing.Point(773, 283)
        Me.IdRappiPayTxt.MaxLength = 11
        Me.IdRappiPayTxt.Name = "IdRappiPayTxt"
        Me.IdRappiPayTxt.Size = New System.Drawing.Size(68, 20)
        Me.IdRappiPayTxt.TabIndex = 135
        Me.IdRappiPayTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'IdRappiPayLbl
        '
        Me.IdRappiPayLbl.AutoSize = True
        Me.IdRappiPayLbl.Location = New System.Drawing.Point(694, 286)
        Me.IdRappiPayLbl.Name = "IdRappiPayLbl"
        Me.IdRappiPayLbl.Size = New System.Drawing.Size(73, 13)
        Me.IdRappiPayLbl.TabIndex = 134
        Me.IdRappiPayLbl.Text = "ID Rappi Pay:"
        '
        'VeiculoGbx
        '
        Me.VeiculoGbx.Controls.Add(Me.CombustivelCbx)
        Me.VeiculoGbx.Controls.Add(Me.AlvaraLbl)
        Me.VeiculoGbx.Controls.Add(Me.AlvaraVenctoLbl)
        Me.VeiculoGbx.Controls.Add(Me.Label39)
        Me.VeiculoGbx.Controls.Add(Me.Label40)
        Me.VeiculoGbx.Controls.Add(Me.Label41)
        Me.VeiculoGbx.Controls.Add(Me.Label42)
        Me.VeiculoGbx.Controls.Add(Me.Label43)
        Me.VeiculoGbx.Controls.Add(Me.NomeFrotaTxt)
        Me.VeiculoGbx.Controls.Add(Me.NomeFrotaLbl)
        Me.VeiculoGbx.Controls.Add(Me.Label46)
        Me.VeiculoGbx.Controls.Add(Me.AlvaraTxt)
        Me.VeiculoGbx.Controls.Add(Me.AlvaraVenctoTxt)
        Me.VeiculoGbx.Controls.Add(Me.PlacaTxt)
        Me.VeiculoGbx.Controls.Add(Me.MarcaModeloTxt)
        Me.VeiculoGbx.Controls.Add(Me.AnoModeloTxt)
        Me.VeiculoGbx.Controls.Add(Me.AnoFabricacaoTxt)
        Me.VeiculoGbx.Controls.Add(Me.RenavamTxt)
        Me.VeiculoGbx.Location = New System.Drawing.Point(6, 99)
        Me.VeiculoGbx.Name = "VeiculoGbx"
        Me.VeiculoGbx.Size = New System.Drawing.Size(843, 65)
        Me.VeiculoGbx.TabIndex = 99
        Me.VeiculoGbx.TabStop = False
        Me.VeiculoGbx.Text = "Veículo"
        '
        'CombustivelCbx
        '
        Me.CombustivelCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombustivelCbx.FormattingEnabled = True
        Me.CombustivelCbx.Location = New System.Drawing.Point(735, 32)
        Me.CombustivelCbx.Name = "CombustivelCbx"
        Me.CombustivelCbx.Size = New System.Drawing.Size(100, 21)
        Me.CombustivelCbx.TabIndex = 108
        '
        'AlvaraLbl
        '
        Me.AlvaraLbl.AutoSize = True
        Me.AlvaraLbl.Location = New System.Drawing.Point(6, 16)
        Me.AlvaraLbl.Name = "AlvaraLbl"
        Me.AlvaraLbl.Size = New System.Drawing.Size(37, 13)
        Me.AlvaraLbl.TabIndex = 84
        Me.AlvaraLbl.Text = "Alvará"
        '
        'AlvaraVenctoLbl
        '
        Me.AlvaraVenctoLbl.AutoSize = True
        Me.AlvaraVenctoLbl.Location = New System.Drawing.Point(77, 16)
        Me.AlvaraVenctoLbl.Name = "AlvaraVenctoLbl"
        Me.AlvaraVenctoLbl.Size = New System.Drawing.Size(48, 13)
        Me.AlvaraVenctoLbl.TabIndex = 85
        Me.AlvaraVenctoLbl.Text = "Validade"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(151, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(34, 13)
        Me.Label39.TabIndex = 86
        Me.Label39.Text = "Placa"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(219, 16)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(77, 13)
        Me.Label40.TabIndex = 87
        Me.Label40.Text = "Marca/Modelo"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(440, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(42, 13)
        Me.Label41.TabIndex = 88
        Me.Label41.Text = "Modelo"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(369, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(60, 13)
        Me.Label42.TabIndex = 89
        Me.Label42.Text = "Fabricação"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(511, 16)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(53, 13)
        Me.Label43.TabIndex = 90
        Me.Label43.Text = "Renavam"
        '
        'NomeFrotaTxt
        '
        Me.NomeFrotaTxt.Location = New System.Drawing.Point(595, 32)
        Me.NomeFrotaTxt.MaxLength = 25
        Me.NomeFrotaTxt.Name = "NomeFrotaTxt"
        Me.NomeFrotaTxt.Size = New System.Drawing.Size(134, 20)
        Me.NomeFrotaTxt.TabIndex = 107
        '
        'NomeFrotaLbl
        '
        Me.NomeFrotaLbl.AutoSize = True
        Me.NomeFrotaLbl.Location = New System.Drawing.Point(592, 16)
        Me.NomeFrotaLbl.Name = "NomeFrotaLbl"
        Me.NomeFrotaLbl.Size = New System.Drawing.Size(129, 13)
        Me.NomeFrotaLbl.TabIndex = 92
        Me.NomeFrotaLbl.Text = "Nome frota (carro/alvará):"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(732, 16)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(69, 13)
        Me.Label46.TabIndex = 93
        Me.Label46.Text = "Combustível:"
        '
        'AlvaraTxt
        '
        Me.AlvaraTxt.Location = New System.Drawing.Point(6, 32)
        Me.AlvaraTxt.MaxLength = 10
        Me.AlvaraTxt.Name = "AlvaraTxt"
        Me.AlvaraTxt.Size = New System.Drawing.Size(68, 20)
        Me.AlvaraTxt.TabIndex = 100
        '
        'AlvaraVenctoTxt
        '
        Me.AlvaraVenctoTxt.Location = New System.Drawing.Point(80, 32)
        Me.AlvaraVenctoTxt.MaxLength = 10
        Me.AlvaraVenctoTxt.Name = "AlvaraVenctoTxt"
        Me.AlvaraVenctoTxt.Size = New System.Drawing.Size(65, 20)
        Me.AlvaraVenctoTxt.TabIndex = 101
        '
        'PlacaTxt
        '
        Me.PlacaTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.PlacaTxt.Location = New System.Drawing.Point(151, 32)
        Me.PlacaTxt.MaxLength = 8
        Me.PlacaTxt.Name = "PlacaTxt"
        Me.PlacaTxt.Size = New System.Drawing.Size(65, 20)
        Me.PlacaTxt.TabIndex = 102
        '
        'MarcaModeloTxt
        '
        Me.MarcaModeloTxt.Location = New System.Drawing.Point(222, 32)
        Me.MarcaModeloTxt.MaxLength = 50
        Me.MarcaModeloTxt.Name = "MarcaModeloTxt"
        Me.MarcaModeloTxt.Size = New System.Drawing.Size(144, 20)
        Me.MarcaModeloTxt.TabIndex = 103
        '
        'AnoModeloTxt
        '
        Me.AnoModeloTxt.Location = New System.Drawing.Point(443, 32)
        Me.AnoModeloTxt.MaxLength = 4
        Me.AnoModeloTxt.Name = "AnoModeloTxt"
        Me.AnoModeloTxt.Size = New System.Drawing.Size(65, 20)
        Me.AnoModeloTxt.TabIndex = 105
        '
        'AnoFabricacaoTxt
        '
        Me.AnoFabricacaoTxt.Location = New System.Drawing.Point(372, 32)
        Me.AnoFabricacaoTxt.MaxLength = 4
        Me.AnoFabricacaoTxt.Name = "AnoFabricacaoTxt"
        Me.AnoFabricacaoTxt.Size = New System.Drawing.Size(65, 20)
        Me.AnoFabricacaoTxt.TabIndex = 104
        '
        'RenavamTxt
        '
        Me.RenavamTxt.Location = New System.Drawing.Point(514, 32)
        Me.RenavamTxt.MaxLength = 11
        Me.RenavamTxt.Name = "RenavamTxt"
        Me.RenavamTxt.Size = New System.Drawing.Size(75, 20)
        Me.RenavamTxt.TabIndex = 106
        '
        'MotoristaGbx
        '
        Me.MotoristaGbx.Controls.Add(Me.BarraMatriculaTxt)
        Me.MotoristaGbx.Controls.Add(Me.Label35)
        Me.MotoristaGbx.Controls.Add(Me.Label55)
        Me.MotoristaGbx.Controls.Add(Me.BarraTelefoneTxt)
        Me.MotoristaGbx.Controls.Add(Me.Label52)
        Me.MotoristaGbx.Controls.Add(Me.BarraNomeTxt)
        Me.MotoristaGbx.Controls.Add(Me.BarraPrefixoTxt)
        Me.MotoristaGbx.Controls.Add(Me.Label53)
        Me.MotoristaGbx.Location = New System.Drawing.Point(6, 32)
        Me.MotoristaGbx.Name = "MotoristaGbx"
        Me.MotoristaGbx.Size = New System.Drawing.Size(843, 61)
        Me.MotoristaGbx.TabIndex = 94
        Me.MotoristaGbx.TabStop = False
        Me.MotoristaGbx.Text = "Dados do 1º motorista"
        '
        'BarraMatriculaTxt
        '
        Me.BarraMatriculaTxt.Location = New System.Drawing.Point(80, 32)
        Me.BarraMatriculaTxt.MaxLength = 11
        Me.BarraMatriculaTxt.Name = "BarraMatriculaTxt"
        Me.BarraMatriculaTxt.Size = New System.Drawing.Size(65, 20)
        Me.BarraMatriculaTxt.TabIndex = 96
        Me.BarraMatriculaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(77, 16)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(52, 13)
        Me.Label35.TabIndex = 119
        Me.Label35.Text = "Matrícula"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(532, 16)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(49, 13)
        Me.Label55.TabIndex = 114
        Me.Label55.Text = "Telefone"
        '
        'BarraTelefoneTxt
        '
        Me.BarraTelefoneTxt.Location = New System.Drawing.Point(535, 32)
        Me.BarraTelefoneTxt.MaxLength = 100
        Me.BarraTelefoneTxt.Name = "BarraTelefoneTxt"
        Me.BarraTelefoneTxt.Size = New System.Drawing.Size(300, 20)
        Me.BarraTelefoneTxt.TabIndex = 98
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(148, 16)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(35, 13)
        Me.Label52.TabIndex = 112
        Me.Label52.Text = "Nome"
        '
        'BarraNomeTxt
        '
        Me.BarraNomeTxt.Location = New System.Drawing.Point(151, 32)
        Me.BarraNomeTxt.MaxLength = 60
        Me.BarraNomeTxt.Name = "BarraNomeTxt"
        Me.BarraNomeTxt.Size = New System.Drawing.Size(378, 20)
        Me.BarraNomeTxt.TabIndex = 97
        '
        'BarraPrefixoTxt
        '
        Me.BarraPrefixoTxt.Location = New System.Drawing.Point(6, 32)
        Me.BarraPrefixoTxt.MaxLength = 11
        Me.BarraPrefixoTxt.Name = "BarraPrefixoTxt"
        Me.BarraPrefixoTxt.Size = New System.Drawing.Size(68, 20)
        Me.BarraPrefixoTxt.TabIndex = 95
        Me.BarraPrefixoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(35, 16)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(39, 13)
        Me.Label53.TabIndex = 92
        Me.Label53.Text = "Prefixo"
        '
        'CartoesAceitosGbx
        '
        Me.CartoesAceitosGbx.Controls.Add(Me.Label56)
        Me.CartoesAceitosGbx.Controls.Add(Me.RedeChk)
        Me.CartoesAceitosGbx.Controls.Add(Me.EloChk)
        Me.CartoesAceitosGbx.Controls.Add(Me.AmexChk)
        Me.CartoesAceitosGbx.Controls.Add(Me.MastercardChk)
        Me.CartoesAceitosGbx.Controls.Add(Me.VisaChk)
        Me.CartoesAceitosGbx.Controls.Add(Me.DebitoChk)
        Me.CartoesAceitosGbx.Controls.Add(Me.CreditoChk)
        Me.CartoesAceitosGbx.Location = New System.Drawing.Point(6, 239)
        Me.CartoesAceitosGbx.Name = "CartoesAceitosGbx"
        Me.CartoesAceitosGbx.Size = New System.Drawing.Size(843, 38)
        Me.CartoesAceitosGbx.TabIndex = 113
        Me.CartoesAceitosGbx.TabStop = False
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(10, 16)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(83, 13)
        Me.Label56.TabIndex = 129
        Me.Label56.Text = "Cartões aceitos:"
        '
        'RedeChk
        '
        Me.RedeChk.AutoSize = True
        Me.RedeChk.Location = New System.Drawing.Point(469, 15)
        Me.RedeChk.Name = "RedeChk"
        Me.RedeChk.Size = New System.Drawing.Size(52, 17)
        Me.RedeChk.TabIndex = 120
        Me.RedeChk.Text = "Rede"
        Me.RedeChk.UseVisualStyleBackColor = True
        '
        'EloChk
        '
        Me.EloChk.AutoSize = True
        Me.EloChk.Location = New System.Drawing.Point(422, 15)
        Me.EloChk.Name = "EloChk"
        Me.EloChk.Size = New System.Drawing.Size(41, 17)
        Me.EloChk.TabIndex = 119
        Me.EloChk.Text = "Elo"
        Me.EloChk.UseVisualStyleBackColor = True
        '
        'AmexChk
        '
        Me.AmexChk.AutoSize = True
        Me.AmexChk.Location = New System.Drawing.Point(364, 15)
        Me.AmexChk.Name = "AmexChk"
        Me.AmexChk.Size = New System.Drawing.Size(52, 17)
        Me.AmexChk.TabIndex = 118
        Me.AmexChk.Text = "Amex"
        Me.AmexChk.UseVisualStyleBackColor = True
        '
        'MastercardChk
        '
        Me.MastercardChk.AutoSize = True
        Me.MastercardChk.Location = New System.Drawing.Point(279, 15)
        Me.MastercardChk.Name = "MastercardChk"
        Me.MastercardChk.Size = New System.Drawing.Size(79, 17)
        Me.MastercardChk.TabIndex = 117
        Me.MastercardChk.Text = "Mastercard"
        Me.MastercardChk.UseVisualStyleBackColor = True
        '
        'VisaChk
        '
        Me.VisaChk.AutoSize = True
        Me.VisaChk.Location = New System.Drawing.Point(227, 15)
        Me.VisaChk.Name = "VisaChk"
        Me.VisaChk.Size = New System.Drawing.Size(46, 17)
        Me.VisaChk.TabIndex = 116
        Me.VisaChk.Text = "Visa"
        Me.VisaChk.UseVisualStyleBackColor = True
        '
        'DebitoChk
        '
        Me.DebitoChk.AutoSize = True
        Me.DebitoChk.Location = New System.Drawing.Point(164, 15)
        Me.DebitoChk.Name = "DebitoChk"
        Me.DebitoChk.Size = New System.Drawing.Size(57, 17)
        Me.DebitoChk.TabIndex = 115
        Me.DebitoChk.Text = "Débito"
        Me.DebitoChk.UseVisualStyleBackColor = True
        '
        'CreditoChk
        '
        Me.CreditoChk.AutoSize = True
        Me.CreditoChk.Location = New System.Drawing.Point(99, 15)
        Me.CreditoChk.Name = "CreditoChk"
        Me.CreditoChk.Size = New System.Drawing.Size(59, 17)
        Me.CreditoChk.TabIndex = 114
        Me.CreditoChk.Text = "Crédito"
        Me.CreditoChk.UseVisualStyleBackColor = True
        '
        'AlvaraProprietarioGbx
        '
        Me.AlvaraProprietarioGbx.Controls.Add(Me.AlvaraCelularLbl)
        Me.AlvaraProprietarioGbx.Controls.Add(Me.AlvaraCelularTxt)
        Me.AlvaraProprietarioGbx.Controls.Add(Me.AlvaraTelefoneLbl)
        Me.AlvaraProprietarioGbx.Controls.Add(Me.AlvaraTelefoneTxt)
        Me.AlvaraProprietarioGbx.Controls.Add(Me.AlvaraNomeLbl)
        Me.AlvaraProprietarioGbx.Controls.Add(Me.AlvaraNomeTxt)
        Me.AlvaraProprietarioGbx.Location = New System.Drawing.Point(6, 170)
        Me.AlvaraProprietarioGbx.Name = "AlvaraProprietarioGbx"
        Me.AlvaraProprietarioGbx.Size = New System.Drawing.Size(843, 63)
        Me.AlvaraProprietarioGbx.TabIndex = 109
        Me.AlvaraProprietarioGbx.TabStop = False
        Me.AlvaraProprietarioGbx.Text = "Proprietário do alvará"
        '
        'AlvaraCelularLbl
        '
        Me.AlvaraCelularLbl.AutoSize = True
        Me.AlvaraCelularLbl.Location = New System.Drawing.Point(532, 16)
        Me.AlvaraCelularLbl.Name = "AlvaraCelularLbl"
        Me.AlvaraCelularLbl.Size = New System.Drawing.Size(39, 13)
        Me.AlvaraCelularLbl.TabIndex = 116
        Me.AlvaraCelularLbl.Text = "Celular"
        '
        'AlvaraCelularTxt
        '
        Me.AlvaraCelularTxt.Location = New System.Drawing.Point(535, 32)
        Me.AlvaraCelularTxt.MaxLength = 60
        Me.AlvaraCelularTxt.Name = "AlvaraCelularTxt"
        Me.AlvaraCelularTxt.Size = New System.Drawing.Size(300, 20)
        Me.AlvaraCelularTxt.TabIndex = 112
        '
        'AlvaraTelefoneLbl
        '
        Me.AlvaraTelefoneLbl.AutoSize = True
        Me.AlvaraTelefoneLbl.Location = New System.Drawing.Point(279, 16)
        Me.AlvaraTelefoneLbl.Name = "AlvaraTelefoneLbl"
        Me.AlvaraTelefoneLbl.Size = New System.Drawing.Size(49, 13)
        Me.AlvaraTelefoneLbl.TabIndex = 114
        Me.AlvaraTelefoneLbl.Text = "Telefone"
        '
        'AlvaraTelefoneTxt
        '
        Me.AlvaraTelefoneTxt.Location = New System.Drawing.Point(282, 32)
        Me.AlvaraTelefoneTxt.MaxLength = 60
        Me.AlvaraTelefoneTxt.Name = "AlvaraTelefoneTxt"
        Me.AlvaraTelefoneTxt.Size = New System.Drawing.Size(247, 20)
        Me.AlvaraTelefoneTxt.TabIndex = 111
        '
        'AlvaraNomeLbl
        '
        Me.AlvaraNomeLbl.AutoSize = True
        Me.AlvaraNomeLbl.Location = New System.Drawing.Point(6, 16)
        Me.AlvaraNomeLbl.Name = "AlvaraNomeLbl"
        Me.AlvaraNomeLbl.Size = New System.Drawing.Size(35, 13)
        Me.AlvaraNomeLbl.TabIndex = 112
        Me.AlvaraNomeLbl.Text = "Nome"
        '
        'AlvaraNomeTxt
        '
        Me.AlvaraNomeTxt.Location = New System.Drawing.Point(6, 32)
        Me.AlvaraNomeTxt.MaxLength = 60
        Me.AlvaraNomeTxt.Name = "AlvaraNomeTxt"
        Me.AlvaraNomeTxt.Size = New System.Drawing.Size(270, 20)
        Me.AlvaraNomeTxt.TabIndex = 110
        '
        'DtHrUsuarioAltTxt
        '
        Me.DtHrUsuarioAltTxt.Location = New System.Drawing.Point(541, 416)
        Me.DtHrUsuarioAltTxt.MaxLength = 100
        Me.DtHrUsuarioAltTxt.Name = "DtHrUsuarioAltTxt"
        Me.DtHrUsuarioAltTxt.Size = New System.Drawing.Size(300, 20)
        Me.DtHrUsuarioAltTxt.TabIndex = 139
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(538, 393)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(96, 13)
        Me.Label49.TabIndex = 138
        Me.Label49.Text = "Última atualização:"
        '
        'ObsTxt
        '
        Me.ObsTxt.Location = New System.Drawing.Point(47, 283)
        Me.ObsTxt.Multiline = True
        Me.ObsTxt.Name = "ObsTxt"
        Me.ObsTxt.Size = New System.Drawing.Size(300, 153)
        Me.ObsTxt.TabIndex = 133
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(12, 286)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(29, 13)
        Me.Label48.TabIndex = 132
        Me.Label48.Text = "Obs:"
        '
        'ExPrefixoTxt
        '
        Me.ExPrefixoTxt.Location = New System.Drawing.Point(491, 416)
        Me.ExPrefixoTxt.MaxLength = 4
        Me.ExPrefixoTxt.Name = "ExPrefixoTxt"
        Me.ExPrefixoTxt.Size = New System.Drawing.Size(44, 20)
        Me.ExPrefixoTxt.TabIndex = 137
        Me.ExPrefixoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(371, 419)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(114, 13)
        Me.Label47.TabIndex = 136
        Me.Label47.Text = "Último prefixo utilizado:"
        '
        'DadosDiversosTxt
        '
        Me.DadosDiversosTxt.BackColor = System.Drawing.SystemColors.WindowText
        Me.DadosDiversosTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DadosDiversosTxt.ForeColor = System.Drawing.SystemColors.Window
        Me.DadosDiversosTxt.Location = New System.Drawing.Point(0, 0)
        Me.DadosDiversosTxt.Name = "DadosDiversosTxt"
        Me.DadosDiversosTxt.ReadOnly = True
        Me.DadosDiversosTxt.Size = New System.Drawing.Size(852, 26)
        Me.DadosDiversosTxt.TabIndex = 83
        Me.DadosDiversosTxt.TabStop = False
        Me.DadosDiversosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PesquisaTbp
        '
        Me.PesquisaTbp.Controls.Add(Me.DvwMotoristas)
        Me.PesquisaTbp.Location = New System.Drawing.Point(4, 22)
        Me.PesquisaTbp.Name = "PesquisaTbp"
        Me.PesquisaTbp.Padding = New System.Windows.Forms.Padding(3)
        Me.PesquisaTbp.Size = New System.Drawing.Size(976, 471)
        Me.PesquisaTbp.TabIndex = 5
        Me.PesquisaTbp.Text = "D-Pesquisa"
        Me.PesquisaTbp.UseVisualStyleBackColor = True
        '
        'DvwMotoristas
        '
        Me.DvwMotoristas.AllowUserToOrderColumns = True
        Me.DvwMotoristas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwMotoristas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwMotoristas.Location = New System.Drawing.Point(0, 0)
        Me.DvwMotoristas.Name = "DvwMotoristas"
        Me.DvwMotoristas.Size = New System.Drawing.Size(924, 442)
        Me.DvwMotoristas.TabIndex = 0
        '
        'LancamentosTbp
        '
        Me.LancamentosTbp.Controls.Add(Me.LancamentosPnl)
        Me.LancamentosTbp.Location = New System.Drawing.Point(4, 22)
        Me.LancamentosTbp.Name = "LancamentosTbp"
        Me.LancamentosTbp.Padding = New System.Windows.Forms.Padding(3)
        Me.LancamentosTbp.Size = New System.Drawing.Size(976, 471)
        Me.LancamentosTbp.TabIndex = 6
        Me.LancamentosTbp.Text = "E-Lançamentos"
        Me.LancamentosTbp.UseVisualStyleBackColor = True
        '
        'LancamentosPnl
        '
        Me.LancamentosPnl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LancamentosPnl.Controls.Add(Me.IncluirOsInativosChk)
        Me.LancamentosPnl.Controls.Add(Me.SaldosBtn)
        Me.LancamentosPnl.Controls.Add(Me.LdpGbx)
        Me.LancamentosPnl.Controls.Add(Me.BltDdbBtn)
        Me.LancamentosPnl.Controls.Add(Me.LdpTxt)
        Me.LancamentosPnl.Controls.Add(Me.BltDdbTxt)
        Me.LancamentosPnl.Controls.Add(Me.DptTxt)
        Me.LancamentosPnl.Controls.Add(Me.FtmTxt)
        Me.LancamentosPnl.Controls.Add(Me.DvwBlt)
        Me.LancamentosPnl.Controls.Add(Me.DvwDdb)
        Me.LancamentosPnl.Controls.Add(Me.DvwFtm)
        Me.LancamentosPnl.Controls.Add(Me.DvwLdp)
        Me.LancamentosPnl.Controls.Add(Me.DvwDpt)
        Me.LancamentosPnl.Controls.Add(Me.DvwSaldos)
        Me.LancamentosPnl.Location = New System.Drawing.Point(0, 0)
        Me.LancamentosPnl.Name = "LancamentosPnl"
        Me.LancamentosPnl.Size = New System.Drawing.Size(976, 442)
        Me.LancamentosPnl.TabIndex = 0
        '
        'IncluirOsInativosChk
        '
        Me.IncluirOsInativosChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.IncluirOsInativosChk.AutoSize = True
        Me.IncluirOsInativosChk.Location = New System.Drawing.Point(317, 423)
        Me.IncluirOsInativosChk.Name = "IncluirOsInativosChk"
        Me.IncluirOsInativosChk.Size = New System.Drawing.Size(120, 17)
        Me.IncluirOsInativosChk.TabIndex = 1011
        Me.IncluirOsInativosChk.TabStop = False
        Me.IncluirOsInativosChk.Text = "incluir os INATIVOS"
        Me.IncluirOsInativosChk.UseVisualStyleBackColor = True
        '
        'SaldosBtn
        '
        Me.SaldosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SaldosBtn.Location = New System.Drawing.Point(443, 419)
        Me.SaldosBtn.Name = "SaldosBtn"
        Me.SaldosBtn.Size = New System.Drawing.Size(70, 23)
        Me.SaldosBtn.TabIndex = 1010
        Me.SaldosBtn.Text = "Saldos"
        Me.SaldosBtn.UseVisualStyleBackColor = True
        '
        'LdpGbx
        '
        Me.LdpGbx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LdpGbx.Controls.Add(Me.CtaNomeTxt)
        Me.LdpGbx.Controls.Add(Me.LdpCtaContaCbx)
        Me.LdpGbx.Controls.Add(Me.Label4)
        Me.LdpGbx.Controls.Add(Me.LdpGravarBtn)
        Me.LdpGbx.Controls.Add(Me.Label61)
        Me.LdpGbx.Controls.Add(Me.LdpValorTxt)
        Me.LdpGbx.Controls.Add(Me.LdpDescricaoTxt)
        Me.LdpGbx.Controls.Add(Me.LdpHistoricoTxt)
        Me.LdpGbx.Controls.Add(Me.LdpDataTxt)
        Me.LdpGbx.Controls.Add(Me.Label60)
        Me.LdpGbx.Controls.Add(Me.Label58)
        Me.LdpGbx.Controls.Add(Me.Label28)
        Me.LdpGbx.Location = New System.Drawing.Point(326, 129)
        Me.LdpGbx.Name = "LdpGbx"
        Me.LdpGbx.Size = New System.Drawing.Size(456, 186)
        Me.LdpGbx.TabIndex = 98
        Me.LdpGbx.TabStop = False
        Me.LdpGbx.Visible = False
        '
        'CtaNomeTxt
        '
        Me.CtaNomeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtaNomeTxt.Location = New System.Drawing.Point(162, 120)
        Me.CtaNomeTxt.Name = "CtaNomeTxt"
        Me.CtaNomeTxt.Size = New System.Drawing.Size(252, 20)
        Me.CtaNomeTxt.TabIndex = 11
        '
        'LdpCtaContaCbx
        '
        Me.LdpCtaContaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LdpCtaContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LdpCtaContaCbx.FormattingEnabled = True
        Me.LdpCtaContaCbx.Location = New System.Drawing.Point(81, 120)
        Me.LdpCtaContaCbx.Name = "LdpCtaContaCbx"
        Me.LdpCtaContaCbx.Size = New System.Drawing.Size(75, 21)
        Me.LdpCtaContaCbx.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Conta:"
        '
        'LdpGravarBtn
        '
        Me.LdpGravarBtn.Location = New System.Drawing.Point(81, 147)
        Me.LdpGravarBtn.Name = "LdpGravarBtn"
        Me.LdpGravarBtn.Size = New System.Drawing.Size(75, 23)
        Me.LdpGravarBtn.TabIndex = 12
        Me.LdpGravarBtn.Text = "Gravar"
        Me.LdpGravarBtn.UseVisualStyleBackColor = True
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(17, 45)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(58, 13)
        Me.Label61.TabIndex = 3
        Me.Label61.Text = "Descrição:"
        '
        'LdpValorTxt
        '
        Me.LdpValorTxt.Location = New System.Drawing.Point(81, 94)
        Me.LdpValorTxt.MaxLength = 10
        Me.LdpValorTxt.Name = "LdpValorTxt"
        Me.LdpValorTxt.Size = New System.Drawing.Size(75, 20)
        Me.LdpValorTxt.TabIndex = 8
        '
        'LdpDescricaoTxt
        '
        Me.LdpDescricaoTxt.Location = New System.Drawing.Point(81, 42)
        Me.LdpDescricaoTxt.MaxLength = 100
        Me.LdpDescricaoTxt.Name = "LdpDescricaoTxt"
        Me.LdpDescricaoTxt.Size = New System.Drawing.Size(333, 20)
        Me.LdpDescricaoTxt.TabIndex = 4
        '
        'LdpHistoricoTxt
        '
        Me.LdpHistoricoTxt.Location = New System.Drawing.Point(81, 16)
        Me.LdpHistoricoTxt.MaxLength = 4
        Me.LdpHistoricoTxt.Name = "LdpHistoricoTxt"
        Me.LdpHistoricoTxt.Size = New System.Drawing.Size(75, 20)
        Me.LdpHistoricoTxt.TabIndex = 2
        '
        'LdpDataTxt
        '
        Me.LdpDataTxt.Location = New System.Drawing.Point(81, 68)
        Me.LdpDataTxt.MaxLength = 10
        Me.LdpDataTxt.Name = "LdpDataTxt"
        Me.LdpDataTxt.Size = New System.Drawing.Size(75, 20)
        Me.LdpDataTxt.TabIndex = 6
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(41, 97)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(34, 13)
        Me.Label60.TabIndex = 7
        Me.Label60.Text = "Valor:"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(24, 19)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(51, 13)
        Me.Label58.TabIndex = 1
        Me.Label58.Text = "Histórico:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(42, 71)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(33, 13)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "Data:"
        '
        'BltDdbBtn
        '
        Me.BltDdbBtn.Location = New System.Drawing.Point(408, 2)
        Me.BltDdbBtn.Name = "BltDdbBtn"
        Me.BltDdbBtn.Size = New System.Drawing.Size(105, 23)
        Me.BltDdbBtn.TabIndex = 97
        Me.BltDdbBtn.Text = "Detalhes do débito"
        Me.BltDdbBtn.UseVisualStyleBackColor = True
        '
        'LdpTxt
        '
        Me.LdpTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LdpTxt.BackColor = System.Drawing.SystemColors.Window
        Me.LdpTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LdpTxt.ForeColor = System.Drawing.SystemColors.Window
        Me.LdpTxt.Location = New System.Drawing.Point(520, 224)
        Me.LdpTxt.Name = "LdpTxt"
        Me.LdpTxt.ReadOnly = True
        Me.LdpTxt.Size = New System.Drawing.Size(456, 26)
        Me.LdpTxt.TabIndex = 95
        Me.LdpTxt.TabStop = False
        Me.LdpTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BltDdbTxt
        '
        Me.BltDdbTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BltDdbTxt.BackColor = System.Drawing.SystemColors.Window
        Me.BltDdbTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BltDdbTxt.ForeColor = System.Drawing.SystemColors.Window
        Me.BltDdbTxt.Location = New System.Drawing.Point(0, 224)
        Me.BltDdbTxt.Name = "BltDdbTxt"
        Me.BltDdbTxt.ReadOnly = True
        Me.BltDdbTxt.Size = New System.Drawing.Size(514, 26)
        Me.BltDdbTxt.TabIndex = 94
        Me.BltDdbTxt.TabStop = False
        Me.BltDdbTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DptTxt
        '
        Me.DptTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DptTxt.BackColor = System.Drawing.SystemColors.Window
        Me.DptTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DptTxt.ForeColor = System.Drawing.SystemColors.Window
        Me.DptTxt.Location = New System.Drawing.Point(520, 0)
        Me.DptTxt.Name = "DptTxt"
        Me.DptTxt.ReadOnly = True
        Me.DptTxt.Size = New System.Drawing.Size(456, 26)
        Me.DptTxt.TabIndex = 93
        Me.DptTxt.TabStop = False
        Me.DptTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FtmTxt
        '
        Me.FtmTxt.BackColor = System.Drawing.SystemColors.Window
        Me.FtmTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FtmTxt.ForeColor = System.Drawing.SystemColors.Window
        Me.FtmTxt.Location = New System.Drawing.Point(0, 0)
        Me.FtmTxt.Name = "FtmTxt"
        Me.FtmTxt.ReadOnly = True
        Me.FtmTxt.Size = New System.Drawing.Size(514, 26)
        Me.FtmTxt.TabIndex = 92
        Me.FtmTxt.TabStop = False
        Me.FtmTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DvwBlt
        '
        Me.DvwBlt.AllowUserToOrderColumns = True
        Me.DvwBlt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwBlt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwBlt.Location = New System.Drawing.Point(0, 256)
        Me.DvwBlt.Name = "DvwBlt"
        Me.DvwBlt.Size = New System.Drawing.Size(514, 186)
        Me.DvwBlt.TabIndex = 4
        '
        'DvwDdb
        '
        Me.DvwDdb.AllowUserToOrderColumns = True
        Me.DvwDdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwDdb.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDdb.Location = New System.Drawing.Point(0, 256)
        Me.DvwDdb.Name = "DvwDdb"
        Me.DvwDdb.Size = New System.Drawing.Size(514, 186)
        Me.DvwDdb.TabIndex = 1
        '
        'DvwFtm
        '
        Me.DvwFtm.AllowUserToOrderColumns = True
        Me.DvwFtm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwFtm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwFtm.Location = New System.Drawing.Point(0, 32)
        Me.DvwFtm.Name = "DvwFtm"
        Me.DvwFtm.Size = New System.Drawing.Size(514, 186)
        Me.DvwFtm.TabIndex = 0
        '
        'DvwLdp
        '
        Me.DvwLdp.AllowUserToOrderColumns = True
        Me.DvwLdp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLdp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLdp.Location = New System.Drawing.Point(520, 256)
        Me.DvwLdp.Name = "DvwLdp"
        Me.DvwLdp.Size = New System.Drawing.Size(456, 186)
        Me.DvwLdp.TabIndex = 3
        '
        'DvwDpt
        '
        Me.DvwDpt.AllowUserToOrderColumns = True
        Me.DvwDpt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDpt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDpt.Location = New System.Drawing.Point(520, 32)
        Me.DvwDpt.Name = "DvwDpt"
        Me.DvwDpt.Size = New System.Drawing.Size(456, 186)
        Me.DvwDpt.TabIndex = 2
        '
        'DvwSaldos
        '
        Me.DvwSaldos.AllowUserToOrderColumns = True
        Me.DvwSaldos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwSaldos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwSaldos.Location = New System.Drawing.Point(0, 32)
        Me.DvwSaldos.Name = "DvwSaldos"
        Me.DvwSaldos.Size = New System.Drawing.Size(514, 381)
        Me.DvwSaldos.TabIndex = 99
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(508, 515)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(71, 23)
        Me.PesquisarBtn.TabIndex = 1001
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarBtn.Location = New System.Drawing.Point(585, 515)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(60, 23)
        Me.GravarBtn.TabIndex = 1002
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(922, 515)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(74, 23)
        Me.SairBtn.TabIndex = 1007
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 517)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(301, 20)
        Me.StatusTxt.TabIndex = 123
        '
        'ExcluirDebitoBtn
        '
        Me.ExcluirDebitoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcluirDebitoBtn.Location = New System.Drawing.Point(751, 515)
        Me.ExcluirDebitoBtn.Name = "ExcluirDebitoBtn"
        Me.ExcluirDebitoBtn.Size = New System.Drawing.Size(89, 23)
        Me.ExcluirDebitoBtn.TabIndex = 1004
        Me.ExcluirDebitoBtn.Text = "&4-Excluir débito"
        Me.ExcluirDebitoBtn.UseVisualStyleBackColor = True
        '
        'DesligarBtn
        '
        Me.DesligarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DesligarBtn.Location = New System.Drawing.Point(846, 506)
        Me.DesligarBtn.Name = "DesligarBtn"
        Me.DesligarBtn.Size = New System.Drawing.Size(70, 23)
        Me.DesligarBtn.TabIndex = 1005
        Me.DesligarBtn.Text = "&5-Desligar"
        Me.DesligarBtn.UseVisualStyleBackColor = True
        '
        'ReativarBtn
        '
        Me.ReativarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReativarBtn.Location = New System.Drawing.Point(846, 527)
        Me.ReativarBtn.Name = "ReativarBtn"
        Me.ReativarBtn.Size = New System.Drawing.Size(70, 23)
        Me.ReativarBtn.TabIndex = 1006
        Me.ReativarBtn.Text = "&5-Reativar"
        Me.ReativarBtn.UseVisualStyleBackColor = True
        '
        'AlterarVencimentoBtn
        '
        Me.AlterarVencimentoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlterarVencimentoBtn.Location = New System.Drawing.Point(651, 515)
        Me.AlterarVencimentoBtn.Name = "AlterarVencimentoBtn"
        Me.AlterarVencimentoBtn.Size = New System.Drawing.Size(94, 23)
        Me.AlterarVencimentoBtn.TabIndex = 1003
        Me.AlterarVencimentoBtn.Text = "&3-Alt.vencimento"
        Me.AlterarVencimentoBtn.UseVisualStyleBackColor = True
        '
        'LiberarPrefixoBtn
        '
        Me.LiberarPrefixoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LiberarPrefixoBtn.Location = New System.Drawing.Point(751, 515)
        Me.LiberarPrefixoBtn.Name = "LiberarPrefixoBtn"
        Me.LiberarPrefixoBtn.Size = New System.Drawing.Size(89, 23)
        Me.LiberarPrefixoBtn.TabIndex = 1007
        Me.LiberarPrefixoBtn.Text = "&4-Lib.prefixo"
        Me.LiberarPrefixoBtn.UseVisualStyleBackColor = True
        '
        'FotoBtn
        '
        Me.FotoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FotoBtn.Location = New System.Drawing.Point(381, 515)
        Me.FotoBtn.Name = "FotoBtn"
        Me.FotoBtn.Size = New System.Drawing.Size(121, 23)
        Me.FotoBtn.TabIndex = 1008
        Me.FotoBtn.Text = "Exibir Foto"
        Me.FotoBtn.UseVisualStyleBackColor = True
        '
        'FotoCbx
        '
        Me.FotoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FotoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FotoCbx.FormattingEnabled = True
        Me.FotoCbx.Location = New System.Drawing.Point(381, 517)
        Me.FotoCbx.Name = "FotoCbx"
        Me.FotoCbx.Size = New System.Drawing.Size(121, 21)
        Me.FotoCbx.TabIndex = 1009
        Me.FotoCbx.TabStop = False
        '
        'ArquivoOfd
        '
        Me.ArquivoOfd.FileName = "OpenFileDialog1"
        '
        'PendenciasChk
        '
        Me.PendenciasChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PendenciasChk.AutoSize = True
        Me.PendenciasChk.Location = New System.Drawing.Point(805, -1)
        Me.PendenciasChk.Name = "PendenciasChk"
        Me.PendenciasChk.Size = New System.Drawing.Size(191, 17)
        Me.PendenciasChk.TabIndex = 160
        Me.PendenciasChk.TabStop = False
        Me.PendenciasChk.Text = "consultar unidades com pendência"
        Me.PendenciasChk.UseVisualStyleBackColor = True
        '
        'LancamentoDeDebitosCreditosChk
        '
        Me.LancamentoDeDebitosCreditosChk.AutoSize = True
        Me.LancamentoDeDebitosCreditosChk.Location = New System.Drawing.Point(536, -1)
        Me.LancamentoDeDebitosCreditosChk.Name = "LancamentoDeDebitosCreditosChk"
        Me.LancamentoDeDebitosCreditosChk.Size = New System.Drawing.Size(179, 17)
        Me.LancamentoDeDebitosCreditosChk.TabIndex = 1010
        Me.LancamentoDeDebitosCreditosChk.TabStop = False
        Me.LancamentoDeDebitosCreditosChk.Text = "Lançamento de débitos/créditos"
        Me.LancamentoDeDebitosCreditosChk.UseVisualStyleBackColor = True
        '
        'SaldosChk
        '
        Me.SaldosChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaldosChk.AutoSize = True
        Me.SaldosChk.Location = New System.Drawing.Point(319, 519)
        Me.SaldosChk.Name = "SaldosChk"
        Me.SaldosChk.Size = New System.Drawing.Size(56, 17)
        Me.SaldosChk.TabIndex = 1011
        Me.SaldosChk.Text = "saldos"
        Me.SaldosChk.UseVisualStyleBackColor = True
        '
        'FRMMTRI3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 550)
        Me.Controls.Add(Me.SaldosChk)
        Me.Controls.Add(Me.LancamentoDeDebitosCreditosChk)
        Me.Controls.Add(Me.PendenciasChk)
        Me.Controls.Add(Me.AlterarVencimentoBtn)
        Me.Controls.Add(Me.ReativarBtn)
        Me.Controls.Add(Me.DesligarBtn)
        Me.Controls.Add(Me.ExcluirDebitoBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.Tbc)
        Me.Controls.Add(Me.LiberarPrefixoBtn)
        Me.Controls.Add(Me.FotoCbx)
        Me.Controls.Add(Me.FotoBtn)
        Me.MinimumSize = New System.Drawing.Size(1024, 560)
        Me.Name = "FRMMTRI3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMMTRI3 - Motoristas (inclusão/alteração)"
        Me.Tbc.ResumeLayout(False)
        Me.MotoristaTbp.ResumeLayout(False)
        Me.MotoristaPnl.ResumeLayout(False)
        Me.MotoristaPnl.PerformLayout()
        CType(Me.QrCodePbx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmpresaPbx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContaTbp.ResumeLayout(False)
        Me.ContaTbp.PerformLayout()
        Me.ContaPnl.ResumeLayout(False)
        Me.ContaPnl.PerformLayout()
        Me.DiversosTbp.ResumeLayout(False)
        Me.DiversosPnl.ResumeLayout(False)
        Me.DiversosPnl.PerformLayout()
        Me.VeiculoGbx.ResumeLayout(False)
        Me.VeiculoGbx.PerformLayout()
        Me.MotoristaGbx.ResumeLayout(False)
        Me.MotoristaGbx.PerformLayout()
        Me.CartoesAceitosGbx.ResumeLayout(False)
        Me.CartoesAceitosGbx.PerformLayout()
        Me.AlvaraProprietarioGbx.ResumeLayout(False)
        Me.AlvaraProprietarioGbx.PerformLayout()
        Me.PesquisaTbp.ResumeLayout(False)
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LancamentosTbp.ResumeLayout(False)
        Me.LancamentosPnl.ResumeLayout(False)
        Me.LancamentosPnl.PerformLayout()
        Me.LdpGbx.ResumeLayout(False)
        Me.LdpGbx.PerformLayout()
        CType(Me.DvwBlt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDdb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwFtm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLdp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwDpt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwSaldos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
