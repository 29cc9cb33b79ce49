Partial Class FRMDBTC2
    Inherits System.Windows.Forms.Form

    'OBS.: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwTitulos = New System.Windows.Forms.DataGridView()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.VencimentoDeLbl = New System.Windows.Forms.Label()
        Me.VencimentoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.VencimentoAteLbl = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PagamentoCreditoDeLbl = New System.Windows.Forms.Label()
        Me.PagamentoCreditoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.PagamentoCreditoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.PagamentoCreditoAteLbl = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ResumirPorCbx = New System.Windows.Forms.ComboBox()
        Me.TipoLbl = New System.Windows.Forms.Label()
        Me.TipoCbx = New System.Windows.Forms.ComboBox()
        Me.TotaisTxt = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ContaLbl = New System.Windows.Forms.Label()
        Me.ContaCbx = New System.Windows.Forms.ComboBox()
        Me.ResumoAnualBtn = New System.Windows.Forms.Button()
        Me.FechamentoChk = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PreviasCbx = New System.Windows.Forms.ComboBox()
        Me.BxRetChk = New System.Windows.Forms.CheckBox()
        Me.FechamentoPnl = New System.Windows.Forms.Panel()
        Me.TaxaAdmSemFujiLbl = New System.Windows.Forms.Label()
        Me.TsmAdmSpLbl = New System.Windows.Forms.Label()
        Me.TaxaForaSpLbl = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.MultaJurosLbl = New System.Windows.Forms.Label()
        Me.InvestidorLiquidoLbl = New System.Windows.Forms.Label()
        Me.TaxaAdmSemFujiTxt = New System.Windows.Forms.TextBox()
        Me.TaxaForaSpTxt = New System.Windows.Forms.TextBox()
        Me.TaxaAdmSpTxt = New System.Windows.Forms.TextBox()
        Me.InvestidorLiquidoTxt = New System.Windows.Forms.TextBox()
        Me.MultaJurosTxt = New System.Windows.Forms.TextBox()
        Me.ConveniadasTxt = New System.Windows.Forms.TextBox()
        Me.TotalTxt = New System.Windows.Forms.TextBox()
        Me.CobrarCbx = New System.Windows.Forms.ComboBox()
        Me.CobrarLbl = New System.Windows.Forms.Label()
        Me.DvwResumoFaturas = New System.Windows.Forms.DataGridView()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.DvwRecebimentos = New System.Windows.Forms.DataGridView()
        Me.DvwBoletos = New System.Windows.Forms.DataGridView()
        Me.AtivosLbl = New System.Windows.Forms.Label()
        Me.AtivosCbx = New System.Windows.Forms.ComboBox()
        Me.ContatoChk = New System.Windows.Forms.CheckBox()
        Me.EmissaoDeLbl = New System.Windows.Forms.Label()
        Me.EmissaoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.EmissaoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.EmissaoAteLbl = New System.Windows.Forms.Label()
        Me.DvwQRT = New System.Windows.Forms.DataGridView()
        Me.SaldoMotoristasBtn = New System.Windows.Forms.Button()
        Me.DvwOcorrencias = New System.Windows.Forms.DataGridView()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FechamentoPnl.SuspendLayout()
        CType(Me.DvwResumoFaturas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwRecebimentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwQRT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwOcorrencias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(12, 168)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(420, 253)
        Me.DvwResumo.TabIndex = 0
        '
        'DvwTitulos
        '
        Me.DvwTitulos.AllowUserToOrderColumns = True
        Me.DvwTitulos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwTitulos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwTitulos.Location = New System.Drawing.Point(438, 12)
        Me.DvwTitulos.Name = "DvwTitulos"
        Me.DvwTitulos.Size = New System.Drawing.Size(434, 409)
        Me.DvwTitulos.TabIndex = 0
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(84, 502)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(121, 21)
        Me.EmpresaCbx.TabIndex = 20
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(84, 531)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(121, 21)
        Me.SituacaoCbx.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 534)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Situação:"
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(797, 529)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 40
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(683, 500)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(103, 23)
        Me.PesquisarBtn.TabIndex = 31
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'VencimentoDeLbl
        '
        Me.VencimentoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoDeLbl.AutoSize = True
        Me.VencimentoDeLbl.Location = New System.Drawing.Point(390, 505)
        Me.VencimentoDeLbl.Name = "VencimentoDeLbl"
        Me.VencimentoDeLbl.Size = New System.Drawing.Size(66, 13)
        Me.VencimentoDeLbl.TabIndex = 27
        Me.VencimentoDeLbl.Text = "Vencimento:"
        '
        'VencimentoAtePkr
        '
        Me.VencimentoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoAtePkr.Location = New System.Drawing.Point(582, 503)
        Me.VencimentoAtePkr.Name = "VencimentoAtePkr"
        Me.VencimentoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.VencimentoAtePkr.TabIndex = 30
        '
        'VencimentoDePkr
        '
        Me.VencimentoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoDePkr.Location = New System.Drawing.Point(462, 503)
        Me.VencimentoDePkr.Name = "VencimentoDePkr"
        Me.VencimentoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.VencimentoDePkr.TabIndex = 28
        '
        'VencimentoAteLbl
        '
        Me.VencimentoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VencimentoAteLbl.AutoSize = True
        Me.VencimentoAteLbl.Location = New System.Drawing.Point(563, 505)
        Me.VencimentoAteLbl.Name = "VencimentoAteLbl"
        Me.VencimentoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.VencimentoAteLbl.TabIndex = 29
        Me.VencimentoAteLbl.Text = "a"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 505)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Empresa:"
        '
        'PagamentoCreditoDeLbl
        '
        Me.PagamentoCreditoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoCreditoDeLbl.AutoSize = True
        Me.PagamentoCreditoDeLbl.Location = New System.Drawing.Point(392, 534)
        Me.PagamentoCreditoDeLbl.Name = "PagamentoCreditoDeLbl"
        Me.PagamentoCreditoDeLbl.Size = New System.Drawing.Size(64, 13)
        Me.PagamentoCreditoDeLbl.TabIndex = 35
        Me.PagamentoCreditoDeLbl.Text = "Pagamento:"
        '
        'PagamentoCreditoAtePkr
        '
        Me.PagamentoCreditoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoCreditoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PagamentoCreditoAtePkr.Location = New System.Drawing.Point(582, 532)
        Me.PagamentoCreditoAtePkr.Name = "PagamentoCreditoAtePkr"
        Me.PagamentoCreditoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.PagamentoCreditoAtePkr.TabIndex = 38
        '
        'PagamentoCreditoDePkr
        '
        Me.PagamentoCreditoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoCreditoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PagamentoCreditoDePkr.Location = New System.Drawing.Point(462, 532)
        Me.PagamentoCreditoDePkr.Name = "PagamentoCreditoDePkr"
        Me.PagamentoCreditoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.PagamentoCreditoDePkr.TabIndex = 36
        '
        'PagamentoCreditoAteLbl
        '
        Me.PagamentoCreditoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PagamentoCreditoAteLbl.AutoSize = True
        Me.PagamentoCreditoAteLbl.Location = New System.Drawing.Point(563, 534)
        Me.PagamentoCreditoAteLbl.Name = "PagamentoCreditoAteLbl"
        Me.PagamentoCreditoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.PagamentoCreditoAteLbl.TabIndex = 37
        Me.PagamentoCreditoAteLbl.Text = "a"
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 477)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Resumir por:"
        '
        'ResumirPorCbx
        '
        Me.ResumirPorCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResumirPorCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ResumirPorCbx.FormattingEnabled = True
        Me.ResumirPorCbx.Location = New System.Drawing.Point(84, 474)
        Me.ResumirPorCbx.Name = "ResumirPorCbx"
        Me.ResumirPorCbx.Size = New System.Drawing.Size(121, 21)
        Me.ResumirPorCbx.TabIndex = 18
        '
        'TipoLbl
        '
        Me.TipoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TipoLbl.AutoSize = True
        Me.TipoLbl.Location = New System.Drawing.Point(226, 505)
        Me.TipoLbl.Name = "TipoLbl"
        Me.TipoLbl.Size = New System.Drawing.Size(31, 13)
        Me.TipoLbl.TabIndex = 25
        Me.TipoLbl.Text = "Tipo:"
        '
        'TipoCbx
        '
        Me.TipoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TipoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TipoCbx.FormattingEnabled = True
        Me.TipoCbx.Location = New System.Drawing.Point(263, 502)
        Me.TipoCbx.Name = "TipoCbx"
        Me.TipoCbx.Size = New System.Drawing.Size(121, 21)
        Me.TipoCbx.TabIndex = 26
        '
        'TotaisTxt
        '
        Me.TotaisTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotaisTxt.Location = New System.Drawing.Point(462, 474)
        Me.TotaisTxt.Name = "TotaisTxt"
        Me.TotaisTxt.Size = New System.Drawing.Size(410, 20)
        Me.TotaisTxt.TabIndex = 24
        Me.TotaisTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(417, 477)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Totais:"
        '
        'ContaLbl
        '
        Me.ContaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContaLbl.AutoSize = True
        Me.ContaLbl.Location = New System.Drawing.Point(219, 534)
        Me.ContaLbl.Name = "ContaLbl"
        Me.ContaLbl.Size = New System.Drawing.Size(38, 13)
        Me.ContaLbl.TabIndex = 33
        Me.ContaLbl.Text = "Conta:"
        '
        'ContaCbx
        '
        Me.ContaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContaCbx.FormattingEnabled = True
        Me.ContaCbx.Location = New System.Drawing.Point(263, 531)
        Me.ContaCbx.Name = "ContaCbx"
        Me.ContaCbx.Size = New System.Drawing.Size(121, 21)
        Me.ContaCbx.TabIndex = 34
        '
        'ResumoAnualBtn
        '
        Me.ResumoAnualBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResumoAnualBtn.Location = New System.Drawing.Point(683, 529)
        Me.ResumoAnualBtn.Name = "ResumoAnualBtn"
        Me.ResumoAnualBtn.Size = New System.Drawing.Size(103, 23)
        Me.ResumoAnualBtn.TabIndex = 39
        Me.ResumoAnualBtn.Text = "&2-Resumo Anual"
        Me.ResumoAnualBtn.UseVisualStyleBackColor = True
        '
        'FechamentoChk
        '
        Me.FechamentoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FechamentoChk.AutoSize = True
        Me.FechamentoChk.Location = New System.Drawing.Point(787, 504)
        Me.FechamentoChk.Name = "FechamentoChk"
        Me.FechamentoChk.Size = New System.Drawing.Size(85, 17)
        Me.FechamentoChk.TabIndex = 32
        Me.FechamentoChk.Text = "Fechamento"
        Me.FechamentoChk.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(33, 451)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Prévias:"
        '
        'PreviasCbx
        '
        Me.PreviasCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviasCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PreviasCbx.FormattingEnabled = True
        Me.PreviasCbx.Location = New System.Drawing.Point(84, 447)
        Me.PreviasCbx.Name = "PreviasCbx"
        Me.PreviasCbx.Size = New System.Drawing.Size(121, 21)
        Me.PreviasCbx.TabIndex = 16
        '
        'BxRetChk
        '
        Me.BxRetChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BxRetChk.AutoSize = True
        Me.BxRetChk.Location = New System.Drawing.Point(208, 450)
        Me.BxRetChk.Name = "BxRetChk"
        Me.BxRetChk.Size = New System.Drawing.Size(52, 17)
        Me.BxRetChk.TabIndex = 41
        Me.BxRetChk.Text = "bx.ret"
        Me.BxRetChk.UseVisualStyleBackColor = True
        '
        'FechamentoPnl
        '
        Me.FechamentoPnl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FechamentoPnl.Controls.Add(Me.TaxaAdmSemFujiLbl)
        Me.FechamentoPnl.Controls.Add(Me.TsmAdmSpLbl)
        Me.FechamentoPnl.Controls.Add(Me.TaxaForaSpLbl)
        Me.FechamentoPnl.Controls.Add(Me.Label9)
        Me.FechamentoPnl.Controls.Add(Me.Label8)
        Me.FechamentoPnl.Controls.Add(Me.MultaJurosLbl)
        Me.FechamentoPnl.Controls.Add(Me.InvestidorLiquidoLbl)
        Me.FechamentoPnl.Controls.Add(Me.TaxaAdmSemFujiTxt)
        Me.FechamentoPnl.Controls.Add(Me.TaxaForaSpTxt)
        Me.FechamentoPnl.Controls.Add(Me.TaxaAdmSpTxt)
        Me.FechamentoPnl.Controls.Add(Me.InvestidorLiquidoTxt)
        Me.FechamentoPnl.Controls.Add(Me.MultaJurosTxt)
        Me.FechamentoPnl.Controls.Add(Me.ConveniadasTxt)
        Me.FechamentoPnl.Controls.Add(Me.TotalTxt)
        Me.FechamentoPnl.Location = New System.Drawing.Point(258, 427)
        Me.FechamentoPnl.Name = "FechamentoPnl"
        Me.FechamentoPnl.Size = New System.Drawing.Size(623, 47)
        Me.FechamentoPnl.TabIndex = 42
        '
        'TaxaAdmSemFujiLbl
        '
        Me.TaxaAdmSemFujiLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TaxaAdmSemFujiLbl.AutoSize = True
        Me.TaxaAdmSemFujiLbl.Location = New System.Drawing.Point(278, 4)
        Me.TaxaAdmSemFujiLbl.Name = "TaxaAdmSemFujiLbl"
        Me.TaxaAdmSemFujiLbl.Size = New System.Drawing.Size(72, 13)
        Me.TaxaAdmSemFujiLbl.TabIndex = 25
        Me.TaxaAdmSemFujiLbl.Text = "taxa adm - fuji"
        '
        'TsmAdmSpLbl
        '
        Me.TsmAdmSpLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TsmAdmSpLbl.AutoSize = True
        Me.TsmAdmSpLbl.Location = New System.Drawing.Point(19, 4)
        Me.TsmAdmSpLbl.Name = "TsmAdmSpLbl"
        Me.TsmAdmSpLbl.Size = New System.Drawing.Size(67, 13)
        Me.TsmAdmSpLbl.TabIndex = 22
        Me.TsmAdmSpLbl.Text = "taxa adm SP"
        '
        'TaxaForaSpLbl
        '
        Me.TaxaForaSpLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TaxaForaSpLbl.AutoSize = True
        Me.TaxaForaSpLbl.Location = New System.Drawing.Point(109, 4)
        Me.TaxaForaSpLbl.Name = "TaxaForaSpLbl"
        Me.TaxaForaSpLbl.Size = New System.Drawing.Size(65, 13)
        Me.TaxaForaSpLbl.TabIndex = 23
        Me.TaxaForaSpLbl.Text = "taxa fora SP"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(587, 4)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "total"
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(458, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 13)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "conveniadas"
        '
        'MultaJurosLbl
        '
        Me.MultaJurosLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MultaJurosLbl.AutoSize = True
        Me.MultaJurosLbl.Location = New System.Drawing.Point(379, 4)
        Me.MultaJurosLbl.Name = "MultaJurosLbl"
        Me.MultaJurosLbl.Size = New System.Drawing.Size(59, 13)
        Me.MultaJurosLbl.TabIndex = 26
        Me.MultaJurosLbl.Text = "multa/juros"
        '
        'InvestidorLiquidoLbl
        '
        Me.InvestidorLiquidoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InvestidorLiquidoLbl.AutoSize = True
        Me.InvestidorLiquidoLbl.Location = New System.Drawing.Point(195, 4)
        Me.InvestidorLiquidoLbl.Name = "InvestidorLiquidoLbl"
        Me.InvestidorLiquidoLbl.Size = New System.Drawing.Size(67, 13)
        Me.InvestidorLiquidoLbl.TabIndex = 24
        Me.InvestidorLiquidoLbl.Text = "investidor líq"
        '
        'TaxaAdmSemFujiTxt
        '
        Me.TaxaAdmSemFujiTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TaxaAdmSemFujiTxt.Location = New System.Drawing.Point(268, 20)
        Me.TaxaAdmSemFujiTxt.Name = "TaxaAdmSemFujiTxt"
        Me.TaxaAdmSemFujiTxt.Size = New System.Drawing.Size(82, 20)
        Me.TaxaAdmSemFujiTxt.TabIndex = 18
        Me.TaxaAdmSemFujiTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TaxaForaSpTxt
        '
        Me.TaxaForaSpTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TaxaForaSpTxt.Location = New System.Drawing.Point(92, 20)
        Me.TaxaForaSpTxt.Name = "TaxaForaSpTxt"
        Me.TaxaForaSpTxt.Size = New System.Drawing.Size(82, 20)
        Me.TaxaForaSpTxt.TabIndex = 16
        Me.TaxaForaSpTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TaxaAdmSpTxt
        '
        Me.TaxaAdmSpTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TaxaAdmSpTxt.Location = New System.Drawing.Point(5, 20)
        Me.TaxaAdmSpTxt.Name = "TaxaAdmSpTxt"
        Me.TaxaAdmSpTxt.Size = New System.Drawing.Size(81, 20)
        Me.TaxaAdmSpTxt.TabIndex = 15
        Me.TaxaAdmSpTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'InvestidorLiquidoTxt
        '
        Me.InvestidorLiquidoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InvestidorLiquidoTxt.Location = New System.Drawing.Point(180, 20)
        Me.InvestidorLiquidoTxt.Name = "InvestidorLiquidoTxt"
        Me.InvestidorLiquidoTxt.Size = New System.Drawing.Size(82, 20)
        Me.InvestidorLiquidoTxt.TabIndex = 17
        Me.InvestidorLiquidoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'MultaJurosTxt
        '
        Me.MultaJurosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MultaJurosTxt.Location = New System.Drawing.Point(356, 20)
        Me.MultaJurosTxt.Name = "MultaJurosTxt"
        Me.MultaJurosTxt.Size = New System.Drawing.Size(82, 20)
        Me.MultaJurosTxt.TabIndex = 19
        Me.MultaJurosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ConveniadasTxt
        '
        Me.ConveniadasTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConveniadasTxt.Location = New System.Drawing.Point(444, 20)
        Me.ConveniadasTxt.Name = "ConveniadasTxt"
        Me.ConveniadasTxt.Size = New System.Drawing.Size(82, 20)
        Me.ConveniadasTxt.TabIndex = 20
        Me.ConveniadasTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TotalTxt
        '
        Me.TotalTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TotalTxt.Location = New System.Drawing.Point(532, 20)
        Me.TotalTxt.Name = "TotalTxt"
        Me.TotalTxt.Size = New System.Drawing.Size(82, 20)
        Me.TotalTxt.TabIndex = 21
        Me.TotalTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CobrarCbx
        '
        Me.CobrarCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CobrarCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CobrarCbx.FormattingEnabled = True
        Me.CobrarCbx.Location = New System.Drawing.Point(84, 420)
        Me.CobrarCbx.Name = "CobrarCbx"
        Me.CobrarCbx.Size = New System.Drawing.Size(121, 21)
        Me.CobrarCbx.TabIndex = 34
        '
        'CobrarLbl
        '
        Me.CobrarLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CobrarLbl.AutoSize = True
        Me.CobrarLbl.Location = New System.Drawing.Point(37, 423)
        Me.CobrarLbl.Name = "CobrarLbl"
        Me.CobrarLbl.Size = New System.Drawing.Size(41, 13)
        Me.CobrarLbl.TabIndex = 43
        Me.CobrarLbl.Text = "Cobrar:"
        '
        'DvwResumoFaturas
        '
        Me.DvwResumoFaturas.AllowUserToOrderColumns = True
        Me.DvwResumoFaturas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoFaturas.Location = New System.Drawing.Point(12, 12)
        Me.DvwResumoFaturas.Name = "DvwResumoFaturas"
        Me.DvwResumoFaturas.Size = New System.Drawing.Size(420, 150)
        Me.DvwResumoFaturas.TabIndex = 44
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(438, 12)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(434, 150)
        Me.DvwLancamentos.TabIndex = 45
        '
        'DvwRecebimentos
        '
        Me.DvwRecebimentos.AllowUserToOrderColumns = True
        Me.DvwRecebimentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwRecebimentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwRecebimentos.Location = New System.Drawing.Point(438, 168)
        Me.DvwRecebimentos.Name = "DvwRecebimentos"
        Me.DvwRecebimentos.Size = New System.Drawing.Size(434, 253)
        Me.DvwRecebimentos.TabIndex = 46
        '
        'DvwBoletos
        '
        Me.DvwBoletos.AllowUserToOrderColumns = True
        Me.DvwBoletos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwBoletos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwBoletos.Location = New System.Drawing.Point(12, 168)
        Me.DvwBoletos.Name = "DvwBoletos"
        Me.DvwBoletos.Size = New System.Drawing.Size(420, 253)
        Me.DvwBoletos.TabIndex = 47
        '
        'AtivosLbl
        '
        Me.AtivosLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtivosLbl.AutoSize = True
        Me.AtivosLbl.Location = New System.Drawing.Point(205, 477)
        Me.AtivosLbl.Name = "AtivosLbl"
        Me.AtivosLbl.Size = New System.Drawing.Size(52, 13)
        Me.AtivosLbl.TabIndex = 48
        Me.AtivosLbl.Text = "Situação:"
        '
        'AtivosCbx
        '
        Me.AtivosCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtivosCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.AtivosCbx.FormattingEnabled = True
        Me.AtivosCbx.Location = New System.Drawing.Point(263, 475)
        Me.AtivosCbx.Name = "AtivosCbx"
        Me.AtivosCbx.Size = New System.Drawing.Size(121, 21)
        Me.AtivosCbx.TabIndex = 49
        '
        'ContatoChk
        '
        Me.ContatoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContatoChk.AutoSize = True
        Me.ContatoChk.Location = New System.Drawing.Point(208, 423)
        Me.ContatoChk.Name = "ContatoChk"
        Me.ContatoChk.Size = New System.Drawing.Size(62, 17)
        Me.ContatoChk.TabIndex = 50
        Me.ContatoChk.Text = "contato"
        Me.ContatoChk.UseVisualStyleBackColor = True
        '
        'EmissaoDeLbl
        '
        Me.EmissaoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmissaoDeLbl.AutoSize = True
        Me.EmissaoDeLbl.Location = New System.Drawing.Point(12, 18)
        Me.EmissaoDeLbl.Name = "EmissaoDeLbl"
        Me.EmissaoDeLbl.Size = New System.Drawing.Size(66, 13)
        Me.EmissaoDeLbl.TabIndex = 51
        Me.EmissaoDeLbl.Text = "Vencimento:"
        '
        'EmissaoAtePkr
        '
        Me.EmissaoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmissaoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EmissaoAtePkr.Location = New System.Drawing.Point(204, 12)
        Me.EmissaoAtePkr.Name = "EmissaoAtePkr"
        Me.EmissaoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.EmissaoAtePkr.TabIndex = 54
        '
        'EmissaoDePkr
        '
        Me.EmissaoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmissaoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EmissaoDePkr.Location = New System.Drawing.Point(84, 12)
        Me.EmissaoDePkr.Name = "EmissaoDePkr"
        Me.EmissaoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.EmissaoDePkr.TabIndex = 52
        '
        'EmissaoAteLbl
        '
        Me.EmissaoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmissaoAteLbl.AutoSize = True
        Me.EmissaoAteLbl.Location = New System.Drawing.Point(185, 18)
        Me.EmissaoAteLbl.Name = "EmissaoAteLbl"
        Me.EmissaoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.EmissaoAteLbl.TabIndex = 53
        Me.EmissaoAteLbl.Text = "a"
        '
        'DvwQRT
        '
        Me.DvwQRT.AllowUserToOrderColumns = True
        Me.DvwQRT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwQRT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwQRT.Location = New System.Drawing.Point(438, 12)
        Me.DvwQRT.Name = "DvwQRT"
        Me.DvwQRT.Size = New System.Drawing.Size(434, 380)
        Me.DvwQRT.TabIndex = 55
        '
        'SaldoMotoristasBtn
        '
        Me.SaldoMotoristasBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaldoMotoristasBtn.Location = New System.Drawing.Point(683, 398)
        Me.SaldoMotoristasBtn.Name = "SaldoMotoristasBtn"
        Me.SaldoMotoristasBtn.Size = New System.Drawing.Size(189, 23)
        Me.SaldoMotoristasBtn.TabIndex = 56
        Me.SaldoMotoristasBtn.Text = "Saldo motoristas com débito"
        Me.SaldoMotoristasBtn.UseVisualStyleBackColor = True
        '
        'DvwOcorrencias
        '
        Me.DvwOcorrencias.AllowUserToOrderColumns = True
        Me.DvwOcorrencias.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwOcorrencias.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwOcorrencias.Location = New System.Drawing.Point(683, 369)
        Me.DvwOcorrencias.Name = "DvwOcorrencias"
        Me.DvwOcorrencias.Size = New System.Drawing.Size(95, 23)
        Me.DvwOcorrencias.TabIndex = 57
        '
        'FRMDBTC2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 561)
        Me.Controls.Add(Me.DvwOcorrencias)
        Me.Controls.Add(Me.SaldoMotoristasBtn)
        Me.Controls.Add(Me.EmissaoDeLbl)
        Me.Controls.Add(Me.EmissaoAtePkr)
        Me.Controls.Add(Me.EmissaoDePkr)
        Me.Controls.Add(Me.EmissaoAteLbl)
        Me.Controls.Add(Me.AtivosLbl)
        Me.Controls.Add(Me.AtivosCbx)
        Me.Controls.Add(Me.CobrarLbl)
        Me.Controls.Add(Me.CobrarCbx)
        Me.Controls.Add(Me.FechamentoPnl)
        Me.Controls.Add(Me.BxRetChk)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PreviasCbx)
        Me.Controls.Add(Me.FechamentoChk)
        Me.Controls.Add(Me.ResumoAnualBtn)
        Me.Controls.Add(Me.ContaCbx)
        Me.Controls.Add(Me.ContaLbl)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TotaisTxt)
        Me.Controls.Add(Me.TipoLbl)
        Me.Controls.Add(Me.TipoCbx)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ResumirPorCbx)
        Me.Controls.Add(Me.PagamentoCreditoDeLbl)
        Me.Controls.Add(Me.PagamentoCreditoAtePkr)
        Me.Controls.Add(Me.PagamentoCreditoDePkr)
        Me.Controls.Add(Me.PagamentoCreditoAteLbl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.VencimentoDeLbl)
        Me.Controls.Add(Me.VencimentoAtePkr)
        Me.Controls.Add(Me.VencimentoDePkr)
        Me.Controls.Add(Me.VencimentoAteLbl)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.DvwBoletos)
        Me.Controls.Add(Me.ContatoChk)
        Me.Controls.Add(Me.DvwResumoFaturas)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.DvwRecebimentos)
        Me.Controls.Add(Me.DvwTitulos)
        Me.Controls.Add(Me.DvwQRT)
        Me.MinimumSize = New System.Drawing.Size(900, 600)
        Me.Name = "FRMDBTC2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FRMDBTC2 - Consulta títulos"
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwTitulos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FechamentoPnl.ResumeLayout(False)
        Me.FechamentoPnl.PerformLayout()
        CType(Me.DvwResumoFaturas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwRecebimentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwBoletos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwQRT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwOcorrencias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
