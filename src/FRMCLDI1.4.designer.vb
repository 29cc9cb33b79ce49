Partial Class FRMCLDI1
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ContratoLbl = New System.Windows.Forms.Label()
        Me.ContratoTxt = New System.Windows.Forms.TextBox()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.ConsultaCnpjLbl = New System.Windows.Forms.Label()
        Me.ConsultaCnpjTxt = New System.Windows.Forms.TextBox()
        Me.ExibirCbx = New System.Windows.Forms.ComboBox()
        Me.EmailBtn = New System.Windows.Forms.Button()
        Me.ContaTpg = New System.Windows.Forms.TabPage()
        Me.TitularCbx = New System.Windows.Forms.ComboBox()
        Me.ContaChavePixTxt = New System.Windows.Forms.TextBox()
        Me.ChavePixLbl = New System.Windows.Forms.Label()
        Me.ContaTipoPixCbx = New System.Windows.Forms.ComboBox()
        Me.ContaUsarPixChk = New System.Windows.Forms.CheckBox()
        Me.TipoContaCbx = New System.Windows.Forms.ComboBox()
        Me.CpfCnpjTitularTxt = New System.Windows.Forms.TextBox()
        Me.PessoaTitularCbx = New System.Windows.Forms.ComboBox()
        Me.NomeTitularTxt = New System.Windows.Forms.TextBox()
        Me.ContaTxt = New System.Windows.Forms.TextBox()
        Me.BancoCbx = New System.Windows.Forms.ComboBox()
        Me.AgenciaTxt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CpfCnpjTitularLbl = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.PesquisarTpg = New System.Windows.Forms.TabPage()
        Me.DvwContratos = New System.Windows.Forms.DataGridView()
        Me.CobrancaTpg = New System.Windows.Forms.TabPage()
        Me.CobPessoaTxt = New System.Windows.Forms.TextBox()
        Me.CobCobrancaTxt = New System.Windows.Forms.TextBox()
        Me.NfEmitidaEmHoraTxt = New System.Windows.Forms.TextBox()
        Me.NfEmitidaEmDataTxt = New System.Windows.Forms.TextBox()
        Me.CodigoVerificacaoTxt = New System.Windows.Forms.TextBox()
        Me.NfTxt = New System.Windows.Forms.TextBox()
        Me.AlteracoesTxt = New System.Windows.Forms.TextBox()
        Me.NovoVencimentoTxt = New System.Windows.Forms.TextBox()
        Me.CobUsuarioAltTxt = New System.Windows.Forms.TextBox()
        Me.CobDtHrAltTxt = New System.Windows.Forms.TextBox()
        Me.CobCcmTxt = New System.Windows.Forms.TextBox()
        Me.CobRgInscrTxt = New System.Windows.Forms.TextBox()
        Me.CobCpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.CobNomeTxt = New System.Windows.Forms.TextBox()
        Me.CobCepTxt = New System.Windows.Forms.TextBox()
        Me.CobEstadoTxt = New System.Windows.Forms.TextBox()
        Me.CobCidadeTxt = New System.Windows.Forms.TextBox()
        Me.CobBairroTxt = New System.Windows.Forms.TextBox()
        Me.CobComplTxt = New System.Windows.Forms.TextBox()
        Me.CobNumeroTxt = New System.Windows.Forms.TextBox()
        Me.CobEnderecoTxt = New System.Windows.Forms.TextBox()
        Me.CobCobrancaLbl = New System.Windows.Forms.Label()
        Me.EstornarPagamentoBtn = New System.Windows.Forms.Button()
        Me.DvwDft = New System.Windows.Forms.DataGridView()
        Me.ApagarDadosNfBtn = New System.Windows.Forms.Button()
        Me.GravarDadosNfBtn = New System.Windows.Forms.Button()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.VisualizarNfBtn = New System.Windows.Forms.Button()
        Me.DvwAlteracoes = New System.Windows.Forms.DataGridView()
        Me.AlterarVencimentoBtn = New System.Windows.Forms.Button()
        Me.NovoVencimentoLbl = New System.Windows.Forms.Label()
        Me.DvwTitulos = New System.Windows.Forms.DataGridView()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.CobRgInscrLbl = New System.Windows.Forms.Label()
        Me.CobCpfCnpjLbl = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.DadosCadastraisTpg = New System.Windows.Forms.TabPage()
        Me.ConveniadaChk = New System.Windows.Forms.CheckBox()
        Me.FaturaWebChk = New System.Windows.Forms.CheckBox()
        Me.UsarPixChk = New System.Windows.Forms.CheckBox()
        Me.ChavePixTxt = New System.Windows.Forms.TextBox()
        Me.IdTransbordoTxt = New System.Windows.Forms.TextBox()
        Me.GrupoFaturamentoTxt = New System.Windows.Forms.TextBox()
        Me.DsTransbordoTxt = New System.Windows.Forms.TextBox()
        Me.VrCorridaTxt = New System.Windows.Forms.TextBox()
        Me.PcCorridaTxt = New System.Windows.Forms.TextBox()
        Me.AliqCofinsTxt = New System.Windows.Forms.TextBox()
        Me.Extra2TituloTxt = New System.Windows.Forms.TextBox()
        Me.Extra1TituloTxt = New System.Windows.Forms.TextBox()
        Me.AtivarIdTransbordoTxt = New System.Windows.Forms.TextBox()
        Me.CcMascaraTxt = New System.Windows.Forms.TextBox()
        Me.CcTituloTxt = New System.Windows.Forms.TextBox()
        Me.ObsVencimentoTxt = New System.Windows.Forms.TextBox()
        Me.EmailFaturamentoTxt = New System.Windows.Forms.TextBox()
        Me.DiasDePrazoTxt = New System.Windows.Forms.TextBox()
        Me.DiaDeCorteTxt = New System.Windows.Forms.TextBox()
        Me.ObsBoletoTxt = New System.Windows.Forms.TextBox()
        Me.NomeGrupoTxt = New System.Windows.Forms.TextBox()
        Me.GrupoTxt = New System.Windows.Forms.TextBox()
        Me.TextoNfTxt = New System.Windows.Forms.TextBox()
        Me.VrDescontoTxt = New System.Windows.Forms.TextBox()
        Me.NomeContratoFaturarTxt = New System.Windows.Forms.TextBox()
        Me.ContratoFaturarTxt = New System.Windows.Forms.TextBox()
        Me.TarifaEnvioTxt = New System.Windows.Forms.TextBox()
        Me.TarifaBoletoTxt = New System.Windows.Forms.TextBox()
        Me.ContaCreditoTxt = New System.Windows.Forms.TextBox()
        Me.PcConveniadasTxt = New System.Windows.Forms.TextBox()
        Me.PcMoraTxt = New System.Windows.Forms.TextBox()
        Me.PcMultaTxt = New System.Windows.Forms.TextBox()
        Me.PcDescVctoTxt = New System.Windows.Forms.TextBox()
        Me.UsuarioAltTxt = New System.Windows.Forms.TextBox()
        Me.DtHrAltTxt = New System.Windows.Forms.TextBox()
        Me.ObsTxt = New System.Windows.Forms.TextBox()
        Me.PcDescTxt = New System.Windows.Forms.TextBox()
        Me.PcAdmTxt = New System.Windows.Forms.TextBox()
        Me.DiaVct2Txt = New System.Windows.Forms.TextBox()
        Me.DiaVct1Txt = New System.Windows.Forms.TextBox()
        Me.ValorMaxTxt = New System.Windows.Forms.TextBox()
        Me.RescisaoTxt = New System.Windows.Forms.TextBox()
        Me.AdesaoTxt = New System.Windows.Forms.TextBox()
        Me.CcmTxt = New System.Windows.Forms.TextBox()
        Me.RgInscrTxt = New System.Windows.Forms.TextBox()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.EmailTxt = New System.Windows.Forms.TextBox()
        Me.TelefoneTxt = New System.Windows.Forms.TextBox()
        Me.ContatoTxt = New System.Windows.Forms.TextBox()
        Me.CepTxt = New System.Windows.Forms.TextBox()
        Me.EstadoTxt = New System.Windows.Forms.TextBox()
        Me.CidadeTxt = New System.Windows.Forms.TextBox()
        Me.BairroTxt = New System.Windows.Forms.TextBox()
        Me.ComplTxt = New System.Windows.Forms.TextBox()
        Me.NumeroTxt = New System.Windows.Forms.TextBox()
        Me.EnderecoTxt = New System.Windows.Forms.TextBox()
        Me.NomeFantasiaTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.TipoPixCbx = New System.Windows.Forms.ComboBox()
        Me.PesquisarCepBtn = New System.Windows.Forms.Button()
        Me.GrupoFaturamentoLbl = New System.Windows.Forms.Label()
        Me.VoucherFisicoChk = New System.Windows.Forms.CheckBox()
        Me.DsTransbordoLbl = New System.Windows.Forms.Label()
        Me.PagarMotoristasChk = New System.Windows.Forms.CheckBox()
        Me.VrCorridaLbl = New System.Windows.Forms.Label()
        Me.PcCorridaLbl = New System.Windows.Forms.Label()
        Me.AliqCofinsLbl = New System.Windows.Forms.Label()
        Me.Extra2ObrigatorioChk = New System.Windows.Forms.CheckBox()
        Me.Extra1ObrigatorioChk = New System.Windows.Forms.CheckBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.MatriculaCbx = New System.Windows.Forms.ComboBox()
        Me.VoucherCbx = New System.Windows.Forms.ComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.OrdenacaoCbx = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CcObrigatorioChk = New System.Windows.Forms.CheckBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.TipoDePrazoCbx = New System.Windows.Forms.ComboBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.DiasDePrazoLbl = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.FechamentoCbx = New System.Windows.Forms.ComboBox()
        Me.PlanilhaChk = New System.Windows.Forms.CheckBox()
        Me.PreviaChk = New System.Windows.Forms.CheckBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TributosCbx = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.ReciboChk = New System.Windows.Forms.CheckBox()
        Me.TipoEnvioCbx = New System.Windows.Forms.ComboBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.PcDescVctoLbl = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.ModeloFatCbx = New System.Windows.Forms.ComboBox()
        Me.CldPessoaCbx = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.PcDescLbl = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PessoaLbl = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ConveniadaLbl = New System.Windows.Forms.Label()
        Me.ContratosTbc = New System.Windows.Forms.TabControl()
        Me.VisualizarFatBtn = New System.Windows.Forms.Button()
        Me.ContaTpg.SuspendLayout()
        Me.PesquisarTpg.SuspendLayout()
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CobrancaTpg.SuspendLayout()
        CType(Me.DvwDft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwAlteracoes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DadosCadastraisTpg.SuspendLayout()
        Me.ContratosTbc.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContratoLbl
        '
        Me.ContratoLbl.AutoSize = True
        Me.ContratoLbl.Location = New System.Drawing.Point(40, 15)
        Me.ContratoLbl.Name = "ContratoLbl"
        Me.ContratoLbl.Size = New System.Drawing.Size(50, 13)
        Me.ContratoLbl.TabIndex = 0
        Me.ContratoLbl.Text = "Contrato:"
        '
        'ContratoTxt
        '
        Me.ContratoTxt.Location = New System.Drawing.Point(96, 12)
        Me.ContratoTxt.MaxLength = 60
        Me.ContratoTxt.Name = "ContratoTxt"
        Me.ContratoTxt.Size = New System.Drawing.Size(349, 20)
        Me.ContratoTxt.TabIndex = 1
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(23, 592)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(483, 20)
        Me.StatusTxt.TabIndex = 5
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(767, 590)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 8
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GravarBtn.Location = New System.Drawing.Point(848, 590)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(63, 23)
        Me.GravarBtn.TabIndex = 9
        Me.GravarBtn.Text = "&2-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(917, 590)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 10
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'ConsultaCnpjLbl
        '
        Me.ConsultaCnpjLbl.AutoSize = True
        Me.ConsultaCnpjLbl.Location = New System.Drawing.Point(469, 15)
        Me.ConsultaCnpjLbl.Name = "ConsultaCnpjLbl"
        Me.ConsultaCnpjLbl.Size = New System.Drawing.Size(37, 13)
        Me.ConsultaCnpjLbl.TabIndex = 2
        Me.ConsultaCnpjLbl.Text = "CNPJ:"
        '
        'ConsultaCnpjTxt
        '
        Me.ConsultaCnpjTxt.Location = New System.Drawing.Point(512, 12)
        Me.ConsultaCnpjTxt.Multiline = True
        Me.ConsultaCnpjTxt.Name = "ConsultaCnpjTxt"
        Me.ConsultaCnpjTxt.Size = New System.Drawing.Size(350, 20)
        Me.ConsultaCnpjTxt.TabIndex = 3
        '
        'ExibirCbx
        '
        Me.ExibirCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExibirCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExibirCbx.FormattingEnabled = True
        Me.ExibirCbx.Location = New System.Drawing.Point(632, 592)
        Me.ExibirCbx.Name = "ExibirCbx"
        Me.ExibirCbx.Size = New System.Drawing.Size(129, 21)
        Me.ExibirCbx.TabIndex = 7
        '
        'EmailBtn
        '
        Me.EmailBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmailBtn.Location = New System.Drawing.Point(501, 590)
        Me.EmailBtn.Name = "EmailBtn"
        Me.EmailBtn.Size = New System.Drawing.Size(125, 23)
        Me.EmailBtn.TabIndex = 6
        Me.EmailBtn.Text = "&3-Gerar lista e-mails"
        Me.EmailBtn.UseVisualStyleBackColor = True
        '
        'ContaTpg
        '
        Me.ContaTpg.Controls.Add(Me.TitularCbx)
        Me.ContaTpg.Controls.Add(Me.ContaChavePixTxt)
        Me.ContaTpg.Controls.Add(Me.ChavePixLbl)
        Me.ContaTpg.Controls.Add(Me.ContaTipoPixCbx)
        Me.ContaTpg.Controls.Add(Me.ContaUsarPixChk)
        Me.ContaTpg.Controls.Add(Me.TipoContaCbx)
        Me.ContaTpg.Controls.Add(Me.CpfCnpjTitularTxt)
        Me.ContaTpg.Controls.Add(Me.PessoaTitularCbx)
        Me.ContaTpg.Controls.Add(Me.NomeTitularTxt)
        Me.ContaTpg.Controls.Add(Me.ContaTxt)
        Me.ContaTpg.Controls.Add(Me.BancoCbx)
        Me.ContaTpg.Controls.Add(Me.AgenciaTxt)
        Me.ContaTpg.Controls.Add(Me.Label2)
        Me.ContaTpg.Controls.Add(Me.CpfCnpjTitularLbl)
        Me.ContaTpg.Controls.Add(Me.Label14)
        Me.ContaTpg.Controls.Add(Me.Label26)
        Me.ContaTpg.Controls.Add(Me.Label42)
        Me.ContaTpg.Controls.Add(Me.Label68)
        Me.ContaTpg.Controls.Add(Me.Label69)
        Me.ContaTpg.Controls.Add(Me.Label70)
        Me.ContaTpg.Location = New System.Drawing.Point(4, 22)
        Me.ContaTpg.Name = "ContaTpg"
        Me.ContaTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.ContaTpg.Size = New System.Drawing.Size(972, 520)
        Me.ContaTpg.TabIndex = 3
        Me.ContaTpg.Text = "Conta"
        Me.ContaTpg.UseVisualStyleBackColor = True
        '
        'TitularCbx
        '
        Me.TitularCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TitularCbx.FormattingEnabled = True
        Me.TitularCbx.Location = New System.Drawing.Point(85, 32)
        Me.TitularCbx.Name = "TitularCbx"
        Me.TitularCbx.Size = New System.Drawing.Size(88, 21)
        Me.TitularCbx.TabIndex = 176
        '
        'ContaChavePixTxt
        '
        Me.ContaChavePixTxt.Location = New System.Drawing.Point(352, 85)
        Me.ContaChavePixTxt.MaxLength = 100
        Me.ContaChavePixTxt.Name = "ContaChavePixTxt"
        Me.ContaChavePixTxt.Size = New System.Drawing.Size(326, 20)
        Me.ContaChavePixTxt.TabIndex = 184
        '
        'ChavePixLbl
        '
        Me.ChavePixLbl.AutoSize = True
        Me.ChavePixLbl.Location = New System.Drawing.Point(241, 89)
        Me.ChavePixLbl.Name = "ChavePixLbl"
        Me.ChavePixLbl.Size = New System.Drawing.Size(61, 13)
        Me.ChavePixLbl.TabIndex = 183
        Me.ChavePixLbl.Text = "Chave PIX:"
        '
        'ContaTipoPixCbx
        '
        Me.ContaTipoPixCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContaTipoPixCbx.FormattingEnabled = True
        Me.ContaTipoPixCbx.Location = New System.Drawing.Point(85, 86)
        Me.ContaTipoPixCbx.Name = "ContaTipoPixCbx"
        Me.ContaTipoPixCbx.Size = New System.Drawing.Size(88, 21)
        Me.ContaTipoPixCbx.TabIndex = 182
        '
        'ContaUsarPixChk
        '
        Me.ContaUsarPixChk.AutoSize = True
        Me.ContaUsarPixChk.Location = New System.Drawing.Point(9, 88)
        Me.ContaUsarPixChk.Name = "ContaUsarPixChk"
        Me.ContaUsarPixChk.Size = New System.Drawing.Size(66, 17)
        Me.ContaUsarPixChk.TabIndex = 181
        Me.ContaUsarPixChk.TabStop = False
        Me.ContaUsarPixChk.Text = "usar PIX"
        Me.ContaUsarPixChk.UseVisualStyleBackColor = True
        '
        'TipoContaCbx
        '
        Me.TipoContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoContaCbx.FormattingEnabled = True
        Me.TipoContaCbx.Location = New System.Drawing.Point(590, 59)
        Me.TipoContaCbx.Name = "TipoContaCbx"
        Me.TipoContaCbx.Size = New System.Drawing.Size(88, 21)
        Me.TipoContaCbx.TabIndex = 180
        '
        'CpfCnpjTitularTxt
        '
        Me.CpfCnpjTitularTxt.Location = New System.Drawing.Point(352, 59)
        Me.CpfCnpjTitularTxt.MaxLength = 18
        Me.CpfCnpjTitularTxt.Name = "CpfCnpjTitularTxt"
        Me.CpfCnpjTitularTxt.Size = New System.Drawing.Size(150, 20)
        Me.CpfCnpjTitularTxt.TabIndex = 179
        '
        'PessoaTitularCbx
        '
        Me.PessoaTitularCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PessoaTitularCbx.FormattingEnabled = True
        Me.PessoaTitularCbx.Location = New System.Drawing.Point(85, 59)
        Me.PessoaTitularCbx.Name = "PessoaTitularCbx"
        Me.PessoaTitularCbx.Size = New System.Drawing.Size(88, 21)
        Me.PessoaTitularCbx.TabIndex = 178
        '
        'NomeTitularTxt
        '
        Me.NomeTitularTxt.Location = New System.Drawing.Point(352, 33)
        Me.NomeTitularTxt.MaxLength = 60
        Me.NomeTitularTxt.Name = "NomeTitularTxt"
        Me.NomeTitularTxt.Size = New System.Drawing.Size(326, 20)
        Me.NomeTitularTxt.TabIndex = 177
        '
        'ContaTxt
        '
        Me.ContaTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.ContaTxt.Location = New System.Drawing.Point(469, 6)
        Me.ContaTxt.MaxLength = 13
        Me.ContaTxt.Name = "ContaTxt"
        Me.ContaTxt.Size = New System.Drawing.Size(100, 20)
        Me.ContaTxt.TabIndex = 175
        '
        'BancoCbx
        '
        Me.BancoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.BancoCbx.FormattingEnabled = True
        Me.BancoCbx.Location = New System.Drawing.Point(85, 5)
        Me.BancoCbx.Name = "BancoCbx"
        Me.BancoCbx.Size = New System.Drawing.Size(150, 21)
        Me.BancoCbx.TabIndex = 173
        '
        'AgenciaTxt
        '
        Me.AgenciaTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.AgenciaTxt.Location = New System.Drawing.Point(352, 5)
        Me.AgenciaTxt.MaxLength = 6
        Me.AgenciaTxt.Name = "AgenciaTxt"
        Me.AgenciaTxt.Size = New System.Drawing.Size(50, 20)
        Me.AgenciaTxt.TabIndex = 174
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(508, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 172
        Me.Label2.Text = "Tipo de conta:"
        '
        'CpfCnpjTitularLbl
        '
        Me.CpfCnpjTitularLbl.AutoSize = True
        Me.CpfCnpjTitularLbl.Location = New System.Drawing.Point(241, 62)
        Me.CpfCnpjTitularLbl.Name = "CpfCnpjTitularLbl"
        Me.CpfCnpjTitularLbl.Size = New System.Drawing.Size(105, 13)
        Me.CpfCnpjTitularLbl.TabIndex = 171
        Me.CpfCnpjTitularLbl.Text = "CPF/CNPJ do titular:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 62)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(73, 13)
        Me.Label14.TabIndex = 170
        Me.Label14.Text = "Pessoa titular:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(241, 36)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(81, 13)
        Me.Label26.TabIndex = 169
        Me.Label26.Text = "Nome do titular:"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(3, 36)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(42, 13)
        Me.Label42.TabIndex = 168
        Me.Label42.Text = "Titular?"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(408, 9)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(55, 13)
        Me.Label68.TabIndex = 167
        Me.Label68.Text = "Conta-Dv:"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(241, 9)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(66, 13)
        Me.Label69.TabIndex = 166
        Me.Label69.Text = "Agência-Dv:"
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(6, 9)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(41, 13)
        Me.Label70.TabIndex = 165
        Me.Label70.Text = "Banco:"
        '
        'PesquisarTpg
        '
        Me.PesquisarTpg.Controls.Add(Me.DvwContratos)
        Me.PesquisarTpg.Location = New System.Drawing.Point(4, 22)
        Me.PesquisarTpg.Name = "PesquisarTpg"
        Me.PesquisarTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.PesquisarTpg.Size = New System.Drawing.Size(972, 520)
        Me.PesquisarTpg.TabIndex = 1
        Me.PesquisarTpg.Text = "Pesquisar"
        Me.PesquisarTpg.UseVisualStyleBackColor = True
        '
        'DvwContratos
        '
        Me.DvwContratos.AllowUserToOrderColumns = True
        Me.DvwContratos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwContratos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwContratos.Location = New System.Drawing.Point(0, 0)
        Me.DvwContratos.Name = "DvwContratos"
        Me.DvwContratos.RowHeadersWidth = 62
        Me.DvwContratos.Size = New System.Drawing.Size(969, 520)
        Me.DvwContratos.TabIndex = 0
        '
        'CobrancaTpg
        '
        Me.CobrancaTpg.Controls.Add(Me.VisualizarFatBtn)
        Me.CobrancaTpg.Controls.Add(Me.CobPessoaTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobCobrancaTxt)
        Me.CobrancaTpg.Controls.Add(Me.NfEmitidaEmHoraTxt)
        Me.CobrancaTpg.Controls.Add(Me.NfEmitidaEmDataTxt)
        Me.CobrancaTpg.Controls.Add(Me.CodigoVerificacaoTxt)
        Me.CobrancaTpg.Controls.Add(Me.NfTxt)
        Me.CobrancaTpg.Controls.Add(Me.AlteracoesTxt)
        Me.CobrancaTpg.Controls.Add(Me.NovoVencimentoTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobUsuarioAltTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobDtHrAltTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobCcmTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobRgInscrTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobCpfCnpjTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobNomeTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobCepTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobEstadoTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobCidadeTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobBairroTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobComplTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobNumeroTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobEnderecoTxt)
        Me.CobrancaTpg.Controls.Add(Me.CobCobrancaLbl)
        Me.CobrancaTpg.Controls.Add(Me.EstornarPagamentoBtn)
        Me.CobrancaTpg.Controls.Add(Me.DvwDft)
        Me.CobrancaTpg.Controls.Add(Me.ApagarDadosNfBtn)
        Me.CobrancaTpg.Controls.Add(Me.GravarDadosNfBtn)
        Me.CobrancaTpg.Controls.Add(Me.Label64)
        Me.CobrancaTpg.Controls.Add(Me.Label63)
        Me.CobrancaTpg.Controls.Add(Me.Label62)
        Me.CobrancaTpg.Controls.Add(Me.Label61)
        Me.CobrancaTpg.Controls.Add(Me.VisualizarNfBtn)
        Me.CobrancaTpg.Controls.Add(Me.DvwAlteracoes)
        Me.CobrancaTpg.Controls.Add(Me.AlterarVencimentoBtn)
        Me.CobrancaTpg.Controls.Add(Me.NovoVencimentoLbl)
        Me.CobrancaTpg.Controls.Add(Me.DvwTitulos)
        Me.CobrancaTpg.Controls.Add(Me.Label38)
        Me.CobrancaTpg.Controls.Add(Me.Label44)
        Me.CobrancaTpg.Controls.Add(Me.Label37)
        Me.CobrancaTpg.Controls.Add(Me.CobRgInscrLbl)
        Me.CobrancaTpg.Controls.Add(Me.CobCpfCnpjLbl)
        Me.CobrancaTpg.Controls.Add(Me.Label40)
        Me.CobrancaTpg.Controls.Add(Me.Label20)
        Me.CobrancaTpg.Controls.Add(Me.Label30)
        Me.CobrancaTpg.Controls.Add(Me.Label31)
        Me.CobrancaTpg.Controls.Add(Me.Label32)
        Me.CobrancaTpg.Controls.Add(Me.Label33)
        Me.CobrancaTpg.Controls.Add(Me.Label34)
        Me.CobrancaTpg.Controls.Add(Me.Label35)
        Me.CobrancaTpg.Controls.Add(Me.Label36)
        Me.CobrancaTpg.Location = New System.Drawing.Point(4, 22)
        Me.CobrancaTpg.Name = "CobrancaTpg"
        Me.CobrancaTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.CobrancaTpg.Size = New System.Drawing.Size(972, 520)
        Me.CobrancaTpg.TabIndex = 2
        Me.CobrancaTpg.Text = "Cobrança"
        Me.CobrancaTpg.UseVisualStyleBackColor = True
        '
        'CobPessoaTxt
        '
        Me.CobPessoaTxt.Location = New System.Drawing.Point(75, 136)
        Me.CobPessoaTxt.MaxLength = 25
        Me.CobPessoaTxt.Name = "CobPessoaTxt"
        Me.CobPessoaTxt.Size = New System.Drawing.Size(120, 20)
        Me.CobPessoaTxt.TabIndex = 124
        '
        'CobCobrancaTxt
        '
        Me.CobCobrancaTxt.Location = New System.Drawing.Point(75, 215)
        Me.CobCobrancaTxt.MaxLength = 7
        Me.CobCobrancaTxt.Name = "CobCobrancaTxt"
        Me.CobCobrancaTxt.Size = New System.Drawing.Size(60, 20)
        Me.CobCobrancaTxt.TabIndex = 153
        '
        'NfEmitidaEmHoraTxt
        '
        Me.NfEmitidaEmHoraTxt.Location = New System.Drawing.Point(670, 245)
        Me.NfEmitidaEmHoraTxt.MaxLength = 8
        Me.NfEmitidaEmHoraTxt.Name = "NfEmitidaEmHoraTxt"
        Me.NfEmitidaEmHoraTxt.Size = New System.Drawing.Size(56, 20)
        Me.NfEmitidaEmHoraTxt.TabIndex = 144
        '
        'NfEmitidaEmDataTxt
        '
        Me.NfEmitidaEmDataTxt.Location = New System.Drawing.Point(599, 245)
        Me.NfEmitidaEmDataTxt.MaxLength = 10
        Me.NfEmitidaEmDataTxt.Name = "NfEmitidaEmDataTxt"
        Me.NfEmitidaEmDataTxt.Size = New System.Drawing.Size(65, 20)
        Me.NfEmitidaEmDataTxt.TabIndex = 143
        '
        'CodigoVerificacaoTxt
        '
        Me.CodigoVerificacaoTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.CodigoVerificacaoTxt.Location = New System.Drawing.Point(488, 245)
        Me.CodigoVerificacaoTxt.MaxLength = 9
        Me.CodigoVerificacaoTxt.Name = "CodigoVerificacaoTxt"
        Me.CodigoVerificacaoTxt.Size = New System.Drawing.Size(105, 20)
        Me.CodigoVerificacaoTxt.TabIndex = 142
        '
        'NfTxt
        '
        Me.NfTxt.Location = New System.Drawing.Point(426, 245)
        Me.NfTxt.MaxLength = 6
        Me.NfTxt.Name = "NfTxt"
        Me.NfTxt.Size = New System.Drawing.Size(56, 20)
        Me.NfTxt.TabIndex = 141
        '
        'AlteracoesTxt
        '
        Me.AlteracoesTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlteracoesTxt.Location = New System.Drawing.Point(426, 394)
        Me.AlteracoesTxt.Multiline = True
        Me.AlteracoesTxt.Name = "AlteracoesTxt"
        Me.AlteracoesTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.AlteracoesTxt.Size = New System.Drawing.Size(540, 123)
        Me.AlteracoesTxt.TabIndex = 138
        Me.AlteracoesTxt.WordWrap = False
        '
        'NovoVencimentoTxt
        '
        Me.NovoVencimentoTxt.Location = New System.Drawing.Point(214, 245)
        Me.NovoVencimentoTxt.MaxLength = 10
        Me.NovoVencimentoTxt.Name = "NovoVencimentoTxt"
        Me.NovoVencimentoTxt.Size = New System.Drawing.Size(80, 20)
        Me.NovoVencimentoTxt.TabIndex = 134
        '
        'CobUsuarioAltTxt
        '
        Me.CobUsuarioAltTxt.Location = New System.Drawing.Point(300, 188)
        Me.CobUsuarioAltTxt.MaxLength = 60
        Me.CobUsuarioAltTxt.Name = "CobUsuarioAltTxt"
        Me.CobUsuarioAltTxt.Size = New System.Drawing.Size(114, 20)
        Me.CobUsuarioAltTxt.TabIndex = 131
        '
        'CobDtHrAltTxt
        '
        Me.CobDtHrAltTxt.Location = New System.Drawing.Point(75, 189)
        Me.CobDtHrAltTxt.MaxLength = 60
        Me.CobDtHrAltTxt.Name = "CobDtHrAltTxt"
        Me.CobDtHrAltTxt.Size = New System.Drawing.Size(120, 20)
        Me.CobDtHrAltTxt.TabIndex = 128
        '
        'CobCcmTxt
        '
        Me.CobCcmTxt.Location = New System.Drawing.Point(300, 162)
        Me.CobCcmTxt.MaxLength = 25
        Me.CobCcmTxt.Name = "CobCcmTxt"
        Me.CobCcmTxt.Size = New System.Drawing.Size(114, 20)
        Me.CobCcmTxt.TabIndex = 46
        '
        'CobRgInscrTxt
        '
        Me.CobRgInscrTxt.Location = New System.Drawing.Point(75, 163)
        Me.CobRgInscrTxt.MaxLength = 25
        Me.CobRgInscrTxt.Name = "CobRgInscrTxt"
        Me.CobRgInscrTxt.Size = New System.Drawing.Size(120, 20)
        Me.CobRgInscrTxt.TabIndex = 45
        '
        'CobCpfCnpjTxt
        '
        Me.CobCpfCnpjTxt.Location = New System.Drawing.Point(300, 136)
        Me.CobCpfCnpjTxt.MaxLength = 18
        Me.CobCpfCnpjTxt.Name = "CobCpfCnpjTxt"
        Me.CobCpfCnpjTxt.Size = New System.Drawing.Size(114, 20)
        Me.CobCpfCnpjTxt.TabIndex = 44
        '
        'CobNomeTxt
        '
        Me.CobNomeTxt.Location = New System.Drawing.Point(75, 6)
        Me.CobNomeTxt.MaxLength = 60
        Me.CobNomeTxt.Name = "CobNomeTxt"
        Me.CobNomeTxt.Size = New System.Drawing.Size(339, 20)
        Me.CobNomeTxt.TabIndex = 35
        '
        'CobCepTxt
        '
        Me.CobCepTxt.Location = New System.Drawing.Point(300, 110)
        Me.CobCepTxt.MaxLength = 9
        Me.CobCepTxt.Name = "CobCepTxt"
        Me.CobCepTxt.Size = New System.Drawing.Size(60, 20)
        Me.CobCepTxt.TabIndex = 42
        '
        'CobEstadoTxt
        '
        Me.CobEstadoTxt.Location = New System.Drawing.Point(75, 110)
        Me.CobEstadoTxt.MaxLength = 2
        Me.CobEstadoTxt.Name = "CobEstadoTxt"
        Me.CobEstadoTxt.Size = New System.Drawing.Size(60, 20)
        Me.CobEstadoTxt.TabIndex = 41
        '
        'CobCidadeTxt
        '
        Me.CobCidadeTxt.Location = New System.Drawing.Point(300, 84)
        Me.CobCidadeTxt.MaxLength = 30
        Me.CobCidadeTxt.Name = "CobCidadeTxt"
        Me.CobCidadeTxt.Size = New System.Drawing.Size(114, 20)
        Me.CobCidadeTxt.TabIndex = 40
        '
        'CobBairroTxt
        '
        Me.CobBairroTxt.Location = New System.Drawing.Point(75, 84)
        Me.CobBairroTxt.MaxLength = 30
        Me.CobBairroTxt.Name = "CobBairroTxt"
        Me.CobBairroTxt.Size = New System.Drawing.Size(120, 20)
        Me.CobBairroTxt.TabIndex = 39
        '
        'CobComplTxt
        '
        Me.CobComplTxt.Location = New System.Drawing.Point(300, 58)
        Me.CobComplTxt.MaxLength = 20
        Me.CobComplTxt.Name = "CobComplTxt"
        Me.CobComplTxt.Size = New System.Drawing.Size(114, 20)
        Me.CobComplTxt.TabIndex = 38
        '
        'CobNumeroTxt
        '
        Me.CobNumeroTxt.Location = New System.Drawing.Point(75, 58)
        Me.CobNumeroTxt.MaxLength = 6
        Me.CobNumeroTxt.Name = "CobNumeroTxt"
        Me.CobNumeroTxt.Size = New System.Drawing.Size(60, 20)
        Me.CobNumeroTxt.TabIndex = 37
        '
        'CobEnderecoTxt
        '
        Me.CobEnderecoTxt.Location = New System.Drawing.Point(75, 32)
        Me.CobEnderecoTxt.MaxLength = 60
        Me.CobEnderecoTxt.Name = "CobEnderecoTxt"
        Me.CobEnderecoTxt.Size = New System.Drawing.Size(339, 20)
        Me.CobEnderecoTxt.TabIndex = 36
        '
        'CobCobrancaLbl
        '
        Me.CobCobrancaLbl.AutoSize = True
        Me.CobCobrancaLbl.BackColor = System.Drawing.Color.Transparent
        Me.CobCobrancaLbl.Location = New System.Drawing.Point(21, 219)
        Me.CobCobrancaLbl.Name = "CobCobrancaLbl"
        Me.CobCobrancaLbl.Size = New System.Drawing.Size(48, 13)
        Me.CobCobrancaLbl.TabIndex = 152
        Me.CobCobrancaLbl.Text = "CT cobr:"
        '
        'EstornarPagamentoBtn
        '
        Me.EstornarPagamentoBtn.Location = New System.Drawing.Point(300, 214)
        Me.EstornarPagamentoBtn.Name = "EstornarPagamentoBtn"
        Me.EstornarPagamentoBtn.Size = New System.Drawing.Size(114, 23)
        Me.EstornarPagamentoBtn.TabIndex = 151
        Me.EstornarPagamentoBtn.Text = "Estornar pagamento"
        Me.EstornarPagamentoBtn.UseVisualStyleBackColor = True
        '
        'DvwDft
        '
        Me.DvwDft.AllowUserToOrderColumns = True
        Me.DvwDft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwDft.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwDft.Location = New System.Drawing.Point(426, 272)
        Me.DvwDft.Name = "DvwDft"
        Me.DvwDft.RowHeadersWidth = 62
        Me.DvwDft.Size = New System.Drawing.Size(540, 116)
        Me.DvwDft.TabIndex = 150
        '
        'ApagarDadosNfBtn
        '
        Me.ApagarDadosNfBtn.Location = New System.Drawing.Point(852, 243)
        Me.ApagarDadosNfBtn.Name = "ApagarDadosNfBtn"
        Me.ApagarDadosNfBtn.Size = New System.Drawing.Size(114, 23)
        Me.ApagarDadosNfBtn.TabIndex = 149
        Me.ApagarDadosNfBtn.Text = "&6-Apagar dados NF"
        Me.ApagarDadosNfBtn.UseVisualStyleBackColor = True
        '
        'GravarDadosNfBtn
        '
        Me.GravarDadosNfBtn.Location = New System.Drawing.Point(732, 243)
        Me.GravarDadosNfBtn.Name = "GravarDadosNfBtn"
        Me.GravarDadosNfBtn.Size = New System.Drawing.Size(114, 23)
        Me.GravarDadosNfBtn.TabIndex = 148
        Me.GravarDadosNfBtn.Text = "&5-Gravar dados NF"
        Me.GravarDadosNfBtn.UseVisualStyleBackColor = True
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(667, 229)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(30, 13)
        Me.Label64.TabIndex = 147
        Me.Label64.Text = "Hora"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(596, 229)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(30, 13)
        Me.Label63.TabIndex = 146
        Me.Label63.Text = "Data"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(488, 229)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(50, 13)
        Me.Label62.TabIndex = 145
        Me.Label62.Text = "Cod.Verif"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(423, 229)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(59, 13)
        Me.Label61.TabIndex = 140
        Me.Label61.Text = "NF número"
        '
        'VisualizarNfBtn
        '
        Me.VisualizarNfBtn.Location = New System.Drawing.Point(189, 214)
        Me.VisualizarNfBtn.Name = "VisualizarNfBtn"
        Me.VisualizarNfBtn.Size = New System.Drawing.Size(105, 23)
        Me.VisualizarNfBtn.TabIndex = 139
        Me.VisualizarNfBtn.Text = "&7-Visualizar NFe"
        Me.VisualizarNfBtn.UseVisualStyleBackColor = True
        '
        'DvwAlteracoes
        '
        Me.DvwAlteracoes.AllowUserToOrderColumns = True
        Me.DvwAlteracoes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwAlteracoes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwAlteracoes.Location = New System.Drawing.Point(0, 271)
        Me.DvwAlteracoes.Name = "DvwAlteracoes"
        Me.DvwAlteracoes.RowHeadersWidth = 62
        Me.DvwAlteracoes.Size = New System.Drawing.Size(414, 246)
        Me.DvwAlteracoes.TabIndex = 137
        '
        'AlterarVencimentoBtn
        '
        Me.AlterarVencimentoBtn.Location = New System.Drawing.Point(300, 243)
        Me.AlterarVencimentoBtn.Name = "AlterarVencimentoBtn"
        Me.AlterarVencimentoBtn.Size = New System.Drawing.Size(114, 23)
        Me.AlterarVencimentoBtn.TabIndex = 136
        Me.AlterarVencimentoBtn.Text = "&4-Alterar vencimento"
        Me.AlterarVencimentoBtn.UseVisualStyleBackColor = True
        '
        'NovoVencimentoLbl
        '
        Me.NovoVencimentoLbl.AutoSize = True
        Me.NovoVencimentoLbl.Location = New System.Drawing.Point(114, 248)
        Me.NovoVencimentoLbl.Name = "NovoVencimentoLbl"
        Me.NovoVencimentoLbl.Size = New System.Drawing.Size(94, 13)
        Me.NovoVencimentoLbl.TabIndex = 135
        Me.NovoVencimentoLbl.Text = "Novo vencimento:"
        '
        'DvwTitulos
        '
        Me.DvwTitulos.AllowUserToOrderColumns = True
        Me.DvwTitulos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwTitulos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwTitulos.Location = New System.Drawing.Point(426, 3)
        Me.DvwTitulos.Name = "DvwTitulos"
        Me.DvwTitulos.RowHeadersWidth = 62
        Me.DvwTitulos.Size = New System.Drawing.Size(540, 223)
        Me.DvwTitulos.TabIndex = 133
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(248, 191)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(46, 13)
        Me.Label38.TabIndex = 132
        Me.Label38.Text = "Usuário:"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(32, 192)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(37, 13)
        Me.Label44.TabIndex = 129
        Me.Label44.Text = "Últ.alt:"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(261, 165)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(33, 13)
        Me.Label37.TabIndex = 127
        Me.Label37.Text = "CCM:"
        '
        'CobRgInscrLbl
        '
        Me.CobRgInscrLbl.AutoSize = True
        Me.CobRgInscrLbl.Location = New System.Drawing.Point(43, 166)
        Me.CobRgInscrLbl.Name = "CobRgInscrLbl"
        Me.CobRgInscrLbl.Size = New System.Drawing.Size(20, 13)
        Me.CobRgInscrLbl.TabIndex = 125
        Me.CobRgInscrLbl.Text = "IE:"
        '
        'CobCpfCnpjLbl
        '
        Me.CobCpfCnpjLbl.AutoSize = True
        Me.CobCpfCnpjLbl.Location = New System.Drawing.Point(257, 139)
        Me.CobCpfCnpjLbl.Name = "CobCpfCnpjLbl"
        Me.CobCpfCnpjLbl.Size = New System.Drawing.Size(37, 13)
        Me.CobCpfCnpjLbl.TabIndex = 124
        Me.CobCpfCnpjLbl.Text = "CNPJ:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(24, 139)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(45, 13)
        Me.Label40.TabIndex = 123
        Me.Label40.Text = "Pessoa:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(31, 9)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(38, 13)
        Me.Label20.TabIndex = 121
        Me.Label20.Text = "Nome:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(265, 113)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(29, 13)
        Me.Label30.TabIndex = 120
        Me.Label30.Text = "Cep:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(26, 113)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(43, 13)
        Me.Label31.TabIndex = 119
        Me.Label31.Text = "Estado:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(251, 87)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(43, 13)
        Me.Label32.TabIndex = 118
        Me.Label32.Text = "Cidade:"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(32, 87)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(37, 13)
        Me.Label33.TabIndex = 117
        Me.Label33.Text = "Bairro:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(255, 61)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(39, 13)
        Me.Label34.TabIndex = 116
        Me.Label34.Text = "Compl:"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(22, 61)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(47, 13)
        Me.Label35.TabIndex = 115
        Me.Label35.Text = "Número:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(13, 35)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(56, 13)
        Me.Label36.TabIndex = 114
        Me.Label36.Text = "Endereço:"
        '
        'DadosCadastraisTpg
        '
        Me.DadosCadastraisTpg.Controls.Add(Me.ConveniadaChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.FaturaWebChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.UsarPixChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.ChavePixTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.IdTransbordoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.GrupoFaturamentoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.DsTransbordoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.VrCorridaTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcCorridaTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.AliqCofinsTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.Extra2TituloTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.Extra1TituloTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.AtivarIdTransbordoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.CcMascaraTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.CcTituloTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ObsVencimentoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.EmailFaturamentoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.DiasDePrazoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.DiaDeCorteTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ObsBoletoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.NomeGrupoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.GrupoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.TextoNfTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.VrDescontoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.NomeContratoFaturarTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ContratoFaturarTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.TarifaEnvioTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.TarifaBoletoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ContaCreditoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcConveniadasTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcMoraTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcMultaTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcDescVctoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.UsuarioAltTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.DtHrAltTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ObsTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcDescTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcAdmTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.DiaVct2Txt)
        Me.DadosCadastraisTpg.Controls.Add(Me.DiaVct1Txt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ValorMaxTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.RescisaoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.AdesaoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.CcmTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.RgInscrTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.CpfCnpjTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.EmailTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.TelefoneTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ContatoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.CepTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.EstadoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.CidadeTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.BairroTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.ComplTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.NumeroTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.EnderecoTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.NomeFantasiaTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.NomeTxt)
        Me.DadosCadastraisTpg.Controls.Add(Me.TipoPixCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.PesquisarCepBtn)
        Me.DadosCadastraisTpg.Controls.Add(Me.GrupoFaturamentoLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.VoucherFisicoChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.DsTransbordoLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.PagarMotoristasChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.VrCorridaLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcCorridaLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.AliqCofinsLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.Extra2ObrigatorioChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.Extra1ObrigatorioChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label67)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label65)
        Me.DadosCadastraisTpg.Controls.Add(Me.MatriculaCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.VoucherCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label66)
        Me.DadosCadastraisTpg.Controls.Add(Me.OrdenacaoCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label23)
        Me.DadosCadastraisTpg.Controls.Add(Me.CcObrigatorioChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label57)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label60)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label59)
        Me.DadosCadastraisTpg.Controls.Add(Me.TipoDePrazoCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label58)
        Me.DadosCadastraisTpg.Controls.Add(Me.DiasDePrazoLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label56)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label55)
        Me.DadosCadastraisTpg.Controls.Add(Me.FechamentoCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.PlanilhaChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.PreviaChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label54)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label53)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label52)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label51)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label50)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label49)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label48)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label47)
        Me.DadosCadastraisTpg.Controls.Add(Me.TributosCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label46)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label45)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label39)
        Me.DadosCadastraisTpg.Controls.Add(Me.ReciboChk)
        Me.DadosCadastraisTpg.Controls.Add(Me.TipoEnvioCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label43)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcDescVctoLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label41)
        Me.DadosCadastraisTpg.Controls.Add(Me.EmpresaCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label28)
        Me.DadosCadastraisTpg.Controls.Add(Me.SituacaoCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.ModeloFatCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.CldPessoaCbx)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label29)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label27)
        Me.DadosCadastraisTpg.Controls.Add(Me.PcDescLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label25)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label24)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label22)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label21)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label19)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label18)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label17)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label16)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label15)
        Me.DadosCadastraisTpg.Controls.Add(Me.PessoaLbl)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label13)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label12)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label11)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label10)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label9)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label8)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label7)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label6)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label5)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label4)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label3)
        Me.DadosCadastraisTpg.Controls.Add(Me.Label1)
        Me.DadosCadastraisTpg.Controls.Add(Me.ConveniadaLbl)
        Me.DadosCadastraisTpg.Location = New System.Drawing.Point(4, 22)
        Me.DadosCadastraisTpg.Name = "DadosCadastraisTpg"
        Me.DadosCadastraisTpg.Padding = New System.Windows.Forms.Padding(3)
        Me.DadosCadastraisTpg.Size = New System.Drawing.Size(972, 520)
        Me.DadosCadastraisTpg.TabIndex = 0
        Me.DadosCadastraisTpg.Text = "Dados Cadastrais"
        Me.DadosCadastraisTpg.UseVisualStyleBackColor = True
        '
        'ConveniadaChk
        '
        Me.ConveniadaChk.AutoSize = True
        Me.ConveniadaChk.Location = New System.Drawing.Point(582, 61)
        Me.ConveniadaChk.Name = "ConveniadaChk"
        Me.ConveniadaChk.Size = New System.Drawing.Size(49, 17)
        Me.ConveniadaChk.TabIndex = 76
        Me.ConveniadaChk.Text = "NÃO"
        Me.ConveniadaChk.UseVisualStyleBackColor = True
        '
        'FaturaWebChk
        '
        Me.FaturaWebChk.AutoSize = True
        Me.FaturaWebChk.Location = New System.Drawing.Point(852, 217)
        Me.FaturaWebChk.Name = "FaturaWebChk"
        Me.FaturaWebChk.Size = New System.Drawing.Size(105, 17)
        Me.FaturaWebChk.TabIndex = 132
        Me.FaturaWebChk.Text = "Faturas no portal"
        Me.FaturaWebChk.UseVisualStyleBackColor = True
        '
        'UsarPixChk
        '
        Me.UsarPixChk.AutoSize = True
        Me.UsarPixChk.Location = New System.Drawing.Point(447, 320)
        Me.UsarPixChk.Name = "UsarPixChk"
        Me.UsarPixChk.Size = New System.Drawing.Size(43, 17)
        Me.UsarPixChk.TabIndex = 101
        Me.UsarPixChk.Text = "PIX"
        Me.UsarPixChk.UseVisualStyleBackColor = True
        '
        'ChavePixTxt
        '
        Me.ChavePixTxt.Location = New System.Drawing.Point(616, 318)
        Me.ChavePixTxt.MaxLength = 100
        Me.ChavePixTxt.Name = "ChavePixTxt"
        Me.ChavePixTxt.Size = New System.Drawing.Size(230, 20)
        Me.ChavePixTxt.TabIndex = 103
        '
        'IdTransbordoTxt
        '
        Me.IdTransbordoTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IdTransbordoTxt.Location = New System.Drawing.Point(852, 23)
        Me.IdTransbordoTxt.MaxLength = 50
        Me.IdTransbordoTxt.Name = "IdTransbordoTxt"
        Me.IdTransbordoTxt.Size = New System.Drawing.Size(34, 26)
        Me.IdTransbordoTxt.TabIndex = 120
        Me.IdTransbordoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GrupoFaturamentoTxt
        '
        Me.GrupoFaturamentoTxt.Location = New System.Drawing.Point(916, 111)
        Me.GrupoFaturamentoTxt.MaxLength = 2
        Me.GrupoFaturamentoTxt.Name = "GrupoFaturamentoTxt"
        Me.GrupoFaturamentoTxt.Size = New System.Drawing.Size(50, 20)
        Me.GrupoFaturamentoTxt.TabIndex = 125
        Me.GrupoFaturamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DsTransbordoTxt
        '
        Me.DsTransbordoTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DsTransbordoTxt.Location = New System.Drawing.Point(892, 24)
        Me.DsTransbordoTxt.MaxLength = 50
        Me.DsTransbordoTxt.Name = "DsTransbordoTxt"
        Me.DsTransbordoTxt.Size = New System.Drawing.Size(74, 26)
        Me.DsTransbordoTxt.TabIndex = 121
        '
        'VrCorridaTxt
        '
        Me.VrCorridaTxt.Location = New System.Drawing.Point(916, 137)
        Me.VrCorridaTxt.MaxLength = 5
        Me.VrCorridaTxt.Name = "VrCorridaTxt"
        Me.VrCorridaTxt.Size = New System.Drawing.Size(50, 20)
        Me.VrCorridaTxt.TabIndex = 127
        Me.VrCorridaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PcCorridaTxt
        '
        Me.PcCorridaTxt.Location = New System.Drawing.Point(916, 163)
        Me.PcCorridaTxt.MaxLength = 5
        Me.PcCorridaTxt.Name = "PcCorridaTxt"
        Me.PcCorridaTxt.Size = New System.Drawing.Size(50, 20)
        Me.PcCorridaTxt.TabIndex = 129
        Me.PcCorridaTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'AliqCofinsTxt
        '
        Me.AliqCofinsTxt.Location = New System.Drawing.Point(916, 189)
        Me.AliqCofinsTxt.MaxLength = 5
        Me.AliqCofinsTxt.Name = "AliqCofinsTxt"
        Me.AliqCofinsTxt.Size = New System.Drawing.Size(50, 20)
        Me.AliqCofinsTxt.TabIndex = 131
        Me.AliqCofinsTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Extra2TituloTxt
        '
        Me.Extra2TituloTxt.Location = New System.Drawing.Point(724, 477)
        Me.Extra2TituloTxt.MaxLength = 25
        Me.Extra2TituloTxt.Name = "Extra2TituloTxt"
        Me.Extra2TituloTxt.Size = New System.Drawing.Size(122, 20)
        Me.Extra2TituloTxt.TabIndex = 118
        '
        'Extra1TituloTxt
        '
        Me.Extra1TituloTxt.Location = New System.Drawing.Point(596, 477)
        Me.Extra1TituloTxt.MaxLength = 25
        Me.Extra1TituloTxt.Name = "Extra1TituloTxt"
        Me.Extra1TituloTxt.Size = New System.Drawing.Size(122, 20)
        Me.Extra1TituloTxt.TabIndex = 117
        '
        'AtivarIdTransbordoTxt
        '
        Me.AtivarIdTransbordoTxt.Enabled = False
        Me.AtivarIdTransbordoTxt.Location = New System.Drawing.Point(365, 399)
        Me.AtivarIdTransbordoTxt.MaxLength = 6
        Me.AtivarIdTransbordoTxt.Name = "AtivarIdTransbordoTxt"
        Me.AtivarIdTransbordoTxt.Size = New System.Drawing.Size(125, 20)
        Me.AtivarIdTransbordoTxt.TabIndex = 54
        Me.AtivarIdTransbordoTxt.Text = "COMPARTILHAMENTO"
        Me.AtivarIdTransbordoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AtivarIdTransbordoTxt.Visible = False
        '
        'CcMascaraTxt
        '
        Me.CcMascaraTxt.Location = New System.Drawing.Point(724, 425)
        Me.CcMascaraTxt.MaxLength = 25
        Me.CcMascaraTxt.Name = "CcMascaraTxt"
        Me.CcMascaraTxt.Size = New System.Drawing.Size(122, 20)
        Me.CcMascaraTxt.TabIndex = 109
        '
        'CcTituloTxt
        '
        Me.CcTituloTxt.Location = New System.Drawing.Point(596, 425)
        Me.CcTituloTxt.MaxLength = 25
        Me.CcTituloTxt.Name = "CcTituloTxt"
        Me.CcTituloTxt.Size = New System.Drawing.Size(122, 20)
        Me.CcTituloTxt.TabIndex = 108
        '
        'ObsVencimentoTxt
        '
        Me.ObsVencimentoTxt.Location = New System.Drawing.Point(738, 111)
        Me.ObsVencimentoTxt.MaxLength = 50
        Me.ObsVencimentoTxt.Name = "ObsVencimentoTxt"
        Me.ObsVencimentoTxt.Size = New System.Drawing.Size(108, 20)
        Me.ObsVencimentoTxt.TabIndex = 86
        '
        'EmailFaturamentoTxt
        '
        Me.EmailFaturamentoTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.EmailFaturamentoTxt.Location = New System.Drawing.Point(496, 137)
        Me.EmailFaturamentoTxt.MaxLength = 150
        Me.EmailFaturamentoTxt.Name = "EmailFaturamentoTxt"
        Me.EmailFaturamentoTxt.Size = New System.Drawing.Size(350, 20)
        Me.EmailFaturamentoTxt.TabIndex = 88
        '
        'DiasDePrazoTxt
        '
        Me.DiasDePrazoTxt.Location = New System.Drawing.Point(582, 111)
        Me.DiasDePrazoTxt.MaxLength = 2
        Me.DiasDePrazoTxt.Name = "DiasDePrazoTxt"
        Me.DiasDePrazoTxt.Size = New System.Drawing.Size(50, 20)
        Me.DiasDePrazoTxt.TabIndex = 84
        '
        'DiaDeCorteTxt
        '
        Me.DiaDeCorteTxt.Location = New System.Drawing.Point(582, 85)
        Me.DiaDeCorteTxt.MaxLength = 2
        Me.DiaDeCorteTxt.Name = "DiaDeCorteTxt"
        Me.DiaDeCorteTxt.Size = New System.Drawing.Size(50, 20)
        Me.DiaDeCorteTxt.TabIndex = 80
        '
        'ObsBoletoTxt
        '
        Me.ObsBoletoTxt.Location = New System.Drawing.Point(496, 241)
        Me.ObsBoletoTxt.MaxLength = 100
        Me.ObsBoletoTxt.Name = "ObsBoletoTxt"
        Me.ObsBoletoTxt.Size = New System.Drawing.Size(350, 20)
        Me.ObsBoletoTxt.TabIndex = 98
        '
        'NomeGrupoTxt
        '
        Me.NomeGrupoTxt.Location = New System.Drawing.Point(582, 215)
        Me.NomeGrupoTxt.MaxLength = 60
        Me.NomeGrupoTxt.Name = "NomeGrupoTxt"
        Me.NomeGrupoTxt.Size = New System.Drawing.Size(264, 20)
        Me.NomeGrupoTxt.TabIndex = 96
        '
        'GrupoTxt
        '
        Me.GrupoTxt.Location = New System.Drawing.Point(496, 215)
        Me.GrupoTxt.MaxLength = 7
        Me.GrupoTxt.Name = "GrupoTxt"
        Me.GrupoTxt.Size = New System.Drawing.Size(80, 20)
        Me.GrupoTxt.TabIndex = 95
        '
        'TextoNfTxt
        '
        Me.TextoNfTxt.Location = New System.Drawing.Point(496, 267)
        Me.TextoNfTxt.Multiline = True
        Me.TextoNfTxt.Name = "TextoNfTxt"
        Me.TextoNfTxt.Size = New System.Drawing.Size(350, 47)
        Me.TextoNfTxt.TabIndex = 100
        '
        'VrDescontoTxt
        '
        Me.VrDescontoTxt.Location = New System.Drawing.Point(136, 425)
        Me.VrDescontoTxt.MaxLength = 10
        Me.VrDescontoTxt.Name = "VrDescontoTxt"
        Me.VrDescontoTxt.Size = New System.Drawing.Size(64, 20)
        Me.VrDescontoTxt.TabIndex = 57
        Me.VrDescontoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NomeContratoFaturarTxt
        '
        Me.NomeContratoFaturarTxt.Location = New System.Drawing.Point(582, 189)
        Me.NomeContratoFaturarTxt.MaxLength = 60
        Me.NomeContratoFaturarTxt.Name = "NomeContratoFaturarTxt"
        Me.NomeContratoFaturarTxt.Size = New System.Drawing.Size(264, 20)
        Me.NomeContratoFaturarTxt.TabIndex = 93
        '
        'ContratoFaturarTxt
        '
        Me.ContratoFaturarTxt.Location = New System.Drawing.Point(496, 189)
        Me.ContratoFaturarTxt.MaxLength = 7
        Me.ContratoFaturarTxt.Name = "ContratoFaturarTxt"
        Me.ContratoFaturarTxt.Size = New System.Drawing.Size(80, 20)
        Me.ContratoFaturarTxt.TabIndex = 92
        '
        'TarifaEnvioTxt
        '
        Me.TarifaEnvioTxt.Enabled = False
        Me.TarifaEnvioTxt.Location = New System.Drawing.Point(309, 477)
        Me.TarifaEnvioTxt.MaxLength = 6
        Me.TarifaEnvioTxt.Name = "TarifaEnvioTxt"
        Me.TarifaEnvioTxt.Size = New System.Drawing.Size(50, 20)
        Me.TarifaEnvioTxt.TabIndex = 67
        '
        'TarifaBoletoTxt
        '
        Me.TarifaBoletoTxt.Location = New System.Drawing.Point(738, 6)
        Me.TarifaBoletoTxt.MaxLength = 6
        Me.TarifaBoletoTxt.Name = "TarifaBoletoTxt"
        Me.TarifaBoletoTxt.Size = New System.Drawing.Size(108, 20)
        Me.TarifaBoletoTxt.TabIndex = 71
        '
        'ContaCreditoTxt
        '
        Me.ContaCreditoTxt.Location = New System.Drawing.Point(496, 6)
        Me.ContaCreditoTxt.MaxLength = 9
        Me.ContaCreditoTxt.Name = "ContaCreditoTxt"
        Me.ContaCreditoTxt.Size = New System.Drawing.Size(80, 20)
        Me.ContaCreditoTxt.TabIndex = 69
        '
        'PcConveniadasTxt
        '
        Me.PcConveniadasTxt.Enabled = False
        Me.PcConveniadasTxt.Location = New System.Drawing.Point(309, 399)
        Me.PcConveniadasTxt.MaxLength = 5
        Me.PcConveniadasTxt.Name = "PcConveniadasTxt"
        Me.PcConveniadasTxt.Size = New System.Drawing.Size(50, 20)
        Me.PcConveniadasTxt.TabIndex = 53
        '
        'PcMoraTxt
        '
        Me.PcMoraTxt.Enabled = False
        Me.PcMoraTxt.Location = New System.Drawing.Point(309, 451)
        Me.PcMoraTxt.MaxLength = 5
        Me.PcMoraTxt.Name = "PcMoraTxt"
        Me.PcMoraTxt.Size = New System.Drawing.Size(50, 20)
        Me.PcMoraTxt.TabIndex = 63
        '
        'PcMultaTxt
        '
        Me.PcMultaTxt.Enabled = False
        Me.PcMultaTxt.Location = New System.Drawing.Point(80, 451)
        Me.PcMultaTxt.MaxLength = 5
        Me.PcMultaTxt.Name = "PcMultaTxt"
        Me.PcMultaTxt.Size = New System.Drawing.Size(50, 20)
        Me.PcMultaTxt.TabIndex = 61
        '
        'PcDescVctoTxt
        '
        Me.PcDescVctoTxt.Location = New System.Drawing.Point(309, 425)
        Me.PcDescVctoTxt.MaxLength = 5
        Me.PcDescVctoTxt.Name = "PcDescVctoTxt"
        Me.PcDescVctoTxt.Size = New System.Drawing.Size(50, 20)
        Me.PcDescVctoTxt.TabIndex = 59
        '
        'UsuarioAltTxt
        '
        Me.UsuarioAltTxt.Location = New System.Drawing.Point(852, 477)
        Me.UsuarioAltTxt.MaxLength = 50
        Me.UsuarioAltTxt.Name = "UsuarioAltTxt"
        Me.UsuarioAltTxt.Size = New System.Drawing.Size(114, 20)
        Me.UsuarioAltTxt.TabIndex = 135
        '
        'DtHrAltTxt
        '
        Me.DtHrAltTxt.Location = New System.Drawing.Point(852, 451)
        Me.DtHrAltTxt.MaxLength = 16
        Me.DtHrAltTxt.Name = "DtHrAltTxt"
        Me.DtHrAltTxt.Size = New System.Drawing.Size(114, 20)
        Me.DtHrAltTxt.TabIndex = 134
        '
        'ObsTxt
        '
        Me.ObsTxt.Location = New System.Drawing.Point(496, 345)
        Me.ObsTxt.Multiline = True
        Me.ObsTxt.Name = "ObsTxt"
        Me.ObsTxt.Size = New System.Drawing.Size(350, 72)
        Me.ObsTxt.TabIndex = 105
        '
        'PcDescTxt
        '
        Me.PcDescTxt.Location = New System.Drawing.Point(80, 425)
        Me.PcDescTxt.MaxLength = 5
        Me.PcDescTxt.Name = "PcDescTxt"
        Me.PcDescTxt.Size = New System.Drawing.Size(50, 20)
        Me.PcDescTxt.TabIndex = 56
        '
        'PcAdmTxt
        '
        Me.PcAdmTxt.Location = New System.Drawing.Point(80, 399)
        Me.PcAdmTxt.MaxLength = 5
        Me.PcAdmTxt.Name = "PcAdmTxt"
        Me.PcAdmTxt.Size = New System.Drawing.Size(50, 20)
        Me.PcAdmTxt.TabIndex = 51
        '
        'DiaVct2Txt
        '
        Me.DiaVct2Txt.Location = New System.Drawing.Point(379, 373)
        Me.DiaVct2Txt.MaxLength = 2
        Me.DiaVct2Txt.Name = "DiaVct2Txt"
        Me.DiaVct2Txt.Size = New System.Drawing.Size(50, 20)
        Me.DiaVct2Txt.TabIndex = 49
        '
        'DiaVct1Txt
        '
        Me.DiaVct1Txt.Location = New System.Drawing.Point(309, 373)
        Me.DiaVct1Txt.MaxLength = 2
        Me.DiaVct1Txt.Name = "DiaVct1Txt"
        Me.DiaVct1Txt.Size = New System.Drawing.Size(50, 20)
        Me.DiaVct1Txt.TabIndex = 48
        '
        'ValorMaxTxt
        '
        Me.ValorMaxTxt.Location = New System.Drawing.Point(80, 373)
        Me.ValorMaxTxt.MaxLength = 10
        Me.ValorMaxTxt.Name = "ValorMaxTxt"
        Me.ValorMaxTxt.Size = New System.Drawing.Size(120, 20)
        Me.ValorMaxTxt.TabIndex = 46
        '
        'RescisaoTxt
        '
        Me.RescisaoTxt.Location = New System.Drawing.Point(309, 319)
        Me.RescisaoTxt.MaxLength = 10
        Me.RescisaoTxt.Name = "RescisaoTxt"
        Me.RescisaoTxt.Size = New System.Drawing.Size(120, 20)
        Me.RescisaoTxt.TabIndex = 40
        '
        'AdesaoTxt
        '
        Me.AdesaoTxt.Location = New System.Drawing.Point(80, 320)
        Me.AdesaoTxt.MaxLength = 10
        Me.AdesaoTxt.Name = "AdesaoTxt"
        Me.AdesaoTxt.Size = New System.Drawing.Size(120, 20)
        Me.AdesaoTxt.TabIndex = 38
        '
        'CcmTxt
        '
        Me.CcmTxt.Location = New System.Drawing.Point(309, 293)
        Me.CcmTxt.MaxLength = 25
        Me.CcmTxt.Name = "CcmTxt"
        Me.CcmTxt.Size = New System.Drawing.Size(120, 20)
        Me.CcmTxt.TabIndex = 36
        '
        'RgInscrTxt
        '
        Me.RgInscrTxt.Location = New System.Drawing.Point(80, 294)
        Me.RgInscrTxt.MaxLength = 25
        Me.RgInscrTxt.Name = "RgInscrTxt"
        Me.RgInscrTxt.Size = New System.Drawing.Size(120, 20)
        Me.RgInscrTxt.TabIndex = 34
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(309, 267)
        Me.CpfCnpjTxt.MaxLength = 18
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(120, 20)
        Me.CpfCnpjTxt.TabIndex = 32
        '
        'EmailTxt
        '
        Me.EmailTxt.CharacterCasing = System.Windows.Forms.CharacterCasing.Lower
        Me.EmailTxt.Location = New System.Drawing.Point(80, 241)
        Me.EmailTxt.MaxLength = 100
        Me.EmailTxt.Name = "EmailTxt"
        Me.EmailTxt.Size = New System.Drawing.Size(349, 20)
        Me.EmailTxt.TabIndex = 28
        '
        'TelefoneTxt
        '
        Me.TelefoneTxt.Location = New System.Drawing.Point(80, 215)
        Me.TelefoneTxt.MaxLength = 100
        Me.TelefoneTxt.Name = "TelefoneTxt"
        Me.TelefoneTxt.Size = New System.Drawing.Size(349, 20)
        Me.TelefoneTxt.TabIndex = 26
        '
        'ContatoTxt
        '
        Me.ContatoTxt.Location = New System.Drawing.Point(80, 189)
        Me.ContatoTxt.MaxLength = 100
        Me.ContatoTxt.Name = "ContatoTxt"
        Me.ContatoTxt.Size = New System.Drawing.Size(349, 20)
        Me.ContatoTxt.TabIndex = 24
        '
        'CepTxt
        '
        Me.CepTxt.Location = New System.Drawing.Point(309, 163)
        Me.CepTxt.MaxLength = 9
        Me.CepTxt.Name = "CepTxt"
        Me.CepTxt.Size = New System.Drawing.Size(80, 20)
        Me.CepTxt.TabIndex = 22
        '
        'EstadoTxt
        '
        Me.EstadoTxt.Location = New System.Drawing.Point(80, 163)
        Me.EstadoTxt.MaxLength = 2
        Me.EstadoTxt.Name = "EstadoTxt"
        Me.EstadoTxt.Size = New System.Drawing.Size(40, 20)
        Me.EstadoTxt.TabIndex = 20
        '
        'CidadeTxt
        '
        Me.CidadeTxt.Location = New System.Drawing.Point(309, 137)
        Me.CidadeTxt.MaxLength = 50
        Me.CidadeTxt.Name = "CidadeTxt"
        Me.CidadeTxt.Size = New System.Drawing.Size(120, 20)
        Me.CidadeTxt.TabIndex = 18
        '
        'BairroTxt
        '
        Me.BairroTxt.Location = New System.Drawing.Point(80, 137)
        Me.BairroTxt.MaxLength = 50
        Me.BairroTxt.Name = "BairroTxt"
        Me.BairroTxt.Size = New System.Drawing.Size(120, 20)
        Me.BairroTxt.TabIndex = 16
        '
        'ComplTxt
        '
        Me.ComplTxt.Location = New System.Drawing.Point(309, 111)
        Me.ComplTxt.MaxLength = 50
        Me.ComplTxt.Name = "ComplTxt"
        Me.ComplTxt.Size = New System.Drawing.Size(120, 20)
        Me.ComplTxt.TabIndex = 14
        '
        'NumeroTxt
        '
        Me.NumeroTxt.Location = New System.Drawing.Point(80, 111)
        Me.NumeroTxt.MaxLength = 6
        Me.NumeroTxt.Name = "NumeroTxt"
        Me.NumeroTxt.Size = New System.Drawing.Size(80, 20)
        Me.NumeroTxt.TabIndex = 12
        '
        'EnderecoTxt
        '
        Me.EnderecoTxt.Location = New System.Drawing.Point(80, 85)
        Me.EnderecoTxt.MaxLength = 100
        Me.EnderecoTxt.Name = "EnderecoTxt"
        Me.EnderecoTxt.Size = New System.Drawing.Size(350, 20)
        Me.EnderecoTxt.TabIndex = 10
        '
        'NomeFantasiaTxt
        '
        Me.NomeFantasiaTxt.Location = New System.Drawing.Point(80, 59)
        Me.NomeFantasiaTxt.MaxLength = 60
        Me.NomeFantasiaTxt.Name = "NomeFantasiaTxt"
        Me.NomeFantasiaTxt.Size = New System.Drawing.Size(194, 20)
        Me.NomeFantasiaTxt.TabIndex = 7
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(80, 33)
        Me.NomeTxt.MaxLength = 100
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(350, 20)
        Me.NomeTxt.TabIndex = 5
        '
        'TipoPixCbx
        '
        Me.TipoPixCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoPixCbx.FormattingEnabled = True
        Me.TipoPixCbx.Location = New System.Drawing.Point(496, 318)
        Me.TipoPixCbx.Name = "TipoPixCbx"
        Me.TipoPixCbx.Size = New System.Drawing.Size(114, 21)
        Me.TipoPixCbx.TabIndex = 102
        '
        'PesquisarCepBtn
        '
        Me.PesquisarCepBtn.Location = New System.Drawing.Point(309, 57)
        Me.PesquisarCepBtn.Name = "PesquisarCepBtn"
        Me.PesquisarCepBtn.Size = New System.Drawing.Size(120, 23)
        Me.PesquisarCepBtn.TabIndex = 8
        Me.PesquisarCepBtn.Text = "&4-Pesquisar CEP"
        Me.PesquisarCepBtn.UseVisualStyleBackColor = True
        '
        'GrupoFaturamentoLbl
        '
        Me.GrupoFaturamentoLbl.AutoSize = True
        Me.GrupoFaturamentoLbl.Location = New System.Drawing.Point(852, 114)
        Me.GrupoFaturamentoLbl.Name = "GrupoFaturamentoLbl"
        Me.GrupoFaturamentoLbl.Size = New System.Drawing.Size(54, 13)
        Me.GrupoFaturamentoLbl.TabIndex = 124
        Me.GrupoFaturamentoLbl.Text = "Grupo fat:"
        '
        'VoucherFisicoChk
        '
        Me.VoucherFisicoChk.AutoSize = True
        Me.VoucherFisicoChk.Location = New System.Drawing.Point(852, 87)
        Me.VoucherFisicoChk.Name = "VoucherFisicoChk"
        Me.VoucherFisicoChk.Size = New System.Drawing.Size(95, 17)
        Me.VoucherFisicoChk.TabIndex = 123
        Me.VoucherFisicoChk.Text = "Voucher físico"
        Me.VoucherFisicoChk.UseVisualStyleBackColor = True
        '
        'DsTransbordoLbl
        '
        Me.DsTransbordoLbl.AutoSize = True
        Me.DsTransbordoLbl.Location = New System.Drawing.Point(852, 9)
        Me.DsTransbordoLbl.Name = "DsTransbordoLbl"
        Me.DsTransbordoLbl.Size = New System.Drawing.Size(97, 13)
        Me.DsTransbordoLbl.TabIndex = 119
        Me.DsTransbordoLbl.Text = "Id/Sigla transbordo"
        '
        'PagarMotoristasChk
        '
        Me.PagarMotoristasChk.AutoSize = True
        Me.PagarMotoristasChk.Location = New System.Drawing.Point(852, 61)
        Me.PagarMotoristasChk.Name = "PagarMotoristasChk"
        Me.PagarMotoristasChk.Size = New System.Drawing.Size(104, 17)
        Me.PagarMotoristasChk.TabIndex = 122
        Me.PagarMotoristasChk.Text = "Pagar motoristas"
        Me.PagarMotoristasChk.UseVisualStyleBackColor = True
        '
        'VrCorridaLbl
        '
        Me.VrCorridaLbl.AutoSize = True
        Me.VrCorridaLbl.Location = New System.Drawing.Point(852, 140)
        Me.VrCorridaLbl.Name = "VrCorridaLbl"
        Me.VrCorridaLbl.Size = New System.Drawing.Size(55, 13)
        Me.VrCorridaLbl.TabIndex = 126
        Me.VrCorridaLbl.Text = "Vr corrida:"
        '
        'PcCorridaLbl
        '
        Me.PcCorridaLbl.AutoSize = True
        Me.PcCorridaLbl.Location = New System.Drawing.Point(852, 166)
        Me.PcCorridaLbl.Name = "PcCorridaLbl"
        Me.PcCorridaLbl.Size = New System.Drawing.Size(53, 13)
        Me.PcCorridaLbl.TabIndex = 128
        Me.PcCorridaLbl.Text = "% corrida:"
        '
        'AliqCofinsLbl
        '
        Me.AliqCofinsLbl.AutoSize = True
        Me.AliqCofinsLbl.Location = New System.Drawing.Point(852, 192)
        Me.AliqCofinsLbl.Name = "AliqCofinsLbl"
        Me.AliqCofinsLbl.Size = New System.Drawing.Size(60, 13)
        Me.AliqCofinsLbl.TabIndex = 130
        Me.AliqCofinsLbl.Text = "% COFINS:"
        '
        'Extra2ObrigatorioChk
        '
        Me.Extra2ObrigatorioChk.AutoSize = True
        Me.Extra2ObrigatorioChk.Location = New System.Drawing.Point(558, 479)
        Me.Extra2ObrigatorioChk.Name = "Extra2ObrigatorioChk"
        Me.Extra2ObrigatorioChk.Size = New System.Drawing.Size(32, 17)
        Me.Extra2ObrigatorioChk.TabIndex = 116
        Me.Extra2ObrigatorioChk.Text = "2"
        Me.Extra2ObrigatorioChk.UseVisualStyleBackColor = True
        '
        'Extra1ObrigatorioChk
        '
        Me.Extra1ObrigatorioChk.AutoSize = True
        Me.Extra1ObrigatorioChk.Location = New System.Drawing.Point(496, 479)
        Me.Extra1ObrigatorioChk.Name = "Extra1ObrigatorioChk"
        Me.Extra1ObrigatorioChk.Size = New System.Drawing.Size(32, 17)
        Me.Extra1ObrigatorioChk.TabIndex = 115
        Me.Extra1ObrigatorioChk.Text = "1"
        Me.Extra1ObrigatorioChk.UseVisualStyleBackColor = True
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(381, 480)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(109, 13)
        Me.Label67.TabIndex = 114
        Me.Label67.Text = "Extras (obrigar/título):"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(616, 454)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(102, 13)
        Me.Label65.TabIndex = 112
        Me.Label65.Text = "Digitação matrícula:"
        '
        'MatriculaCbx
        '
        Me.MatriculaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MatriculaCbx.FormattingEnabled = True
        Me.MatriculaCbx.Location = New System.Drawing.Point(724, 451)
        Me.MatriculaCbx.Name = "MatriculaCbx"
        Me.MatriculaCbx.Size = New System.Drawing.Size(122, 21)
        Me.MatriculaCbx.TabIndex = 113
        '
        'VoucherCbx
        '
        Me.VoucherCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.VoucherCbx.FormattingEnabled = True
        Me.VoucherCbx.Location = New System.Drawing.Point(496, 451)
        Me.VoucherCbx.Name = "VoucherCbx"
        Me.VoucherCbx.Size = New System.Drawing.Size(94, 21)
        Me.VoucherCbx.TabIndex = 111
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(393, 454)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(97, 13)
        Me.Label66.TabIndex = 110
        Me.Label66.Text = "Digitação voucher:"
        '
        'OrdenacaoCbx
        '
        Me.OrdenacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.OrdenacaoCbx.FormattingEnabled = True
        Me.OrdenacaoCbx.Location = New System.Drawing.Point(309, 346)
        Me.OrdenacaoCbx.Name = "OrdenacaoCbx"
        Me.OrdenacaoCbx.Size = New System.Drawing.Size(120, 21)
        Me.OrdenacaoCbx.TabIndex = 44
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(225, 349)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(78, 13)
        Me.Label23.TabIndex = 43
        Me.Label23.Text = "Ordenação fat:"
        '
        'CcObrigatorioChk
        '
        Me.CcObrigatorioChk.AutoSize = True
        Me.CcObrigatorioChk.Location = New System.Drawing.Point(496, 427)
        Me.CcObrigatorioChk.Name = "CcObrigatorioChk"
        Me.CcObrigatorioChk.Size = New System.Drawing.Size(92, 17)
        Me.CcObrigatorioChk.TabIndex = 107
        Me.CcObrigatorioChk.Text = "CC obrigatório"
        Me.CcObrigatorioChk.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(394, 428)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(96, 13)
        Me.Label57.TabIndex = 106
        Me.Label57.Text = "CC título/máscara:"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(645, 114)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(87, 13)
        Me.Label60.TabIndex = 85
        Me.Label60.Text = "Obs vencimento:"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(657, 88)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(75, 13)
        Me.Label59.TabIndex = 81
        Me.Label59.Text = "Tipo de prazo:"
        '
        'TipoDePrazoCbx
        '
        Me.TipoDePrazoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoDePrazoCbx.FormattingEnabled = True
        Me.TipoDePrazoCbx.Location = New System.Drawing.Point(738, 85)
        Me.TipoDePrazoCbx.Name = "TipoDePrazoCbx"
        Me.TipoDePrazoCbx.Size = New System.Drawing.Size(108, 21)
        Me.TipoDePrazoCbx.TabIndex = 82
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(437, 140)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(53, 13)
        Me.Label58.TabIndex = 87
        Me.Label58.Text = "E-mail fat:"
        '
        'DiasDePrazoLbl
        '
        Me.DiasDePrazoLbl.AutoSize = True
        Me.DiasDePrazoLbl.Location = New System.Drawing.Point(501, 114)
        Me.DiasDePrazoLbl.Name = "DiasDePrazoLbl"
        Me.DiasDePrazoLbl.Size = New System.Drawing.Size(75, 13)
        Me.DiasDePrazoLbl.TabIndex = 83
        Me.DiasDePrazoLbl.Text = "Dias de prazo:"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(508, 88)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(68, 13)
        Me.Label56.TabIndex = 79
        Me.Label56.Text = "Dia de corte:"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(663, 62)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(69, 13)
        Me.Label55.TabIndex = 77
        Me.Label55.Text = "Fechamento:"
        '
        'FechamentoCbx
        '
        Me.FechamentoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FechamentoCbx.FormattingEnabled = True
        Me.FechamentoCbx.Location = New System.Drawing.Point(738, 59)
        Me.FechamentoCbx.Name = "FechamentoCbx"
        Me.FechamentoCbx.Size = New System.Drawing.Size(108, 21)
        Me.FechamentoCbx.TabIndex = 78
        '
        'PlanilhaChk
        '
        Me.PlanilhaChk.AutoSize = True
        Me.PlanilhaChk.Location = New System.Drawing.Point(637, 35)
        Me.PlanilhaChk.Name = "PlanilhaChk"
        Me.PlanilhaChk.Size = New System.Drawing.Size(95, 17)
        Me.PlanilhaChk.TabIndex = 73
        Me.PlanilhaChk.Text = "Enviar planilha"
        Me.PlanilhaChk.UseVisualStyleBackColor = True
        '
        'PreviaChk
        '
        Me.PreviaChk.AutoSize = True
        Me.PreviaChk.Location = New System.Drawing.Point(496, 35)
        Me.PreviaChk.Name = "PreviaChk"
        Me.PreviaChk.Size = New System.Drawing.Size(88, 17)
        Me.PreviaChk.TabIndex = 72
        Me.PreviaChk.Text = "Enviar prévia"
        Me.PreviaChk.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(429, 244)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(61, 13)
        Me.Label54.TabIndex = 97
        Me.Label54.Text = "Obs.boleto:"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(451, 218)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(39, 13)
        Me.Label53.TabIndex = 94
        Me.Label53.Text = "Grupo:"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(435, 270)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(55, 13)
        Me.Label52.TabIndex = 99
        Me.Label52.Text = "Corpo NF:"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(433, 192)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(57, 13)
        Me.Label51.TabIndex = 91
        Me.Label51.Text = "CT faturar:"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(237, 480)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(66, 13)
        Me.Label50.TabIndex = 66
        Me.Label50.Text = "Tarifa envio:"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(663, 9)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(69, 13)
        Me.Label49.TabIndex = 70
        Me.Label49.Text = "Tarifa boleto:"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(440, 9)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(50, 13)
        Me.Label48.TabIndex = 68
        Me.Label48.Text = "Cta.créd:"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(442, 166)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(48, 13)
        Me.Label47.TabIndex = 89
        Me.Label47.Text = "Tributos:"
        '
        'TributosCbx
        '
        Me.TributosCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TributosCbx.FormattingEnabled = True
        Me.TributosCbx.Items.AddRange(New Object() {"Não gerar NF", "Gerar NF cód.serviço 2445-Transporte bens/valores", "Gerar NF cód.serviço 2364-Transporte por táxi", "Gerar NF cód.serviço 2364-Transporte por táxi (com ret.INSS)", "Não gerar NF", "Gerar NF cód.serviço 2364-Transporte por táxi"})
        Me.TributosCbx.Location = New System.Drawing.Point(496, 163)
        Me.TributosCbx.Name = "TributosCbx"
        Me.TributosCbx.Size = New System.Drawing.Size(350, 21)
        Me.TributosCbx.TabIndex = 90
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(221, 402)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(82, 13)
        Me.Label46.TabIndex = 52
        Me.Label46.Text = "% conveniadas:"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(259, 454)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(44, 13)
        Me.Label45.TabIndex = 62
        Me.Label45.Text = "% mora:"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(28, 454)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(46, 13)
        Me.Label39.TabIndex = 60
        Me.Label39.Text = "% multa:"
        '
        'ReciboChk
        '
        Me.ReciboChk.AutoSize = True
        Me.ReciboChk.Location = New System.Drawing.Point(738, 35)
        Me.ReciboChk.Name = "ReciboChk"
        Me.ReciboChk.Size = New System.Drawing.Size(88, 17)
        Me.ReciboChk.TabIndex = 74
        Me.ReciboChk.Text = "Enviar recibo"
        Me.ReciboChk.UseVisualStyleBackColor = True
        '
        'TipoEnvioCbx
        '
        Me.TipoEnvioCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoEnvioCbx.FormattingEnabled = True
        Me.TipoEnvioCbx.Location = New System.Drawing.Point(80, 477)
        Me.TipoEnvioCbx.Name = "TipoEnvioCbx"
        Me.TipoEnvioCbx.Size = New System.Drawing.Size(120, 21)
        Me.TipoEnvioCbx.TabIndex = 65
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(14, 480)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(60, 13)
        Me.Label43.TabIndex = 64
        Me.Label43.Text = "Tipo envio:"
        '
        'PcDescVctoLbl
        '
        Me.PcDescVctoLbl.AutoSize = True
        Me.PcDescVctoLbl.Location = New System.Drawing.Point(211, 428)
        Me.PcDescVctoLbl.Name = "PcDescVctoLbl"
        Me.PcDescVctoLbl.Size = New System.Drawing.Size(92, 13)
        Me.PcDescVctoLbl.TabIndex = 58
        Me.PcDescVctoLbl.Text = "% desc pgto vcto:"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(23, 9)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(51, 13)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Empresa:"
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(80, 6)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(120, 21)
        Me.EmpresaCbx.TabIndex = 1
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(852, 428)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(86, 13)
        Me.Label28.TabIndex = 133
        Me.Label28.Text = "Alterado em/por:"
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(309, 6)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(120, 21)
        Me.SituacaoCbx.TabIndex = 3
        '
        'ModeloFatCbx
        '
        Me.ModeloFatCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ModeloFatCbx.FormattingEnabled = True
        Me.ModeloFatCbx.Location = New System.Drawing.Point(80, 346)
        Me.ModeloFatCbx.Name = "ModeloFatCbx"
        Me.ModeloFatCbx.Size = New System.Drawing.Size(120, 21)
        Me.ModeloFatCbx.TabIndex = 42
        '
        'CldPessoaCbx
        '
        Me.CldPessoaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CldPessoaCbx.FormattingEnabled = True
        Me.CldPessoaCbx.Location = New System.Drawing.Point(80, 267)
        Me.CldPessoaCbx.Name = "CldPessoaCbx"
        Me.CldPessoaCbx.Size = New System.Drawing.Size(120, 21)
        Me.CldPessoaCbx.TabIndex = 30
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(461, 348)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(29, 13)
        Me.Label29.TabIndex = 104
        Me.Label29.Text = "Obs:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(251, 9)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(52, 13)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "Situação:"
        '
        'PcDescLbl
        '
        Me.PcDescLbl.AutoSize = True
        Me.PcDescLbl.Location = New System.Drawing.Point(12, 428)
        Me.PcDescLbl.Name = "PcDescLbl"
        Me.PcDescLbl.Size = New System.Drawing.Size(62, 13)
        Me.PcDescLbl.TabIndex = 55
        Me.PcDescLbl.Text = "Desc %/R$"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(33, 402)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 13)
        Me.Label25.TabIndex = 50
        Me.Label25.Text = "% adm:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(240, 376)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(55, 13)
        Me.Label24.TabIndex = 47
        Me.Label24.Text = "Dias vcto:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(14, 376)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(60, 13)
        Me.Label22.TabIndex = 45
        Me.Label22.Text = "Máx.fatura:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 349)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(60, 13)
        Me.Label21.TabIndex = 41
        Me.Label21.Text = "Modelo fat:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(249, 322)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(54, 13)
        Me.Label19.TabIndex = 39
        Me.Label19.Text = "Rescisão:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(28, 322)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(46, 13)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "Adesão:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(270, 297)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(33, 13)
        Me.Label17.TabIndex = 35
        Me.Label17.Text = "CCM:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(33, 296)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(41, 13)
        Me.Label16.TabIndex = 33
        Me.Label16.Text = "RG/IE:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(241, 270)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 13)
        Me.Label15.TabIndex = 31
        Me.Label15.Text = "CPF/CNPJ:"
        '
        'PessoaLbl
        '
        Me.PessoaLbl.AutoSize = True
        Me.PessoaLbl.Location = New System.Drawing.Point(29, 270)
        Me.PessoaLbl.Name = "PessoaLbl"
        Me.PessoaLbl.Size = New System.Drawing.Size(45, 13)
        Me.PessoaLbl.TabIndex = 29
        Me.PessoaLbl.Text = "Pessoa:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(36, 244)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 13)
        Me.Label13.TabIndex = 27
        Me.Label13.Text = "E-mail:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(30, 218)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(44, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "Tel/fax:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(27, 192)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Contato:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(274, 166)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Cep:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(31, 166)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(43, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "Estado:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(260, 140)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Cidade:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(37, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "Bairro:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(264, 114)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Compl:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(27, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Número:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Endereço:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 62)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Fantasia:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(36, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Nome:"
        '
        'ConveniadaLbl
        '
        Me.ConveniadaLbl.AutoSize = True
        Me.ConveniadaLbl.Location = New System.Drawing.Point(497, 62)
        Me.ConveniadaLbl.Name = "ConveniadaLbl"
        Me.ConveniadaLbl.Size = New System.Drawing.Size(79, 13)
        Me.ConveniadaLbl.TabIndex = 75
        Me.ConveniadaLbl.Text = "É conveniada?"
        '
        'ContratosTbc
        '
        Me.ContratosTbc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContratosTbc.Controls.Add(Me.DadosCadastraisTpg)
        Me.ContratosTbc.Controls.Add(Me.CobrancaTpg)
        Me.ContratosTbc.Controls.Add(Me.ContaTpg)
        Me.ContratosTbc.Controls.Add(Me.PesquisarTpg)
        Me.ContratosTbc.Location = New System.Drawing.Point(12, 38)
        Me.ContratosTbc.Name = "ContratosTbc"
        Me.ContratosTbc.SelectedIndex = 0
        Me.ContratosTbc.Size = New System.Drawing.Size(980, 546)
        Me.ContratosTbc.TabIndex = 4
        '
        'VisualizarFatBtn
        '
        Me.VisualizarFatBtn.Location = New System.Drawing.Point(6, 243)
        Me.VisualizarFatBtn.Name = "VisualizarFatBtn"
        Me.VisualizarFatBtn.Size = New System.Drawing.Size(102, 23)
        Me.VisualizarFatBtn.TabIndex = 140
        Me.VisualizarFatBtn.Text = "&8-Visualizar FAT"
        Me.VisualizarFatBtn.UseVisualStyleBackColor = True
        '
        'FRMCLDI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 625)
        Me.Controls.Add(Me.EmailBtn)
        Me.Controls.Add(Me.ExibirCbx)
        Me.Controls.Add(Me.ConsultaCnpjTxt)
        Me.Controls.Add(Me.ConsultaCnpjLbl)
        Me.Controls.Add(Me.ContratosTbc)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.GravarBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.ContratoTxt)
        Me.Controls.Add(Me.ContratoLbl)
        Me.Name = "FRMCLDI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMCLDI1 - Contratos"
        Me.ContaTpg.ResumeLayout(False)
        Me.ContaTpg.PerformLayout()
        Me.PesquisarTpg.ResumeLayout(False)
        CType(Me.DvwContratos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CobrancaTpg.ResumeLayout(False)
        Me.CobrancaTpg.PerformLayout()
        CType(Me.DvwDft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwAlteracoes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DadosCadastraisTpg.ResumeLayout(False)
        Me.DadosCadastraisTpg.PerformLayout()
        Me.ContratosTbc.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
