Partial Class FRMDBTI1
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrefixosTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.DvwMotoristas = New System.Windows.Forms.DataGridView()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwPrecos = New System.Windows.Forms.DataGridView()
        Me.EmpresaLbl = New System.Windows.Forms.Label()
        Me.PrecosTxt = New System.Windows.Forms.TextBox()
        Me.PrevisaoTxt = New System.Windows.Forms.TextBox()
        Me.AtualizarLancamentosBtn = New System.Windows.Forms.Button()
        Me.TodosBtn = New System.Windows.Forms.Button()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.LancamentosTxt = New System.Windows.Forms.TextBox()
        Me.MotoristasTxt = New System.Windows.Forms.TextBox()
        Me.Pgb = New System.Windows.Forms.ProgressBar()
        Me.GerarMensalidadesBtn = New System.Windows.Forms.Button()
        Me.ErrosTxt = New System.Windows.Forms.TextBox()
        Me.VenctoMensalidadePkr = New System.Windows.Forms.DateTimePicker()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DiasTxt = New System.Windows.Forms.TextBox()
        Me.DebitoAvulsoGbx = New System.Windows.Forms.GroupBox()
        Me.AvancarMesChk = New System.Windows.Forms.CheckBox()
        Me.GerarDebitosAvulsosBtn = New System.Windows.Forms.Button()
        Me.HistoricoCbx = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.DiasAvulsosTxt = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CompetenciaAvulsaTxt = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PrefixosAvulsosTxt = New System.Windows.Forms.TextBox()
        Me.GravarValoresAvulsosBtn = New System.Windows.Forms.Button()
        Me.DescricaoAvulsaTxt = New System.Windows.Forms.TextBox()
        Me.ParcelaAvulsaTxt = New System.Windows.Forms.TextBox()
        Me.ValorAvulsoTxt = New System.Windows.Forms.TextBox()
        Me.VencimentoAvulsoPkr = New System.Windows.Forms.DateTimePicker()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DvwMensalidade = New System.Windows.Forms.DataGridView()
        Me.AvulsoMensalBtn = New System.Windows.Forms.Button()
        Me.MensalChk = New System.Windows.Forms.CheckBox()
        Me.QuinzenalChk = New System.Windows.Forms.CheckBox()
        Me.SemanalChk = New System.Windows.Forms.CheckBox()
        Me.PeriodoLbl = New System.Windows.Forms.Label()
        Me.TabelaMensalidadeLbl = New System.Windows.Forms.Label()
        Me.TabelaMensalidadeCbx = New System.Windows.Forms.ComboBox()
        Me.ImprimirBoletosBtn = New System.Windows.Forms.Button()
        Me.GerarMensalidadesRdb = New System.Windows.Forms.RadioButton()
        Me.GerarDebitosAvulsosRdb = New System.Windows.Forms.RadioButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PeriodoDeLbl = New System.Windows.Forms.Label()
        Me.PeriodoDePkr = New System.Windows.Forms.DateTimePicker()
        Me.PeriodoAteLbl = New System.Windows.Forms.Label()
        Me.PeriodoAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.CompetenciaPkr = New System.Windows.Forms.DateTimePicker()
        Me.CompetenciaLbl = New System.Windows.Forms.Label()
        Me.ContaCbx = New System.Windows.Forms.ComboBox()
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwPrecos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DebitoAvulsoGbx.SuspendLayout()
        CType(Me.DvwMensalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(941, 566)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(55, 23)
        Me.SairBtn.TabIndex = 33
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(554, 517)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Prefixo(s):"
        '
        'PrefixosTxt
        '
        Me.PrefixosTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrefixosTxt.Location = New System.Drawing.Point(613, 514)
        Me.PrefixosTxt.Name = "PrefixosTxt"
        Me.PrefixosTxt.Size = New System.Drawing.Size(383, 20)
        Me.PrefixosTxt.TabIndex = 18
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(417, 566)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 27
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'DvwMotoristas
        '
        Me.DvwMotoristas.AllowUserToOrderColumns = True
        Me.DvwMotoristas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwMotoristas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwMotoristas.Location = New System.Drawing.Point(417, 276)
        Me.DvwMotoristas.Name = "DvwMotoristas"
        Me.DvwMotoristas.Size = New System.Drawing.Size(579, 202)
        Me.DvwMotoristas.TabIndex = 41
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusTxt.Location = New System.Drawing.Point(12, 568)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(380, 20)
        Me.StatusTxt.TabIndex = 8
        Me.StatusTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(66, 543)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(121, 21)
        Me.EmpresaCbx.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(866, 546)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Vencto:"
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(291, 208)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DvwResumo.Size = New System.Drawing.Size(56, 18)
        Me.DvwResumo.TabIndex = 19
        '
        'DvwPrecos
        '
        Me.DvwPrecos.AllowUserToOrderColumns = True
        Me.DvwPrecos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwPrecos.Location = New System.Drawing.Point(12, 38)
        Me.DvwPrecos.Name = "DvwPrecos"
        Me.DvwPrecos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DvwPrecos.Size = New System.Drawing.Size(399, 206)
        Me.DvwPrecos.TabIndex = 36
        '
        'EmpresaLbl
        '
        Me.EmpresaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaLbl.AutoSize = True
        Me.EmpresaLbl.Location = New System.Drawing.Point(9, 546)
        Me.EmpresaLbl.Name = "EmpresaLbl"
        Me.EmpresaLbl.Size = New System.Drawing.Size(51, 13)
        Me.EmpresaLbl.TabIndex = 4
        Me.EmpresaLbl.Text = "Empresa:"
        '
        'PrecosTxt
        '
        Me.PrecosTxt.BackColor = System.Drawing.SystemColors.Window
        Me.PrecosTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrecosTxt.Location = New System.Drawing.Point(12, 12)
        Me.PrecosTxt.Name = "PrecosTxt"
        Me.PrecosTxt.Size = New System.Drawing.Size(399, 20)
        Me.PrecosTxt.TabIndex = 34
        Me.PrecosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'PrevisaoTxt
        '
        Me.PrevisaoTxt.BackColor = System.Drawing.SystemColors.Window
        Me.PrevisaoTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrevisaoTxt.Location = New System.Drawing.Point(12, 250)
        Me.PrevisaoTxt.Name = "PrevisaoTxt"
        Me.PrevisaoTxt.Size = New System.Drawing.Size(399, 20)
        Me.PrevisaoTxt.TabIndex = 38
        Me.PrevisaoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AtualizarLancamentosBtn
        '
        Me.AtualizarLancamentosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AtualizarLancamentosBtn.Location = New System.Drawing.Point(554, 566)
        Me.AtualizarLancamentosBtn.Name = "AtualizarLancamentosBtn"
        Me.AtualizarLancamentosBtn.Size = New System.Drawing.Size(141, 23)
        Me.AtualizarLancamentosBtn.TabIndex = 29
        Me.AtualizarLancamentosBtn.Text = "&2-Atualizar lançamentos"
        Me.AtualizarLancamentosBtn.UseVisualStyleBackColor = True
        '
        'TodosBtn
        '
        Me.TodosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TodosBtn.Location = New System.Drawing.Point(498, 566)
        Me.TodosBtn.Name = "TodosBtn"
        Me.TodosBtn.Size = New System.Drawing.Size(50, 23)
        Me.TodosBtn.TabIndex = 28
        Me.TodosBtn.Text = "&Todos"
        Me.TodosBtn.UseVisualStyleBackColor = True
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(417, 38)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DvwLancamentos.Size = New System.Drawing.Size(579, 206)
        Me.DvwLancamentos.TabIndex = 37
        '
        'LancamentosTxt
        '
        Me.LancamentosTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LancamentosTxt.BackColor = System.Drawing.SystemColors.Window
        Me.LancamentosTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LancamentosTxt.Location = New System.Drawing.Point(417, 12)
        Me.LancamentosTxt.Name = "LancamentosTxt"
        Me.LancamentosTxt.Size = New System.Drawing.Size(579, 20)
        Me.LancamentosTxt.TabIndex = 35
        Me.LancamentosTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'MotoristasTxt
        '
        Me.MotoristasTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MotoristasTxt.BackColor = System.Drawing.SystemColors.Window
        Me.MotoristasTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MotoristasTxt.Location = New System.Drawing.Point(417, 250)
        Me.MotoristasTxt.Name = "MotoristasTxt"
        Me.MotoristasTxt.Size = New System.Drawing.Size(579, 20)
        Me.MotoristasTxt.TabIndex = 39
        Me.MotoristasTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Pgb
        '
        Me.Pgb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pgb.Location = New System.Drawing.Point(417, 426)
        Me.Pgb.Name = "Pgb"
        Me.Pgb.Size = New System.Drawing.Size(399, 23)
        Me.Pgb.TabIndex = 42
        Me.Pgb.Visible = False
        '
        'GerarMensalidadesBtn
        '
        Me.GerarMensalidadesBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GerarMensalidadesBtn.Location = New System.Drawing.Point(811, 566)
        Me.GerarMensalidadesBtn.Name = "GerarMensalidadesBtn"
        Me.GerarMensalidadesBtn.Size = New System.Drawing.Size(124, 23)
        Me.GerarMensalidadesBtn.TabIndex = 32
        Me.GerarMensalidadesBtn.Text = "&3-Gerar mensalidades"
        Me.GerarMensalidadesBtn.UseVisualStyleBackColor = True
        '
        'ErrosTxt
        '
        Me.ErrosTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrosTxt.BackColor = System.Drawing.SystemColors.Window
        Me.ErrosTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ErrosTxt.Location = New System.Drawing.Point(417, 455)
        Me.ErrosTxt.Multiline = True
        Me.ErrosTxt.Name = "ErrosTxt"
        Me.ErrosTxt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.ErrosTxt.Size = New System.Drawing.Size(199, 23)
        Me.ErrosTxt.TabIndex = 43
        Me.ErrosTxt.Visible = False
        '
        'VenctoMensalidadePkr
        '
        Me.VenctoMensalidadePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VenctoMensalidadePkr.CustomFormat = ""
        Me.VenctoMensalidadePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VenctoMensalidadePkr.Location = New System.Drawing.Point(916, 540)
        Me.VenctoMensalidadePkr.Name = "VenctoMensalidadePkr"
        Me.VenctoMensalidadePkr.Size = New System.Drawing.Size(80, 20)
        Me.VenctoMensalidadePkr.TabIndex = 26
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(701, 571)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Dias/R$:"
        '
        'DiasTxt
        '
        Me.DiasTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DiasTxt.Location = New System.Drawing.Point(758, 568)
        Me.DiasTxt.MaxLength = 8
        Me.DiasTxt.Name = "DiasTxt"
        Me.DiasTxt.Size = New System.Drawing.Size(47, 20)
        Me.DiasTxt.TabIndex = 31
        Me.DiasTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'DebitoAvulsoGbx
        '
        Me.DebitoAvulsoGbx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DebitoAvulsoGbx.Controls.Add(Me.AvancarMesChk)
        Me.DebitoAvulsoGbx.Controls.Add(Me.GerarDebitosAvulsosBtn)
        Me.DebitoAvulsoGbx.Controls.Add(Me.HistoricoCbx)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label13)
        Me.DebitoAvulsoGbx.Controls.Add(Me.DiasAvulsosTxt)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label12)
        Me.DebitoAvulsoGbx.Controls.Add(Me.CompetenciaAvulsaTxt)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label11)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label10)
        Me.DebitoAvulsoGbx.Controls.Add(Me.PrefixosAvulsosTxt)
        Me.DebitoAvulsoGbx.Controls.Add(Me.GravarValoresAvulsosBtn)
        Me.DebitoAvulsoGbx.Controls.Add(Me.DescricaoAvulsaTxt)
        Me.DebitoAvulsoGbx.Controls.Add(Me.ParcelaAvulsaTxt)
        Me.DebitoAvulsoGbx.Controls.Add(Me.ValorAvulsoTxt)
        Me.DebitoAvulsoGbx.Controls.Add(Me.VencimentoAvulsoPkr)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label9)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label8)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label7)
        Me.DebitoAvulsoGbx.Controls.Add(Me.Label6)
        Me.DebitoAvulsoGbx.Controls.Add(Me.DvwResumo)
        Me.DebitoAvulsoGbx.Location = New System.Drawing.Point(12, 276)
        Me.DebitoAvulsoGbx.Name = "DebitoAvulsoGbx"
        Me.DebitoAvulsoGbx.Size = New System.Drawing.Size(399, 232)
        Me.DebitoAvulsoGbx.TabIndex = 40
        Me.DebitoAvulsoGbx.TabStop = False
        Me.DebitoAvulsoGbx.Text = "Débito avulso"
        '
        'AvancarMesChk
        '
        Me.AvancarMesChk.AutoSize = True
        Me.AvancarMesChk.Location = New System.Drawing.Point(80, 209)
        Me.AvancarMesChk.Name = "AvancarMesChk"
        Me.AvancarMesChk.Size = New System.Drawing.Size(205, 17)
        Me.AvancarMesChk.TabIndex = 18
        Me.AvancarMesChk.Text = "Avançar mês e/ou parcela após gerar"
        Me.AvancarMesChk.UseVisualStyleBackColor = True
        '
        'GerarDebitosAvulsosBtn
        '
        Me.GerarDebitosAvulsosBtn.Location = New System.Drawing.Point(176, 179)
        Me.GerarDebitosAvulsosBtn.Name = "GerarDebitosAvulsosBtn"
        Me.GerarDebitosAvulsosBtn.Size = New System.Drawing.Size(204, 23)
        Me.GerarDebitosAvulsosBtn.TabIndex = 17
        Me.GerarDebitosAvulsosBtn.Text = "&6-Gerar débitos avulsos (boletos)"
        Me.GerarDebitosAvulsosBtn.UseVisualStyleBackColor = True
        '
        'HistoricoCbx
        '
        Me.HistoricoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HistoricoCbx.FormattingEnabled = True
        Me.HistoricoCbx.Location = New System.Drawing.Point(80, 45)
        Me.HistoricoCbx.MaxLength = 100
        Me.HistoricoCbx.Name = "HistoricoCbx"
        Me.HistoricoCbx.Size = New System.Drawing.Size(300, 21)
        Me.HistoricoCbx.TabIndex = 3
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(62, 13)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Histórico(s):"
        '
        'DiasAvulsosTxt
        '
        Me.DiasAvulsosTxt.Location = New System.Drawing.Point(80, 72)
        Me.DiasAvulsosTxt.MaxLength = 2
        Me.DiasAvulsosTxt.Name = "DiasAvulsosTxt"
        Me.DiasAvulsosTxt.Size = New System.Drawing.Size(90, 20)
        Me.DiasAvulsosTxt.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(43, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(31, 13)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "Dias:"
        '
        'CompetenciaAvulsaTxt
        '
        Me.CompetenciaAvulsaTxt.Location = New System.Drawing.Point(290, 98)
        Me.CompetenciaAvulsaTxt.MaxLength = 7
        Me.CompetenciaAvulsaTxt.Name = "CompetenciaAvulsaTxt"
        Me.CompetenciaAvulsaTxt.Size = New System.Drawing.Size(90, 20)
        Me.CompetenciaAvulsaTxt.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(212, 101)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(72, 13)
        Me.Label11.TabIndex = 10
        Me.Label11.Text = "Competência:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(21, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Prefixo(s):"
        '
        'PrefixosAvulsosTxt
        '
        Me.PrefixosAvulsosTxt.Location = New System.Drawing.Point(80, 19)
        Me.PrefixosAvulsosTxt.Name = "PrefixosAvulsosTxt"
        Me.PrefixosAvulsosTxt.Size = New System.Drawing.Size(300, 20)
        Me.PrefixosAvulsosTxt.TabIndex = 1
        '
        'GravarValoresAvulsosBtn
        '
        Me.GravarValoresAvulsosBtn.Location = New System.Drawing.Point(176, 150)
        Me.GravarValoresAvulsosBtn.Name = "GravarValoresAvulsosBtn"
        Me.GravarValoresAvulsosBtn.Size = New System.Drawing.Size(204, 23)
        Me.GravarValoresAvulsosBtn.TabIndex = 14
        Me.GravarValoresAvulsosBtn.Text = "&5-Gravar valores avulsos (prévios)"
        Me.GravarValoresAvulsosBtn.UseVisualStyleBackColor = True
        '
        'DescricaoAvulsaTxt
        '
        Me.DescricaoAvulsaTxt.Location = New System.Drawing.Point(80, 124)
        Me.DescricaoAvulsaTxt.MaxLength = 100
        Me.DescricaoAvulsaTxt.Name = "DescricaoAvulsaTxt"
        Me.DescricaoAvulsaTxt.Size = New System.Drawing.Size(300, 20)
        Me.DescricaoAvulsaTxt.TabIndex = 13
        '
        'ParcelaAvulsaTxt
        '
        Me.ParcelaAvulsaTxt.Location = New System.Drawing.Point(80, 98)
        Me.ParcelaAvulsaTxt.MaxLength = 5
        Me.ParcelaAvulsaTxt.Name = "ParcelaAvulsaTxt"
        Me.ParcelaAvulsaTxt.Size = New System.Drawing.Size(90, 20)
        Me.ParcelaAvulsaTxt.TabIndex = 9
        '
        'ValorAvulsoTxt
        '
        Me.ValorAvulsoTxt.Location = New System.Drawing.Point(290, 72)
        Me.ValorAvulsoTxt.MaxLength = 10
        Me.ValorAvulsoTxt.Name = "ValorAvulsoTxt"
        Me.ValorAvulsoTxt.Size = New System.Drawing.Size(90, 20)
        Me.ValorAvulsoTxt.TabIndex = 7
        '
        'VencimentoAvulsoPkr
        '
        Me.VencimentoAvulsoPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.VencimentoAvulsoPkr.Location = New System.Drawing.Point(80, 182)
        Me.VencimentoAvulsoPkr.Name = "VencimentoAvulsoPkr"
        Me.VencimentoAvulsoPkr.Size = New System.Drawing.Size(90, 20)
        Me.VencimentoAvulsoPkr.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 127)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "Descrição:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(28, 101)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Parcela:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(250, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 13)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "Valor:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 184)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Vencimento:"
        '
        'DvwMensalidade
        '
        Me.DvwMensalidade.AllowUserToOrderColumns = True
        Me.DvwMensalidade.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwMensalidade.Location = New System.Drawing.Point(23, 48)
        Me.DvwMensalidade.Name = "DvwMensalidade"
        Me.DvwMensalidade.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DvwMensalidade.Size = New System.Drawing.Size(56, 18)
        Me.DvwMensalidade.TabIndex = 44
        '
        'AvulsoMensalBtn
        '
        Me.AvulsoMensalBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AvulsoMensalBtn.Location = New System.Drawing.Point(336, 514)
        Me.AvulsoMensalBtn.Name = "AvulsoMensalBtn"
        Me.AvulsoMensalBtn.Size = New System.Drawing.Size(56, 23)
        Me.AvulsoMensalBtn.TabIndex = 3
        Me.AvulsoMensalBtn.UseVisualStyleBackColor = True
        '
        'MensalChk
        '
        Me.MensalChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MensalChk.AutoSize = True
        Me.MensalChk.Location = New System.Drawing.Point(471, 545)
        Me.MensalChk.Name = "MensalChk"
        Me.MensalChk.Size = New System.Drawing.Size(59, 17)
        Me.MensalChk.TabIndex = 20
        Me.MensalChk.Text = "mensal"
        Me.MensalChk.UseVisualStyleBackColor = True
        '
        'QuinzenalChk
        '
        Me.QuinzenalChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QuinzenalChk.AutoSize = True
        Me.QuinzenalChk.Location = New System.Drawing.Point(536, 545)
        Me.QuinzenalChk.Name = "QuinzenalChk"
        Me.QuinzenalChk.Size = New System.Drawing.Size(71, 17)
        Me.QuinzenalChk.TabIndex = 21
        Me.QuinzenalChk.Text = "quinzenal"
        Me.QuinzenalChk.UseVisualStyleBackColor = True
        '
        'SemanalChk
        '
        Me.SemanalChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SemanalChk.AutoSize = True
        Me.SemanalChk.Location = New System.Drawing.Point(613, 545)
        Me.SemanalChk.Name = "SemanalChk"
        Me.SemanalChk.Size = New System.Drawing.Size(65, 17)
        Me.SemanalChk.TabIndex = 22
        Me.SemanalChk.Text = "semanal"
        Me.SemanalChk.UseVisualStyleBackColor = True
        '
        'PeriodoLbl
        '
        Me.PeriodoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodoLbl.AutoSize = True
        Me.PeriodoLbl.Location = New System.Drawing.Point(417, 546)
        Me.PeriodoLbl.Name = "PeriodoLbl"
        Me.PeriodoLbl.Size = New System.Drawing.Size(48, 13)
        Me.PeriodoLbl.TabIndex = 19
        Me.PeriodoLbl.Text = "Período:"
        '
        'TabelaMensalidadeLbl
        '
        Me.TabelaMensalidadeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabelaMensalidadeLbl.AutoSize = True
        Me.TabelaMensalidadeLbl.Location = New System.Drawing.Point(684, 546)
        Me.TabelaMensalidadeLbl.Name = "TabelaMensalidadeLbl"
        Me.TabelaMensalidadeLbl.Size = New System.Drawing.Size(43, 13)
        Me.TabelaMensalidadeLbl.TabIndex = 23
        Me.TabelaMensalidadeLbl.Text = "Tabela:"
        '
        'TabelaMensalidadeCbx
        '
        Me.TabelaMensalidadeCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabelaMensalidadeCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TabelaMensalidadeCbx.FormattingEnabled = True
        Me.TabelaMensalidadeCbx.Location = New System.Drawing.Point(733, 543)
        Me.TabelaMensalidadeCbx.Name = "TabelaMensalidadeCbx"
        Me.TabelaMensalidadeCbx.Size = New System.Drawing.Size(127, 21)
        Me.TabelaMensalidadeCbx.TabIndex = 24
        '
        'ImprimirBoletosBtn
        '
        Me.ImprimirBoletosBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImprimirBoletosBtn.Location = New System.Drawing.Point(417, 514)
        Me.ImprimirBoletosBtn.Name = "ImprimirBoletosBtn"
        Me.ImprimirBoletosBtn.Size = New System.Drawing.Size(131, 23)
        Me.ImprimirBoletosBtn.TabIndex = 16
        Me.ImprimirBoletosBtn.Text = "&7-Imprimir boletos"
        Me.ImprimirBoletosBtn.UseVisualStyleBackColor = True
        '
        'GerarMensalidadesRdb
        '
        Me.GerarMensalidadesRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GerarMensalidadesRdb.AutoSize = True
        Me.GerarMensalidadesRdb.Location = New System.Drawing.Point(66, 515)
        Me.GerarMensalidadesRdb.Name = "GerarMensalidadesRdb"
        Me.GerarMensalidadesRdb.Size = New System.Drawing.Size(89, 17)
        Me.GerarMensalidadesRdb.TabIndex = 1
        Me.GerarMensalidadesRdb.TabStop = True
        Me.GerarMensalidadesRdb.Text = "mensalidades"
        Me.GerarMensalidadesRdb.UseVisualStyleBackColor = True
        '
        'GerarDebitosAvulsosRdb
        '
        Me.GerarDebitosAvulsosRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GerarDebitosAvulsosRdb.AutoSize = True
        Me.GerarDebitosAvulsosRdb.Location = New System.Drawing.Point(161, 515)
        Me.GerarDebitosAvulsosRdb.Name = "GerarDebitosAvulsosRdb"
        Me.GerarDebitosAvulsosRdb.Size = New System.Drawing.Size(98, 17)
        Me.GerarDebitosAvulsosRdb.TabIndex = 2
        Me.GerarDebitosAvulsosRdb.TabStop = True
        Me.GerarDebitosAvulsosRdb.Text = "débitos avulsos"
        Me.GerarDebitosAvulsosRdb.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 517)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(36, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Gerar:"
        '
        'PeriodoDeLbl
        '
        Me.PeriodoDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodoDeLbl.AutoSize = True
        Me.PeriodoDeLbl.Location = New System.Drawing.Point(432, 486)
        Me.PeriodoDeLbl.Name = "PeriodoDeLbl"
        Me.PeriodoDeLbl.Size = New System.Drawing.Size(175, 13)
        Me.PeriodoDeLbl.TabIndex = 9
        Me.PeriodoDeLbl.Text = "Período de referência mensalidade:"
        '
        'PeriodoDePkr
        '
        Me.PeriodoDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodoDePkr.CustomFormat = ""
        Me.PeriodoDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PeriodoDePkr.Location = New System.Drawing.Point(613, 484)
        Me.PeriodoDePkr.Name = "PeriodoDePkr"
        Me.PeriodoDePkr.Size = New System.Drawing.Size(95, 20)
        Me.PeriodoDePkr.TabIndex = 10
        '
        'PeriodoAteLbl
        '
        Me.PeriodoAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodoAteLbl.AutoSize = True
        Me.PeriodoAteLbl.Location = New System.Drawing.Point(714, 486)
        Me.PeriodoAteLbl.Name = "PeriodoAteLbl"
        Me.PeriodoAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.PeriodoAteLbl.TabIndex = 11
        Me.PeriodoAteLbl.Text = "a"
        '
        'PeriodoAtePkr
        '
        Me.PeriodoAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PeriodoAtePkr.CustomFormat = ""
        Me.PeriodoAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.PeriodoAtePkr.Location = New System.Drawing.Point(733, 484)
        Me.PeriodoAtePkr.Name = "PeriodoAtePkr"
        Me.PeriodoAtePkr.Size = New System.Drawing.Size(95, 20)
        Me.PeriodoAtePkr.TabIndex = 12
        '
        'CompetenciaPkr
        '
        Me.CompetenciaPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CompetenciaPkr.CustomFormat = "dd/MM/yyyy"
        Me.CompetenciaPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.CompetenciaPkr.Location = New System.Drawing.Point(901, 484)
        Me.CompetenciaPkr.Name = "CompetenciaPkr"
        Me.CompetenciaPkr.Size = New System.Drawing.Size(95, 20)
        Me.CompetenciaPkr.TabIndex = 15
        '
        'CompetenciaLbl
        '
        Me.CompetenciaLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CompetenciaLbl.AutoSize = True
        Me.CompetenciaLbl.Location = New System.Drawing.Point(849, 486)
        Me.CompetenciaLbl.Name = "CompetenciaLbl"
        Me.CompetenciaLbl.Size = New System.Drawing.Size(46, 13)
        Me.CompetenciaLbl.TabIndex = 14
        Me.CompetenciaLbl.Text = "Compet:"
        '
        'ContaCbx
        '
        Me.ContaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ContaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ContaCbx.FormattingEnabled = True
        Me.ContaCbx.Location = New System.Drawing.Point(193, 543)
        Me.ContaCbx.Name = "ContaCbx"
        Me.ContaCbx.Size = New System.Drawing.Size(199, 21)
        Me.ContaCbx.TabIndex = 7
        '
        'FRMDBTI1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 601)
        Me.Controls.Add(Me.DvwMensalidade)
        Me.Controls.Add(Me.ContaCbx)
        Me.Controls.Add(Me.CompetenciaPkr)
        Me.Controls.Add(Me.CompetenciaLbl)
        Me.Controls.Add(Me.PeriodoAtePkr)
        Me.Controls.Add(Me.PeriodoAteLbl)
        Me.Controls.Add(Me.PeriodoDePkr)
        Me.Controls.Add(Me.PeriodoDeLbl)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.GerarDebitosAvulsosRdb)
        Me.Controls.Add(Me.GerarMensalidadesRdb)
        Me.Controls.Add(Me.ImprimirBoletosBtn)
        Me.Controls.Add(Me.TabelaMensalidadeLbl)
        Me.Controls.Add(Me.TabelaMensalidadeCbx)
        Me.Controls.Add(Me.PeriodoLbl)
        Me.Controls.Add(Me.SemanalChk)
        Me.Controls.Add(Me.QuinzenalChk)
        Me.Controls.Add(Me.MensalChk)
        Me.Controls.Add(Me.AvulsoMensalBtn)
        Me.Controls.Add(Me.DiasTxt)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.VenctoMensalidadePkr)
        Me.Controls.Add(Me.ErrosTxt)
        Me.Controls.Add(Me.Pgb)
        Me.Controls.Add(Me.GerarMensalidadesBtn)
        Me.Controls.Add(Me.MotoristasTxt)
        Me.Controls.Add(Me.LancamentosTxt)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.TodosBtn)
        Me.Controls.Add(Me.AtualizarLancamentosBtn)
        Me.Controls.Add(Me.PrevisaoTxt)
        Me.Controls.Add(Me.PrecosTxt)
        Me.Controls.Add(Me.EmpresaLbl)
        Me.Controls.Add(Me.DvwPrecos)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwMotoristas)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.PrefixosTxt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.DebitoAvulsoGbx)
        Me.Name = "FRMDBTI1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRMDBTI1 - Gerar boletos mensalidades"
        CType(Me.DvwMotoristas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwPrecos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DebitoAvulsoGbx.ResumeLayout(False)
        Me.DebitoAvulsoGbx.PerformLayout()
        CType(Me.DvwMensalidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
