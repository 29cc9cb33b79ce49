Partial Class FRMLDPI1
    Inherits System.Windows.Forms.Form


    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        Me.CtaNomeTxt = New System.Windows.Forms.TextBox()
        Me.FavorecidoGbx = New System.Windows.Forms.GroupBox()
        Me.ChavePixTxt = New System.Windows.Forms.TextBox()
        Me.TipoPixTxt = New System.Windows.Forms.TextBox()
        Me.DebitarCreditarBtn = New System.Windows.Forms.Button()
        Me.EnviarEmailBtn = New System.Windows.Forms.Button()
        Me.VrPagoTxt = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DtPagamentoTxt = New System.Windows.Forms.TextBox()
        Me.ContaPgtTxt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LdpCadastroTxt = New System.Windows.Forms.TextBox()
        Me.NomeTitularTxt = New System.Windows.Forms.TextBox()
        Me.CpfCnpjTitularTxt = New System.Windows.Forms.TextBox()
        Me.CpfCnpjTxt = New System.Windows.Forms.TextBox()
        Me.NomeTxt = New System.Windows.Forms.TextBox()
        Me.NomeTitularLbl = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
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
        Me.CadastroTxt = New System.Windows.Forms.TextBox()
        Me.CadastroLbl = New System.Windows.Forms.Label()
        Me.ContaCbx = New System.Windows.Forms.ComboBox()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.DvwPagamentos = New System.Windows.Forms.DataGridView()
        Me.LiberarBtn = New System.Windows.Forms.Button()
        Me.ExibirTodosChk = New System.Windows.Forms.CheckBox()
        Me.BaixarSemRemessaChk = New System.Windows.Forms.CheckBox()
        Me.PagoEmTxt = New System.Windows.Forms.TextBox()
        Me.PagoEmLbl = New System.Windows.Forms.Label()
        Me.RejeitadoBtn = New System.Windows.Forms.Button()
        Me.ConfirmadoBtn = New System.Windows.Forms.Button()
        Me.EmailChk = New System.Windows.Forms.CheckBox()
        Me.RemessaTxt = New System.Windows.Forms.TextBox()
        Me.LancamentosTxt = New System.Windows.Forms.TextBox()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.ProcessarBtn = New System.Windows.Forms.Button()
        Me.LancamentosLbl = New System.Windows.Forms.Label()
        Me.PagarEmPkr = New System.Windows.Forms.DateTimePicker()
        Me.PagarEmLbl = New System.Windows.Forms.Label()
        Me.VerificarPgtoChk = New System.Windows.Forms.CheckBox()
        Me.PagamentosTransferenciasGbx = New System.Windows.Forms.GroupBox()
        Me.ValorTxt = New System.Windows.Forms.TextBox()
        Me.ValorLbl = New System.Windows.Forms.Label()
        Me.DataTxt = New System.Windows.Forms.TextBox()
        Me.DataLbl = New System.Windows.Forms.Label()
        Me.PedidoBtn = New System.Windows.Forms.Button()
        Me.PedidoTxt = New System.Windows.Forms.TextBox()
        Me.PedidoLbl = New System.Windows.Forms.Label()
        Me.PendentesChk = New System.Windows.Forms.CheckBox()
        Me.RelatConfBtn = New System.Windows.Forms.Button()
        Me.AnexarDocumentosChk = New System.Windows.Forms.CheckBox()
        Me.DvwOutros = New System.Windows.Forms.DataGridView()
        Me.NovoBtn = New System.Windows.Forms.Button()
        Me.AlteracaoTxt = New System.Windows.Forms.TextBox()
        Me.SaldoBtn = New System.Windows.Forms.Button()
        Me.TipoAplicacaoCbx = New System.Windows.Forms.ComboBox()
        Me.DarfBtn = New System.Windows.Forms.Button()
        Me.GpsBtn = New System.Windows.Forms.Button()
        Me.ExtratoBtn = New System.Windows.Forms.Button()
        Me.PrnBtn = New System.Windows.Forms.Button()
        Me.GrupoIdBtn = New System.Windows.Forms.Button()
        Me.HistoricoBtn = New System.Windows.Forms.Button()
        Me.FavorecidoBtn = New System.Windows.Forms.Button()
        Me.CadastroRefBtn = New System.Windows.Forms.Button()
        Me.ContaIdBtn = New System.Windows.Forms.Button()
        Me.ErrosTxt = New System.Windows.Forms.TextBox()
        Me.ArquivoPdfBtn = New System.Windows.Forms.Button()
        Me.ImpressaoBtn = New System.Windows.Forms.Button()
        Me.TxtBtn = New System.Windows.Forms.Button()
        Me.DarfLbl = New System.Windows.Forms.Label()
        Me.DarfTxt = New System.Windows.Forms.TextBox()
        Me.GrupoIdNomeTxt = New System.Windows.Forms.TextBox()
        Me.GrupoIdTxt = New System.Windows.Forms.TextBox()
        Me.GrupoIdLbl = New System.Windows.Forms.Label()
        Me.ComplementoLbl = New System.Windows.Forms.Label()
        Me.ComplementoTxt = New System.Windows.Forms.TextBox()
        Me.DvwPesquisa = New System.Windows.Forms.DataGridView()
        Me.HistoricoNomeTxt = New System.Windows.Forms.TextBox()
        Me.HistoricoTxt = New System.Windows.Forms.TextBox()
        Me.HistoricoLbl = New System.Windows.Forms.Label()
        Me.VrPagamentoLbl = New System.Windows.Forms.Label()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.LeituraOpticaChk = New System.Windows.Forms.CheckBox()
        Me.CadastroRefNomeTxt = New System.Windows.Forms.TextBox()
        Me.CadastroRefTxt = New System.Windows.Forms.TextBox()
        Me.CadastroRefLbl = New System.Windows.Forms.Label()
        Me.VrPagamentoTxt = New System.Windows.Forms.TextBox()
        Me.PagamentoTxt = New System.Windows.Forms.TextBox()
        Me.PagamentoLbl = New System.Windows.Forms.Label()
        Me.CodigoBarra5Txt = New System.Windows.Forms.TextBox()
        Me.CodigoBarra4Txt = New System.Windows.Forms.TextBox()
        Me.CodigoBarra3Txt = New System.Windows.Forms.TextBox()
        Me.CodigoBarra2Txt = New System.Windows.Forms.TextBox()
        Me.CodigoBarra1Txt = New System.Windows.Forms.TextBox()
        Me.FormaPagamentoTxt = New System.Windows.Forms.TextBox()
        Me.FormaPagamentoCbx = New System.Windows.Forms.ComboBox()
        Me.FavorecidoCbx = New System.Windows.Forms.ComboBox()
        Me.FavorecidoNomeTxt = New System.Windows.Forms.TextBox()
        Me.FavorecidoTxt = New System.Windows.Forms.TextBox()
        Me.ContaIdNomeTxt = New System.Windows.Forms.TextBox()
        Me.ContaIdTxt = New System.Windows.Forms.TextBox()
        Me.ContaIdLbl = New System.Windows.Forms.Label()
        Me.DvwAplicacoes = New System.Windows.Forms.DataGridView()
        Me.ExcluirLancamentosBtn = New System.Windows.Forms.Button()
        Me.ImportacaoGbx = New System.Windows.Forms.GroupBox()
        Me.NfPrestadoresBtn = New System.Windows.Forms.Button()
        Me.SomentePixChk = New System.Windows.Forms.CheckBox()
        Me.ImagemPbx = New System.Windows.Forms.PictureBox()
        Me.Brw = New System.Windows.Forms.WebBrowser()
        Me.DvwNfPrestadores = New System.Windows.Forms.DataGridView()
        Me.FavorecidoGbx.SuspendLayout()
        CType(Me.DvwRemessa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumoBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPagamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PagamentosTransferenciasGbx.SuspendLayout()
        CType(Me.DvwOutros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPesquisa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwAplicacoes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ImportacaoGbx.SuspendLayout()
        CType(Me.ImagemPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwNfPrestadores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TotalTxt.Location = New System.Drawing.Point(12, 501)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.Size = New System.Drawing.Size(252, 20)
        Me.TotalTxt.TabIndex = 1
        '
        'CtaNomeTxt
        '
        Me.CtaNomeTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtaNomeTxt.Location = New System.Drawing.Point(12, 528)
        Me.CtaNomeTxt.Name = "CtaNomeTxt"
        Me.CtaNomeTxt.Size = New System.Drawing.Size(252, 20)
        Me.CtaNomeTxt.TabIndex = 2
        '
        'FavorecidoGbx
        '
        Me.FavorecidoGbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FavorecidoGbx.Controls.Add(Me.ChavePixTxt)
        Me.FavorecidoGbx.Controls.Add(Me.TipoPixTxt)
        Me.FavorecidoGbx.Controls.Add(Me.DebitarCreditarBtn)
        Me.FavorecidoGbx.Controls.Add(Me.EnviarEmailBtn)
        Me.FavorecidoGbx.Controls.Add(Me.VrPagoTxt)
        Me.FavorecidoGbx.Controls.Add(Me.Label9)
        Me.FavorecidoGbx.Controls.Add(Me.Label6)
        Me.FavorecidoGbx.Controls.Add(Me.DtPagamentoTxt)
        Me.FavorecidoGbx.Controls.Add(Me.ContaPgtTxt)
        Me.FavorecidoGbx.Controls.Add(Me.Label5)
        Me.FavorecidoGbx.Controls.Add(Me.Label8)
        Me.FavorecidoGbx.Controls.Add(Me.LdpCadastroTxt)
        Me.FavorecidoGbx.Controls.Add(Me.NomeTitularTxt)
        Me.FavorecidoGbx.Controls.Add(Me.CpfCnpjTitularTxt)
        Me.FavorecidoGbx.Controls.Add(Me.CpfCnpjTxt)
        Me.FavorecidoGbx.Controls.Add(Me.NomeTxt)
        Me.FavorecidoGbx.Controls.Add(Me.NomeTitularLbl)
        Me.FavorecidoGbx.Controls.Add(Me.Label7)
        Me.FavorecidoGbx.Controls.Add(Me.Label4)
        Me.FavorecidoGbx.Location = New System.Drawing.Point(400, 404)
        Me.FavorecidoGbx.Name = "FavorecidoGbx"
        Me.FavorecidoGbx.Size = New System.Drawing.Size(602, 144)
        Me.FavorecidoGbx.TabIndex = 20
        Me.FavorecidoGbx.TabStop = False
        '
        'ChavePixTxt
        '
        Me.ChavePixTxt.Location = New System.Drawing.Point(73, 45)
        Me.ChavePixTxt.Name = "ChavePixTxt"
        Me.ChavePixTxt.Size = New System.Drawing.Size(340, 20)
        Me.ChavePixTxt.TabIndex = 4
        '
        'TipoPixTxt
        '
        Me.TipoPixTxt.Location = New System.Drawing.Point(419, 45)
        Me.TipoPixTxt.MaxLength = 6
        Me.TipoPixTxt.Name = "TipoPixTxt"
        Me.TipoPixTxt.Size = New System.Drawing.Size(177, 20)
        Me.TipoPixTxt.TabIndex = 5
        '
        'DebitarCreditarBtn
        '
        Me.DebitarCreditarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DebitarCreditarBtn.Location = New System.Drawing.Point(291, 116)
        Me.DebitarCreditarBtn.Name = "DebitarCreditarBtn"
        Me.DebitarCreditarBtn.Size = New System.Drawing.Size(100, 23)
        Me.DebitarCreditarBtn.TabIndex = 15
        Me.DebitarCreditarBtn.Text = "Debitar/Creditar"
        Me.DebitarCreditarBtn.UseVisualStyleBackColor = True
        '
        'EnviarEmailBtn
        '
        Me.EnviarEmailBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EnviarEmailBtn.Location = New System.Drawing.Point(397, 116)
        Me.EnviarEmailBtn.Name = "EnviarEmailBtn"
        Me.EnviarEmailBtn.Size = New System.Drawing.Size(83, 23)
        Me.EnviarEmailBtn.TabIndex = 16
        Me.EnviarEmailBtn.Text = "Enviar e-mail"
        Me.EnviarEmailBtn.UseVisualStyleBackColor = True
        '
        'VrPagoTxt
        '
        Me.VrPagoTxt.Location = New System.Drawing.Point(225, 118)
        Me.VrPagoTxt.Name = "VrPagoTxt"
        Me.VrPagoTxt.Size = New System.Drawing.Size(60, 20)
        Me.VrPagoTxt.TabIndex = 14
        Me.VrPagoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(254, 100)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 13)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "Valor"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(189, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Data"
        '
        'DtPagamentoTxt
        '
        Me.DtPagamentoTxt.Location = New System.Drawing.Point(147, 118)
        Me.DtPagamentoTxt.Name = "DtPagamentoTxt"
        Me.DtPagamentoTxt.Size = New System.Drawing.Size(72, 20)
        Me.DtPagamentoTxt.TabIndex = 12
        Me.DtPagamentoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ContaPgtTxt
        '
        Me.ContaPgtTxt.Location = New System.Drawing.Point(73, 118)
        Me.ContaPgtTxt.Name = "ContaPgtTxt"
        Me.ContaPgtTxt.Size = New System.Drawing.Size(68, 20)
        Me.ContaPgtTxt.TabIndex = 10
        Me.ContaPgtTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(106, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Conta"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(483, 93)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Cadastro:"
        '
        'LdpCadastroTxt
        '
        Me.LdpCadastroTxt.Font = New System.Drawing.Font("Lucida Console", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LdpCadastroTxt.Location = New System.Drawing.Point(486, 109)
        Me.LdpCadastroTxt.Name = "LdpCadastroTxt"
        Me.LdpCadastroTxt.Size = New System.Drawing.Size(110, 29)
        Me.LdpCadastroTxt.TabIndex = 18
        Me.LdpCadastroTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NomeTitularTxt
        '
        Me.NomeTitularTxt.Location = New System.Drawing.Point(73, 71)
        Me.NomeTitularTxt.Name = "NomeTitularTxt"
        Me.NomeTitularTxt.Size = New System.Drawing.Size(340, 20)
        Me.NomeTitularTxt.TabIndex = 7
        '
        'CpfCnpjTitularTxt
        '
        Me.CpfCnpjTitularTxt.Location = New System.Drawing.Point(419, 71)
        Me.CpfCnpjTitularTxt.Name = "CpfCnpjTitularTxt"
        Me.CpfCnpjTitularTxt.Size = New System.Drawing.Size(177, 20)
        Me.CpfCnpjTitularTxt.TabIndex = 8
        '
        'CpfCnpjTxt
        '
        Me.CpfCnpjTxt.Location = New System.Drawing.Point(419, 19)
        Me.CpfCnpjTxt.Name = "CpfCnpjTxt"
        Me.CpfCnpjTxt.Size = New System.Drawing.Size(177, 20)
        Me.CpfCnpjTxt.TabIndex = 2
        '
        'NomeTxt
        '
        Me.NomeTxt.Location = New System.Drawing.Point(73, 19)
        Me.NomeTxt.Name = "NomeTxt"
        Me.NomeTxt.Size = New System.Drawing.Size(340, 20)
        Me.NomeTxt.TabIndex = 1
        '
        'NomeTitularLbl
        '
        Me.NomeTitularLbl.AutoSize = True
        Me.NomeTitularLbl.Location = New System.Drawing.Point(28, 74)
        Me.NomeTitularLbl.Name = "NomeTitularLbl"
        Me.NomeTitularLbl.Size = New System.Drawing.Size(39, 13)
        Me.NomeTitularLbl.TabIndex = 6
        Me.NomeTitularLbl.Text = "Titular:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Chave/PIX:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(29, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Nome:"
        '
        'DvwRemessa
        '
        Me.DvwRemessa.AllowUserToOrderColumns = True
        Me.DvwRemessa.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwRemessa.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRemessa.Location = New System.Drawing.Point(761, 391)
        Me.DvwRemessa.Name = "DvwRemessa"
        Me.DvwRemessa.Size = New System.Drawing.Size(20, 17)
        Me.DvwRemessa.TabIndex = 14
        '
        'DvwResumoBoletos
        '
        Me.DvwResumoBoletos.AllowUserToOrderColumns = True
        Me.DvwResumoBoletos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwResumoBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoBoletos.Location = New System.Drawing.Point(735, 391)
        Me.DvwResumoBoletos.Name = "DvwResumoBoletos"
        Me.DvwResumoBoletos.Size = New System.Drawing.Size(20, 17)
        Me.DvwResumoBoletos.TabIndex = 13
        '
        'PagarGerarRemessaBtn
        '
        Me.PagarGerarRemessaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagarGerarRemessaBtn.Location = New System.Drawing.Point(797, 552)
        Me.PagarGerarRemessaBtn.Name = "PagarGerarRemessaBtn"
        Me.PagarGerarRemessaBtn.Size = New System.Drawing.Size(83, 23)
        Me.PagarGerarRemessaBtn.TabIndex = 32
        Me.PagarGerarRemessaBtn.Text = "&2-Pagar/Gerar"
        Me.PagarGerarRemessaBtn.UseVisualStyleBackColor = True
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(631, 391)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(20, 17)
        Me.DvwResumo.TabIndex = 9
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(950, 552)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(52, 23)
        Me.SairBtn.TabIndex = 34
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(691, 552)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(100, 23)
        Me.PesquisarBtn.TabIndex = 31
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'AtePkr
        '
        Me.AtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.AtePkr.Location = New System.Drawing.Point(585, 554)
        Me.AtePkr.Name = "AtePkr"
        Me.AtePkr.Size = New System.Drawing.Size(100, 20)
        Me.AtePkr.TabIndex = 30
        '
        'AteLbl
        '
        Me.AteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AteLbl.AutoSize = True
        Me.AteLbl.Location = New System.Drawing.Point(562, 557)
        Me.AteLbl.Name = "AteLbl"
        Me.AteLbl.Size = New System.Drawing.Size(13, 13)
        Me.AteLbl.TabIndex = 29
        Me.AteLbl.Text = "a"
        '
        'DePkr
        '
        Me.DePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DePkr.Location = New System.Drawing.Point(453, 554)
        Me.DePkr.Name = "DePkr"
        Me.DePkr.Size = New System.Drawing.Size(100, 20)
        Me.DePkr.TabIndex = 28
        '
        'DeLbl
        '
        Me.DeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeLbl.AutoSize = True
        Me.DeLbl.Location = New System.Drawing.Point(399, 557)
        Me.DeLbl.Name = "DeLbl"
        Me.DeLbl.Size = New System.Drawing.Size(48, 13)
        Me.DeLbl.TabIndex = 27
        Me.DeLbl.Text = "Período:"
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(179, 554)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(85, 21)
        Me.SituacaoCbx.TabIndex = 5
        '
        'CadastroTxt
        '
        Me.CadastroTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CadastroTxt.Location = New System.Drawing.Point(270, 554)
        Me.CadastroTxt.MaxLength = 100
        Me.CadastroTxt.Name = "CadastroTxt"
        Me.CadastroTxt.Size = New System.Drawing.Size(124, 20)
        Me.CadastroTxt.TabIndex = 26
        '
        'CadastroLbl
        '
        Me.CadastroLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CadastroLbl.AutoSize = True
        Me.CadastroLbl.Location = New System.Drawing.Point(267, 538)
        Me.CadastroLbl.Name = "CadastroLbl"
        Me.CadastroLbl.Size = New System.Drawing.Size(114, 13)
        Me.CadastroLbl.TabIndex = 25
        Me.CadastroLbl.Text = "Cadastro, cpf ou nome"
        '
        'ContaCbx
        '
        Me.ContaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContaCbx.FormattingEnabled = True
        Me.ContaCbx.Location = New System.Drawing.Point(98, 554)
        Me.ContaCbx.Name = "ContaCbx"
        Me.ContaCbx.Size = New System.Drawing.Size(75, 21)
        Me.ContaCbx.TabIndex = 4
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(12, 554)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(80, 21)
        Me.EmpresaCbx.TabIndex = 3
        '
        'DvwPagamentos
        '
        Me.DvwPagamentos.AllowUserToOrderColumns = True
        Me.DvwPagamentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwPagamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPagamentos.Location = New System.Drawing.Point(657, 391)
        Me.DvwPagamentos.Name = "DvwPagamentos"
        Me.DvwPagamentos.Size = New System.Drawing.Size(20, 17)
        Me.DvwPagamentos.TabIndex = 10
        '
        'LiberarBtn
        '
        Me.LiberarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LiberarBtn.Location = New System.Drawing.Point(886, 552)
        Me.LiberarBtn.Name = "LiberarBtn"
        Me.LiberarBtn.Size = New System.Drawing.Size(58, 23)
        Me.LiberarBtn.TabIndex = 33
        Me.LiberarBtn.Text = "&3-Liberar"
        Me.LiberarBtn.UseVisualStyleBackColor = True
        '
        'ExibirTodosChk
        '
        Me.ExibirTodosChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExibirTodosChk.AutoSize = True
        Me.ExibirTodosChk.Location = New System.Drawing.Point(270, 507)
        Me.ExibirTodosChk.Name = "ExibirTodosChk"
        Me.ExibirTodosChk.Size = New System.Drawing.Size(52, 17)
        Me.ExibirTodosChk.TabIndex = 23
        Me.ExibirTodosChk.Text = "todos"
        Me.ExibirTodosChk.UseVisualStyleBackColor = True
        '
        'BaixarSemRemessaChk
        '
        Me.BaixarSemRemessaChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BaixarSemRemessaChk.AutoSize = True
        Me.BaixarSemRemessaChk.Location = New System.Drawing.Point(270, 481)
        Me.BaixarSemRemessaChk.Name = "BaixarSemRemessaChk"
        Me.BaixarSemRemessaChk.Size = New System.Drawing.Size(119, 17)
        Me.BaixarSemRemessaChk.TabIndex = 22
        Me.BaixarSemRemessaChk.Text = "Baixar sem remessa"
        Me.BaixarSemRemessaChk.UseVisualStyleBackColor = True
        '
        'PagoEmTxt
        '
        Me.PagoEmTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagoEmTxt.Location = New System.Drawing.Point(325, 423)
        Me.PagoEmTxt.Name = "PagoEmTxt"
        Me.PagoEmTxt.Size = New System.Drawing.Size(69, 20)
        Me.PagoEmTxt.TabIndex = 19
        Me.PagoEmTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PagoEmTxt.Visible = False
        '
        'PagoEmLbl
        '
        Me.PagoEmLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagoEmLbl.AutoSize = True
        Me.PagoEmLbl.Location = New System.Drawing.Point(267, 426)
        Me.PagoEmLbl.Name = "PagoEmLbl"
        Me.PagoEmLbl.Size = New System.Drawing.Size(52, 13)
        Me.PagoEmLbl.TabIndex = 18
        Me.PagoEmLbl.Text = "Pago em:"
        Me.PagoEmLbl.Visible = False
        '
        'RejeitadoBtn
        '
        Me.RejeitadoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RejeitadoBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RejeitadoBtn.ForeColor = System.Drawing.Color.Red
        Me.RejeitadoBtn.Location = New System.Drawing.Point(373, 385)
        Me.RejeitadoBtn.Name = "RejeitadoBtn"
        Me.RejeitadoBtn.Size = New System.Drawing.Size(84, 23)
        Me.RejeitadoBtn.TabIndex = 7
        Me.RejeitadoBtn.Text = "REJEITADO"
        Me.RejeitadoBtn.UseVisualStyleBackColor = True
        Me.RejeitadoBtn.Visible = False
        '
        'ConfirmadoBtn
        '
        Me.ConfirmadoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfirmadoBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConfirmadoBtn.ForeColor = System.Drawing.Color.Green
        Me.ConfirmadoBtn.Location = New System.Drawing.Point(270, 385)
        Me.ConfirmadoBtn.Name = "ConfirmadoBtn"
        Me.ConfirmadoBtn.Size = New System.Drawing.Size(97, 23)
        Me.ConfirmadoBtn.TabIndex = 6
        Me.ConfirmadoBtn.Text = "CONFIRMADO"
        Me.ConfirmadoBtn.UseVisualStyleBackColor = True
        Me.ConfirmadoBtn.Visible = False
        '
        'EmailChk
        '
        Me.EmailChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmailChk.AutoSize = True
        Me.EmailChk.Location = New System.Drawing.Point(328, 507)
        Me.EmailChk.Name = "EmailChk"
        Me.EmailChk.Size = New System.Drawing.Size(53, 17)
        Me.EmailChk.TabIndex = 24
        Me.EmailChk.Text = "e-mail"
        Me.EmailChk.UseVisualStyleBackColor = True
        '
        'RemessaTxt
        '
        Me.RemessaTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RemessaTxt.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemessaTxt.Location = New System.Drawing.Point(860, 391)
        Me.RemessaTxt.Multiline = True
        Me.RemessaTxt.Name = "RemessaTxt"
        Me.RemessaTxt.ReadOnly = True
        Me.RemessaTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.RemessaTxt.Size = New System.Drawing.Size(20, 17)
        Me.RemessaTxt.TabIndex = 16
        Me.RemessaTxt.Visible = False
        '
        'LancamentosTxt
        '
        Me.LancamentosTxt.Location = New System.Drawing.Point(0, 32)
        Me.LancamentosTxt.Multiline = True
        Me.LancamentosTxt.Name = "LancamentosTxt"
        Me.LancamentosTxt.Size = New System.Drawing.Size(252, 18)
        Me.LancamentosTxt.TabIndex = 2
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(683, 391)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(20, 17)
        Me.DvwLancamentos.TabIndex = 11
        '
        'ProcessarBtn
        '
        Me.ProcessarBtn.Location = New System.Drawing.Point(0, 77)
        Me.ProcessarBtn.Name = "ProcessarBtn"
        Me.ProcessarBtn.Size = New System.Drawing.Size(252, 23)
        Me.ProcessarBtn.TabIndex = 6
        Me.ProcessarBtn.Text = "Processar lançamentos"
        Me.ProcessarBtn.UseVisualStyleBackColor = True
        '
        'LancamentosLbl
        '
        Me.LancamentosLbl.AutoSize = True
        Me.LancamentosLbl.BackColor = System.Drawing.Color.Yellow
        Me.LancamentosLbl.Location = New System.Drawing.Point(6, 16)
        Me.LancamentosLbl.Name = "LancamentosLbl"
        Me.LancamentosLbl.Size = New System.Drawing.Size(128, 13)
        Me.LancamentosLbl.TabIndex = 0
        Me.LancamentosLbl.Text = "Cole aqui os lançamentos"
        '
        'PagarEmPkr
        '
        Me.PagarEmPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PagarEmPkr.Location = New System.Drawing.Point(61, 50)
        Me.PagarEmPkr.Name = "PagarEmPkr"
        Me.PagarEmPkr.Size = New System.Drawing.Size(100, 20)
        Me.PagarEmPkr.TabIndex = 4
        '
        'PagarEmLbl
        '
        Me.PagarEmLbl.AutoSize = True
        Me.PagarEmLbl.Location = New System.Drawing.Point(0, 53)
        Me.PagarEmLbl.Name = "PagarEmLbl"
        Me.PagarEmLbl.Size = New System.Drawing.Size(55, 13)
        Me.PagarEmLbl.TabIndex = 3
        Me.PagarEmLbl.Text = "Pagar em:"
        '
        'VerificarPgtoChk
        '
        Me.VerificarPgtoChk.AutoSize = True
        Me.VerificarPgtoChk.Location = New System.Drawing.Point(165, 52)
        Me.VerificarPgtoChk.Name = "VerificarPgtoChk"
        Me.VerificarPgtoChk.Size = New System.Drawing.Size(87, 17)
        Me.VerificarPgtoChk.TabIndex = 5
        Me.VerificarPgtoChk.Text = "verificar pgto"
        Me.VerificarPgtoChk.UseVisualStyleBackColor = True
        '
        'PagamentosTransferenciasGbx
        '
        Me.PagamentosTransferenciasGbx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ValorTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ValorLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.DataTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.DataLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.PedidoBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.PedidoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.PedidoLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.PendentesChk)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.RelatConfBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.AnexarDocumentosChk)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.DvwOutros)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.NovoBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.AlteracaoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.SaldoBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.TipoAplicacaoCbx)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.DarfBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.GpsBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ExtratoBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.PrnBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.GrupoIdBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.HistoricoBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.FavorecidoBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CadastroRefBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ContaIdBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ErrosTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ArquivoPdfBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ImpressaoBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.TxtBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.DarfLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.DarfTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.GrupoIdNomeTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.GrupoIdTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.GrupoIdLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ComplementoLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ComplementoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.DvwPesquisa)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.HistoricoNomeTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.HistoricoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.HistoricoLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.VrPagamentoLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.GravarBtn)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.LeituraOpticaChk)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CadastroRefNomeTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CadastroRefTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CadastroRefLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.VrPagamentoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.PagamentoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.PagamentoLbl)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CodigoBarra5Txt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CodigoBarra4Txt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CodigoBarra3Txt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CodigoBarra2Txt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.CodigoBarra1Txt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.FormaPagamentoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.FormaPagamentoCbx)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.FavorecidoCbx)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.FavorecidoNomeTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.FavorecidoTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ContaIdNomeTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ContaIdTxt)
        Me.PagamentosTransferenciasGbx.Controls.Add(Me.ContaIdLbl)
        Me.PagamentosTransferenciasGbx.Location = New System.Drawing.Point(12, 12)
        Me.PagamentosTransferenciasGbx.Name = "PagamentosTransferenciasGbx"
        Me.PagamentosTransferenciasGbx.Size = New System.Drawing.Size(984, 367)
        Me.PagamentosTransferenciasGbx.TabIndex = 0
        Me.PagamentosTransferenciasGbx.TabStop = False
        '
        'ValorTxt
        '
        Me.ValorTxt.Location = New System.Drawing.Point(528, 19)
        Me.ValorTxt.MaxLength = 100
        Me.ValorTxt.Name = "ValorTxt"
        Me.ValorTxt.Size = New System.Drawing.Size(85, 20)
        Me.ValorTxt.TabIndex = 7
        Me.ValorTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ValorLbl
        '
        Me.ValorLbl.AutoSize = True
        Me.ValorLbl.Location = New System.Drawing.Point(488, 22)
        Me.ValorLbl.Name = "ValorLbl"
        Me.ValorLbl.Size = New System.Drawing.Size(34, 13)
        Me.ValorLbl.TabIndex = 6
        Me.ValorLbl.Text = "Valor:"
        '
        'DataTxt
        '
        Me.DataTxt.Location = New System.Drawing.Point(349, 19)
        Me.DataTxt.MaxLength = 100
        Me.DataTxt.Name = "DataTxt"
        Me.DataTxt.Size = New System.Drawing.Size(70, 20)
        Me.DataTxt.TabIndex = 5
        Me.DataTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DataLbl
        '
        Me.DataLbl.AutoSize = True
        Me.DataLbl.Location = New System.Drawing.Point(310, 22)
        Me.DataLbl.Name = "DataLbl"
        Me.DataLbl.Size = New System.Drawing.Size(33, 13)
        Me.DataLbl.TabIndex = 4
        Me.DataLbl.Text = "Data:"
        '
        'PedidoBtn
        '
        Me.PedidoBtn.Location = New System.Drawing.Point(258, 17)
        Me.PedidoBtn.Name = "PedidoBtn"
        Me.PedidoBtn.Size = New System.Drawing.Size(49, 23)
        Me.PedidoBtn.TabIndex = 3
        Me.PedidoBtn.Text = "pesq"
        Me.PedidoBtn.UseVisualStyleBackColor = True
        '
        'PedidoTxt
        '
        Me.PedidoTxt.Location = New System.Drawing.Point(140, 19)
        Me.PedidoTxt.MaxLength = 11
        Me.PedidoTxt.Name = "PedidoTxt"
        Me.PedidoTxt.Size = New System.Drawing.Size(112, 20)
        Me.PedidoTxt.TabIndex = 2
        '
        'PedidoLbl
        '
        Me.PedidoLbl.AutoSize = True
        Me.PedidoLbl.Location = New System.Drawing.Point(91, 22)
        Me.PedidoLbl.Name = "PedidoLbl"
        Me.PedidoLbl.Size = New System.Drawing.Size(43, 13)
        Me.PedidoLbl.TabIndex = 1
        Me.PedidoLbl.Text = "Pedido:"
        '
        'PendentesChk
        '
        Me.PendentesChk.AutoSize = True
        Me.PendentesChk.Checked = True
        Me.PendentesChk.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PendentesChk.Location = New System.Drawing.Point(6, 126)
        Me.PendentesChk.Name = "PendentesChk"
        Me.PendentesChk.Size = New System.Drawing.Size(76, 17)
        Me.PendentesChk.TabIndex = 20
        Me.PendentesChk.TabStop = False
        Me.PendentesChk.Text = "pendentes"
        Me.PendentesChk.UseVisualStyleBackColor = True
        '
        'RelatConfBtn
        '
        Me.RelatConfBtn.Location = New System.Drawing.Point(6, 147)
        Me.RelatConfBtn.Name = "RelatConfBtn"
        Me.RelatConfBtn.Size = New System.Drawing.Size(73, 23)
        Me.RelatConfBtn.TabIndex = 25
        Me.RelatConfBtn.TabStop = False
        Me.RelatConfBtn.Text = "relat p/conf"
        Me.RelatConfBtn.UseVisualStyleBackColor = True
        '
        'AnexarDocumentosChk
        '
        Me.AnexarDocumentosChk.AutoSize = True
        Me.AnexarDocumentosChk.Enabled = False
        Me.AnexarDocumentosChk.Location = New System.Drawing.Point(85, 152)
        Me.AnexarDocumentosChk.Name = "AnexarDocumentosChk"
        Me.AnexarDocumentosChk.Size = New System.Drawing.Size(167, 17)
        Me.AnexarDocumentosChk.TabIndex = 26
        Me.AnexarDocumentosChk.Text = "anexar documentos ao gravar"
        Me.AnexarDocumentosChk.UseVisualStyleBackColor = True
        '
        'DvwOutros
        '
        Me.DvwOutros.AllowUserToOrderColumns = True
        Me.DvwOutros.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwOutros.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwOutros.Location = New System.Drawing.Point(619, 19)
        Me.DvwOutros.Name = "DvwOutros"
        Me.DvwOutros.Size = New System.Drawing.Size(83, 99)
        Me.DvwOutros.TabIndex = 60
        '
        'NovoBtn
        '
        Me.NovoBtn.Location = New System.Drawing.Point(68, 309)
        Me.NovoBtn.Name = "NovoBtn"
        Me.NovoBtn.Size = New System.Drawing.Size(66, 23)
        Me.NovoBtn.TabIndex = 50
        Me.NovoBtn.Text = "NOVO"
        Me.NovoBtn.UseVisualStyleBackColor = True
        '
        'AlteracaoTxt
        '
        Me.AlteracaoTxt.BackColor = System.Drawing.Color.Yellow
        Me.AlteracaoTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AlteracaoTxt.ForeColor = System.Drawing.Color.Blue
        Me.AlteracaoTxt.Location = New System.Drawing.Point(6, 17)
        Me.AlteracaoTxt.MaxLength = 100
        Me.AlteracaoTxt.Name = "AlteracaoTxt"
        Me.AlteracaoTxt.ReadOnly = True
        Me.AlteracaoTxt.Size = New System.Drawing.Size(84, 20)
        Me.AlteracaoTxt.TabIndex = 0
        Me.AlteracaoTxt.TabStop = False
        Me.AlteracaoTxt.Text = "ALTERAÇÃO"
        Me.AlteracaoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.AlteracaoTxt.Visible = False
        '
        'SaldoBtn
        '
        Me.SaldoBtn.Location = New System.Drawing.Point(6, 338)
        Me.SaldoBtn.Name = "SaldoBtn"
        Me.SaldoBtn.Size = New System.Drawing.Size(56, 23)
        Me.SaldoBtn.TabIndex = 53
        Me.SaldoBtn.Text = "&5-Saldo"
        Me.SaldoBtn.UseVisualStyleBackColor = True
        '
        'TipoAplicacaoCbx
        '
        Me.TipoAplicacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoAplicacaoCbx.FormattingEnabled = True
        Me.TipoAplicacaoCbx.Location = New System.Drawing.Point(419, 228)
        Me.TipoAplicacaoCbx.Name = "TipoAplicacaoCbx"
        Me.TipoAplicacaoCbx.Size = New System.Drawing.Size(194, 21)
        Me.TipoAplicacaoCbx.TabIndex = 40
        '
        'DarfBtn
        '
        Me.DarfBtn.Location = New System.Drawing.Point(140, 338)
        Me.DarfBtn.Name = "DarfBtn"
        Me.DarfBtn.Size = New System.Drawing.Size(53, 23)
        Me.DarfBtn.TabIndex = 55
        Me.DarfBtn.Text = "DARF"
        Me.DarfBtn.UseVisualStyleBackColor = True
        '
        'GpsBtn
        '
        Me.GpsBtn.Location = New System.Drawing.Point(199, 338)
        Me.GpsBtn.Name = "GpsBtn"
        Me.GpsBtn.Size = New System.Drawing.Size(53, 23)
        Me.GpsBtn.TabIndex = 56
        Me.GpsBtn.Text = "GPS"
        Me.GpsBtn.UseVisualStyleBackColor = True
        '
        'ExtratoBtn
        '
        Me.ExtratoBtn.Location = New System.Drawing.Point(6, 309)
        Me.ExtratoBtn.Name = "ExtratoBtn"
        Me.ExtratoBtn.Size = New System.Drawing.Size(56, 23)
        Me.ExtratoBtn.TabIndex = 49
        Me.ExtratoBtn.Text = "&4-Extrato"
        Me.ExtratoBtn.UseVisualStyleBackColor = True
        '
        'PrnBtn
        '
        Me.PrnBtn.Location = New System.Drawing.Point(199, 309)
        Me.PrnBtn.Name = "PrnBtn"
        Me.PrnBtn.Size = New System.Drawing.Size(53, 23)
        Me.PrnBtn.TabIndex = 52
        Me.PrnBtn.Text = "PRN"
        Me.PrnBtn.UseVisualStyleBackColor = True
        '
        'GrupoIdBtn
        '
        Me.GrupoIdBtn.Location = New System.Drawing.Point(258, 174)
        Me.GrupoIdBtn.Name = "GrupoIdBtn"
        Me.GrupoIdBtn.Size = New System.Drawing.Size(49, 23)
        Me.GrupoIdBtn.TabIndex = 31
        Me.GrupoIdBtn.Text = "pesq"
        Me.GrupoIdBtn.UseVisualStyleBackColor = True
        '
        'HistoricoBtn
        '
        Me.HistoricoBtn.Location = New System.Drawing.Point(258, 122)
        Me.HistoricoBtn.Name = "HistoricoBtn"
        Me.HistoricoBtn.Size = New System.Drawing.Size(49, 23)
        Me.HistoricoBtn.TabIndex = 23
        Me.HistoricoBtn.Text = "pesq"
        Me.HistoricoBtn.UseVisualStyleBackColor = True
        '
        'FavorecidoBtn
        '
        Me.FavorecidoBtn.Location = New System.Drawing.Point(258, 96)
        Me.FavorecidoBtn.Name = "FavorecidoBtn"
        Me.FavorecidoBtn.Size = New System.Drawing.Size(49, 23)
        Me.FavorecidoBtn.TabIndex = 18
        Me.FavorecidoBtn.Text = "pesq"
        Me.FavorecidoBtn.UseVisualStyleBackColor = True
        '
        'CadastroRefBtn
        '
        Me.CadastroRefBtn.Location = New System.Drawing.Point(258, 69)
        Me.CadastroRefBtn.Name = "CadastroRefBtn"
        Me.CadastroRefBtn.Size = New System.Drawing.Size(49, 23)
        Me.CadastroRefBtn.TabIndex = 14
        Me.CadastroRefBtn.Text = "pesq"
        Me.CadastroRefBtn.UseVisualStyleBackColor = True
        '
        'ContaIdBtn
        '
        Me.ContaIdBtn.Location = New System.Drawing.Point(258, 43)
        Me.ContaIdBtn.Name = "ContaIdBtn"
        Me.ContaIdBtn.Size = New System.Drawing.Size(49, 23)
        Me.ContaIdBtn.TabIndex = 10
        Me.ContaIdBtn.Text = "pesq"
        Me.ContaIdBtn.UseVisualStyleBackColor = True
        '
        'ErrosTxt
        '
        Me.ErrosTxt.Location = New System.Drawing.Point(258, 284)
        Me.ErrosTxt.MaxLength = 100
        Me.ErrosTxt.Multiline = True
        Me.ErrosTxt.Name = "ErrosTxt"
        Me.ErrosTxt.Size = New System.Drawing.Size(355, 77)
        Me.ErrosTxt.TabIndex = 57
        '
        'ArquivoPdfBtn
        '
        Me.ArquivoPdfBtn.Location = New System.Drawing.Point(0, 0)
        Me.ArquivoPdfBtn.Name = "ArquivoPdfBtn"
        Me.ArquivoPdfBtn.Size = New System.Drawing.Size(53, 23)
        Me.ArquivoPdfBtn.TabIndex = 58
        Me.ArquivoPdfBtn.Text = "PDF"
        Me.ArquivoPdfBtn.UseVisualStyleBackColor = True
        '
        'ImpressaoBtn
        '
        Me.ImpressaoBtn.Location = New System.Drawing.Point(68, 338)
        Me.ImpressaoBtn.Name = "ImpressaoBtn"
        Me.ImpressaoBtn.Size = New System.Drawing.Size(66, 23)
        Me.ImpressaoBtn.TabIndex = 54
        Me.ImpressaoBtn.Text = "Impressão"
        Me.ImpressaoBtn.UseVisualStyleBackColor = True
        '
        'TxtBtn
        '
        Me.TxtBtn.Location = New System.Drawing.Point(140, 310)
        Me.TxtBtn.Name = "TxtBtn"
        Me.TxtBtn.Size = New System.Drawing.Size(53, 23)
        Me.TxtBtn.TabIndex = 51
        Me.TxtBtn.Text = "TXT"
        Me.TxtBtn.UseVisualStyleBackColor = True
        '
        'DarfLbl
        '
        Me.DarfLbl.AutoSize = True
        Me.DarfLbl.Location = New System.Drawing.Point(2, 287)
        Me.DarfLbl.Name = "DarfLbl"
        Me.DarfLbl.Size = New System.Drawing.Size(132, 13)
        Me.DarfLbl.TabIndex = 47
        Me.DarfLbl.Text = "darf e outros s/cód.barras:"
        '
        'DarfTxt
        '
        Me.DarfTxt.Location = New System.Drawing.Point(140, 284)
        Me.DarfTxt.Multiline = True
        Me.DarfTxt.Name = "DarfTxt"
        Me.DarfTxt.Size = New System.Drawing.Size(112, 20)
        Me.DarfTxt.TabIndex = 48
        '
        'GrupoIdNomeTxt
        '
        Me.GrupoIdNomeTxt.Location = New System.Drawing.Point(313, 176)
        Me.GrupoIdNomeTxt.Name = "GrupoIdNomeTxt"
        Me.GrupoIdNomeTxt.Size = New System.Drawing.Size(300, 20)
        Me.GrupoIdNomeTxt.TabIndex = 32
        '
        'GrupoIdTxt
        '
        Me.GrupoIdTxt.Location = New System.Drawing.Point(140, 176)
        Me.GrupoIdTxt.MaxLength = 100
        Me.GrupoIdTxt.Name = "GrupoIdTxt"
        Me.GrupoIdTxt.Size = New System.Drawing.Size(112, 20)
        Me.GrupoIdTxt.TabIndex = 30
        '
        'GrupoIdLbl
        '
        Me.GrupoIdLbl.AutoSize = True
        Me.GrupoIdLbl.Location = New System.Drawing.Point(25, 179)
        Me.GrupoIdLbl.Name = "GrupoIdLbl"
        Me.GrupoIdLbl.Size = New System.Drawing.Size(109, 13)
        Me.GrupoIdLbl.TabIndex = 29
        Me.GrupoIdLbl.Text = "Grupo (classificação):"
        '
        'ComplementoLbl
        '
        Me.ComplementoLbl.AutoSize = True
        Me.ComplementoLbl.Location = New System.Drawing.Point(268, 153)
        Me.ComplementoLbl.Name = "ComplementoLbl"
        Me.ComplementoLbl.Size = New System.Drawing.Size(39, 13)
        Me.ComplementoLbl.TabIndex = 27
        Me.ComplementoLbl.Text = "Compl:"
        '
        'ComplementoTxt
        '
        Me.ComplementoTxt.Location = New System.Drawing.Point(313, 150)
        Me.ComplementoTxt.MaxLength = 100
        Me.ComplementoTxt.Multiline = True
        Me.ComplementoTxt.Name = "ComplementoTxt"
        Me.ComplementoTxt.Size = New System.Drawing.Size(300, 20)
        Me.ComplementoTxt.TabIndex = 28
        '
        'DvwPesquisa
        '
        Me.DvwPesquisa.AllowUserToOrderColumns = True
        Me.DvwPesquisa.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwPesquisa.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPesquisa.Location = New System.Drawing.Point(619, 19)
        Me.DvwPesquisa.Name = "DvwPesquisa"
        Me.DvwPesquisa.Size = New System.Drawing.Size(359, 342)
        Me.DvwPesquisa.TabIndex = 59
        '
        'HistoricoNomeTxt
        '
        Me.HistoricoNomeTxt.Location = New System.Drawing.Point(313, 124)
        Me.HistoricoNomeTxt.Name = "HistoricoNomeTxt"
        Me.HistoricoNomeTxt.Size = New System.Drawing.Size(300, 20)
        Me.HistoricoNomeTxt.TabIndex = 24
        '
        'HistoricoTxt
        '
        Me.HistoricoTxt.Location = New System.Drawing.Point(140, 123)
        Me.HistoricoTxt.MaxLength = 100
        Me.HistoricoTxt.Name = "HistoricoTxt"
        Me.HistoricoTxt.Size = New System.Drawing.Size(112, 20)
        Me.HistoricoTxt.TabIndex = 22
        '
        'HistoricoLbl
        '
        Me.HistoricoLbl.AutoSize = True
        Me.HistoricoLbl.Location = New System.Drawing.Point(83, 127)
        Me.HistoricoLbl.Name = "HistoricoLbl"
        Me.HistoricoLbl.Size = New System.Drawing.Size(51, 13)
        Me.HistoricoLbl.TabIndex = 21
        Me.HistoricoLbl.Text = "Histórico:"
        '
        'VrPagamentoLbl
        '
        Me.VrPagamentoLbl.AutoSize = True
        Me.VrPagamentoLbl.Location = New System.Drawing.Point(273, 231)
        Me.VrPagamentoLbl.Name = "VrPagamentoLbl"
        Me.VrPagamentoLbl.Size = New System.Drawing.Size(34, 13)
        Me.VrPagamentoLbl.TabIndex = 38
        Me.VrPagamentoLbl.Text = "Valor:"
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(553, 256)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(60, 23)
        Me.GravarBtn.TabIndex = 46
        Me.GravarBtn.Text = "Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'LeituraOpticaChk
        '
        Me.LeituraOpticaChk.AutoSize = True
        Me.LeituraOpticaChk.Location = New System.Drawing.Point(140, 204)
        Me.LeituraOpticaChk.Name = "LeituraOpticaChk"
        Me.LeituraOpticaChk.Size = New System.Drawing.Size(86, 17)
        Me.LeituraOpticaChk.TabIndex = 34
        Me.LeituraOpticaChk.Text = "leitura óptica"
        Me.LeituraOpticaChk.UseVisualStyleBackColor = True
        '
        'CadastroRefNomeTxt
        '
        Me.CadastroRefNomeTxt.Location = New System.Drawing.Point(313, 71)
        Me.CadastroRefNomeTxt.Name = "CadastroRefNomeTxt"
        Me.CadastroRefNomeTxt.Size = New System.Drawing.Size(300, 20)
        Me.CadastroRefNomeTxt.TabIndex = 15
        '
        'CadastroRefTxt
        '
        Me.CadastroRefTxt.Location = New System.Drawing.Point(140, 71)
        Me.CadastroRefTxt.MaxLength = 100
        Me.CadastroRefTxt.Name = "CadastroRefTxt"
        Me.CadastroRefTxt.Size = New System.Drawing.Size(112, 20)
        Me.CadastroRefTxt.TabIndex = 13
        '
        'CadastroRefLbl
        '
        Me.CadastroRefLbl.AutoSize = True
        Me.CadastroRefLbl.Location = New System.Drawing.Point(83, 74)
        Me.CadastroRefLbl.Name = "CadastroRefLbl"
        Me.CadastroRefLbl.Size = New System.Drawing.Size(51, 13)
        Me.CadastroRefLbl.TabIndex = 12
        Me.CadastroRefLbl.Text = "Empresa:"
        '
        'VrPagamentoTxt
        '
        Me.VrPagamentoTxt.Location = New System.Drawing.Point(313, 228)
        Me.VrPagamentoTxt.MaxLength = 13
        Me.VrPagamentoTxt.Name = "VrPagamentoTxt"
        Me.VrPagamentoTxt.Size = New System.Drawing.Size(100, 20)
        Me.VrPagamentoTxt.TabIndex = 39
        '
        'PagamentoTxt
        '
        Me.PagamentoTxt.Location = New System.Drawing.Point(140, 228)
        Me.PagamentoTxt.MaxLength = 10
        Me.PagamentoTxt.Name = "PagamentoTxt"
        Me.PagamentoTxt.Size = New System.Drawing.Size(112, 20)
        Me.PagamentoTxt.TabIndex = 37
        '
        'PagamentoLbl
        '
        Me.PagamentoLbl.AutoSize = True
        Me.PagamentoLbl.Location = New System.Drawing.Point(70, 231)
        Me.PagamentoLbl.Name = "PagamentoLbl"
        Me.PagamentoLbl.Size = New System.Drawing.Size(64, 13)
        Me.PagamentoLbl.TabIndex = 36
        Me.PagamentoLbl.Text = "Data Pagto:"
        '
        'CodigoBarra5Txt
        '
        Me.CodigoBarra5Txt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoBarra5Txt.Location = New System.Drawing.Point(419, 254)
        Me.CodigoBarra5Txt.Name = "CodigoBarra5Txt"
        Me.CodigoBarra5Txt.Size = New System.Drawing.Size(128, 24)
        Me.CodigoBarra5Txt.TabIndex = 45
        Me.CodigoBarra5Txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CodigoBarra5Txt.Visible = False
        '
        'CodigoBarra4Txt
        '
        Me.CodigoBarra4Txt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoBarra4Txt.Location = New System.Drawing.Point(376, 254)
        Me.CodigoBarra4Txt.Name = "CodigoBarra4Txt"
        Me.CodigoBarra4Txt.Size = New System.Drawing.Size(37, 24)
        Me.CodigoBarra4Txt.TabIndex = 44
        Me.CodigoBarra4Txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CodigoBarra4Txt.Visible = False
        '
        'CodigoBarra3Txt
        '
        Me.CodigoBarra3Txt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoBarra3Txt.Location = New System.Drawing.Point(258, 254)
        Me.CodigoBarra3Txt.Name = "CodigoBarra3Txt"
        Me.CodigoBarra3Txt.Size = New System.Drawing.Size(112, 24)
        Me.CodigoBarra3Txt.TabIndex = 43
        Me.CodigoBarra3Txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CodigoBarra3Txt.Visible = False
        '
        'CodigoBarra2Txt
        '
        Me.CodigoBarra2Txt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoBarra2Txt.Location = New System.Drawing.Point(140, 254)
        Me.CodigoBarra2Txt.Name = "CodigoBarra2Txt"
        Me.CodigoBarra2Txt.Size = New System.Drawing.Size(112, 24)
        Me.CodigoBarra2Txt.TabIndex = 42
        Me.CodigoBarra2Txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CodigoBarra2Txt.Visible = False
        '
        'CodigoBarra1Txt
        '
        Me.CodigoBarra1Txt.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoBarra1Txt.Location = New System.Drawing.Point(6, 254)
        Me.CodigoBarra1Txt.Name = "CodigoBarra1Txt"
        Me.CodigoBarra1Txt.Size = New System.Drawing.Size(128, 24)
        Me.CodigoBarra1Txt.TabIndex = 41
        Me.CodigoBarra1Txt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CodigoBarra1Txt.Visible = False
        '
        'FormaPagamentoTxt
        '
        Me.FormaPagamentoTxt.Location = New System.Drawing.Point(258, 202)
        Me.FormaPagamentoTxt.MaxLength = 100
        Me.FormaPagamentoTxt.Multiline = True
        Me.FormaPagamentoTxt.Name = "FormaPagamentoTxt"
        Me.FormaPagamentoTxt.Size = New System.Drawing.Size(355, 20)
        Me.FormaPagamentoTxt.TabIndex = 35
        '
        'FormaPagamentoCbx
        '
        Me.FormaPagamentoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormaPagamentoCbx.FormattingEnabled = True
        Me.FormaPagamentoCbx.Location = New System.Drawing.Point(6, 202)
        Me.FormaPagamentoCbx.Name = "FormaPagamentoCbx"
        Me.FormaPagamentoCbx.Size = New System.Drawing.Size(128, 21)
        Me.FormaPagamentoCbx.TabIndex = 33
        '
        'FavorecidoCbx
        '
        Me.FavorecidoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FavorecidoCbx.FormattingEnabled = True
        Me.FavorecidoCbx.Location = New System.Drawing.Point(6, 98)
        Me.FavorecidoCbx.Name = "FavorecidoCbx"
        Me.FavorecidoCbx.Size = New System.Drawing.Size(128, 21)
        Me.FavorecidoCbx.TabIndex = 16
        '
        'FavorecidoNomeTxt
        '
        Me.FavorecidoNomeTxt.Location = New System.Drawing.Point(313, 98)
        Me.FavorecidoNomeTxt.Name = "FavorecidoNomeTxt"
        Me.FavorecidoNomeTxt.Size = New System.Drawing.Size(300, 20)
        Me.FavorecidoNomeTxt.TabIndex = 19
        '
        'FavorecidoTxt
        '
        Me.FavorecidoTxt.Location = New System.Drawing.Point(140, 98)
        Me.FavorecidoTxt.MaxLength = 100
        Me.FavorecidoTxt.Name = "FavorecidoTxt"
        Me.FavorecidoTxt.Size = New System.Drawing.Size(112, 20)
        Me.FavorecidoTxt.TabIndex = 17
        '
        'ContaIdNomeTxt
        '
        Me.ContaIdNomeTxt.Location = New System.Drawing.Point(313, 45)
        Me.ContaIdNomeTxt.Name = "ContaIdNomeTxt"
        Me.ContaIdNomeTxt.Size = New System.Drawing.Size(300, 20)
        Me.ContaIdNomeTxt.TabIndex = 11
        '
        'ContaIdTxt
        '
        Me.ContaIdTxt.Location = New System.Drawing.Point(140, 45)
        Me.ContaIdTxt.MaxLength = 100
        Me.ContaIdTxt.Name = "ContaIdTxt"
        Me.ContaIdTxt.Size = New System.Drawing.Size(112, 20)
        Me.ContaIdTxt.TabIndex = 9
        '
        'ContaIdLbl
        '
        Me.ContaIdLbl.AutoSize = True
        Me.ContaIdLbl.Location = New System.Drawing.Point(96, 48)
        Me.ContaIdLbl.Name = "ContaIdLbl"
        Me.ContaIdLbl.Size = New System.Drawing.Size(38, 13)
        Me.ContaIdLbl.TabIndex = 8
        Me.ContaIdLbl.Text = "Conta:"
        '
        'DvwAplicacoes
        '
        Me.DvwAplicacoes.AllowUserToOrderColumns = True
        Me.DvwAplicacoes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwAplicacoes.Location = New System.Drawing.Point(787, 391)
        Me.DvwAplicacoes.Name = "DvwAplicacoes"
        Me.DvwAplicacoes.Size = New System.Drawing.Size(20, 17)
        Me.DvwAplicacoes.TabIndex = 15
        '
        'ExcluirLancamentosBtn
        '
        Me.ExcluirLancamentosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcluirLancamentosBtn.Location = New System.Drawing.Point(473, 385)
        Me.ExcluirLancamentosBtn.Name = "ExcluirLancamentosBtn"
        Me.ExcluirLancamentosBtn.Size = New System.Drawing.Size(152, 23)
        Me.ExcluirLancamentosBtn.TabIndex = 8
        Me.ExcluirLancamentosBtn.Text = "Excluir lançamento(s)"
        Me.ExcluirLancamentosBtn.UseVisualStyleBackColor = True
        '
        'ImportacaoGbx
        '
        Me.ImportacaoGbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ImportacaoGbx.Controls.Add(Me.NfPrestadoresBtn)
        Me.ImportacaoGbx.Controls.Add(Me.LancamentosLbl)
        Me.ImportacaoGbx.Controls.Add(Me.LancamentosTxt)
        Me.ImportacaoGbx.Controls.Add(Me.PagarEmLbl)
        Me.ImportacaoGbx.Controls.Add(Me.ProcessarBtn)
        Me.ImportacaoGbx.Controls.Add(Me.PagarEmPkr)
        Me.ImportacaoGbx.Controls.Add(Me.VerificarPgtoChk)
        Me.ImportacaoGbx.Location = New System.Drawing.Point(12, 385)
        Me.ImportacaoGbx.Name = "ImportacaoGbx"
        Me.ImportacaoGbx.Size = New System.Drawing.Size(252, 95)
        Me.ImportacaoGbx.TabIndex = 0
        Me.ImportacaoGbx.TabStop = False
        '
        'NfPrestadoresBtn
        '
        Me.NfPrestadoresBtn.Location = New System.Drawing.Point(140, 6)
        Me.NfPrestadoresBtn.Name = "NfPrestadoresBtn"
        Me.NfPrestadoresBtn.Size = New System.Drawing.Size(112, 23)
        Me.NfPrestadoresBtn.TabIndex = 1
        Me.NfPrestadoresBtn.Text = "NFs prestadores"
        Me.NfPrestadoresBtn.UseVisualStyleBackColor = True
        '
        'SomentePixChk
        '
        Me.SomentePixChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SomentePixChk.AutoSize = True
        Me.SomentePixChk.Location = New System.Drawing.Point(270, 458)
        Me.SomentePixChk.Name = "SomentePixChk"
        Me.SomentePixChk.Size = New System.Drawing.Size(88, 17)
        Me.SomentePixChk.TabIndex = 21
        Me.SomentePixChk.Text = "Somente PIX"
        Me.SomentePixChk.UseVisualStyleBackColor = True
        '
        'ImagemPbx
        '
        Me.ImagemPbx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImagemPbx.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ImagemPbx.Location = New System.Drawing.Point(886, 391)
        Me.ImagemPbx.Name = "ImagemPbx"
        Me.ImagemPbx.Size = New System.Drawing.Size(20, 17)
        Me.ImagemPbx.TabIndex = 44
        Me.ImagemPbx.TabStop = False
        '
        'Brw
        '
        Me.Brw.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Brw.Location = New System.Drawing.Point(912, 385)
        Me.Brw.MinimumSize = New System.Drawing.Size(20, 20)
        Me.Brw.Name = "Brw"
        Me.Brw.Size = New System.Drawing.Size(84, 20)
        Me.Brw.TabIndex = 17
        '
        'DvwNfPrestadores
        '
        Me.DvwNfPrestadores.AllowUserToOrderColumns = True
        Me.DvwNfPrestadores.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwNfPrestadores.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwNfPrestadores.Location = New System.Drawing.Point(709, 391)
        Me.DvwNfPrestadores.Name = "DvwNfPrestadores"
        Me.DvwNfPrestadores.Size = New System.Drawing.Size(20, 17)
        Me.DvwNfPrestadores.TabIndex = 12
        '
        'FRMLDPI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1014, 587)
        Me.Controls.Add(Me.DvwAplicacoes)
        Me.Controls.Add(Me.DvwNfPrestadores)
        Me.Controls.Add(Me.Brw)
        Me.Controls.Add(Me.ImagemPbx)
        Me.Controls.Add(Me.SomentePixChk)
        Me.Controls.Add(Me.ImportacaoGbx)
        Me.Controls.Add(Me.ExcluirLancamentosBtn)
        Me.Controls.Add(Me.PagamentosTransferenciasGbx)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.DvwPagamentos)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.RemessaTxt)
        Me.Controls.Add(Me.EmailChk)
        Me.Controls.Add(Me.DvwRemessa)
        Me.Controls.Add(Me.ConfirmadoBtn)
        Me.Controls.Add(Me.DvwResumoBoletos)
        Me.Controls.Add(Me.RejeitadoBtn)
        Me.Controls.Add(Me.PagoEmLbl)
        Me.Controls.Add(Me.PagoEmTxt)
        Me.Controls.Add(Me.BaixarSemRemessaChk)
        Me.Controls.Add(Me.ExibirTodosChk)
        Me.Controls.Add(Me.LiberarBtn)
        Me.Controls.Add(Me.PagarGerarRemessaBtn)
        Me.Controls.Add(Me.TotalTxt)
        Me.Controls.Add(Me.CtaNomeTxt)
        Me.Controls.Add(Me.FavorecidoGbx)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.AtePkr)
        Me.Controls.Add(Me.AteLbl)
        Me.Controls.Add(Me.DePkr)
        Me.Controls.Add(Me.DeLbl)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.CadastroTxt)
        Me.Controls.Add(Me.CadastroLbl)
        Me.Controls.Add(Me.ContaCbx)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Name = "FRMLDPI1"
        Me.Text = "FRMLDPI1 - Pagar/gerar REMESSA"
        Me.FavorecidoGbx.ResumeLayout(False)
        Me.FavorecidoGbx.PerformLayout()
        CType(Me.DvwRemessa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumoBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPagamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PagamentosTransferenciasGbx.ResumeLayout(False)
        Me.PagamentosTransferenciasGbx.PerformLayout()
        CType(Me.DvwOutros, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPesquisa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwAplicacoes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ImportacaoGbx.ResumeLayout(False)
        Me.ImportacaoGbx.PerformLayout()
        CType(Me.ImagemPbx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwNfPrestadores, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
