Partial Class FRMLDPI4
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.DvwContas = New System.Windows.Forms.DataGridView()
        Me.DvwLancamentos = New System.Windows.Forms.DataGridView()
        Me.DvwGrupos = New System.Windows.Forms.DataGridView()
        Me.ImportarBtn = New System.Windows.Forms.Button()
        Me.Ofd = New System.Windows.Forms.OpenFileDialog()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.FecharLbl = New System.Windows.Forms.Label()
        Me.FecharPkr = New System.Windows.Forms.DateTimePicker()
        Me.DvwSintetico = New System.Windows.Forms.DataGridView()
        Me.EmpresasCbx = New System.Windows.Forms.ComboBox()
        Me.ImprimirBtn = New System.Windows.Forms.Button()
        Me.AnaliticoBtn = New System.Windows.Forms.Button()
        Me.DvwAnalitico = New System.Windows.Forms.DataGridView()
        Me.DataAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.FechamentoBtn = New System.Windows.Forms.Button()
        Me.DetalharSomenteUltimoFechamentoChk = New System.Windows.Forms.CheckBox()
        Me.AdmChk = New System.Windows.Forms.CheckBox()
        Me.DvwExtrato = New System.Windows.Forms.DataGridView()
        Me.ExtratoBtn = New System.Windows.Forms.Button()
        Me.SinteticoBtn = New System.Windows.Forms.Button()
        Me.DvwFavorecido = New System.Windows.Forms.DataGridView()
        Me.DataDePkr = New System.Windows.Forms.DateTimePicker()
        Me.DataAteLbl = New System.Windows.Forms.Label()
        Me.DataDeLbl = New System.Windows.Forms.Label()
        Me.FavorecidoLbl = New System.Windows.Forms.Label()
        Me.FavorecidoTxt = New System.Windows.Forms.TextBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.NrFechamentoCbx = New System.Windows.Forms.ComboBox()
        Me.FechamentoPrevioChk = New System.Windows.Forms.CheckBox()
        Me.ClassificarPnl = New System.Windows.Forms.Panel()
        Me.ClassificadosRdb = New System.Windows.Forms.RadioButton()
        Me.ClassificarRdb = New System.Windows.Forms.RadioButton()
        Me.TodosRdb = New System.Windows.Forms.RadioButton()
        Me.EmpresasFavorecidosGbx = New System.Windows.Forms.Panel()
        Me.ContasFavorecidosLbl = New System.Windows.Forms.Label()
        Me.FavorecidosRdb = New System.Windows.Forms.RadioButton()
        Me.EmpresasRdb = New System.Windows.Forms.RadioButton()
        Me.IncluirNoFechamentoBtn = New System.Windows.Forms.Button()
        Me.RetirarDoFechamentoBtn = New System.Windows.Forms.Button()
        Me.ExcluirLancamentoBtn = New System.Windows.Forms.Button()
        CType(Me.DvwContas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwGrupos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwSintetico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwAnalitico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwExtrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwFavorecido, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ClassificarPnl.SuspendLayout()
        Me.EmpresasFavorecidosGbx.SuspendLayout()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(942, 576)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(50, 23)
        Me.SairBtn.TabIndex = 33
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'DvwContas
        '
        Me.DvwContas.AllowUserToOrderColumns = True
        Me.DvwContas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwContas.Location = New System.Drawing.Point(12, 12)
        Me.DvwContas.Name = "DvwContas"
        Me.DvwContas.Size = New System.Drawing.Size(350, 276)
        Me.DvwContas.TabIndex = 0
        '
        'DvwLancamentos
        '
        Me.DvwLancamentos.AllowUserToOrderColumns = True
        Me.DvwLancamentos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwLancamentos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwLancamentos.Location = New System.Drawing.Point(368, 12)
        Me.DvwLancamentos.Name = "DvwLancamentos"
        Me.DvwLancamentos.Size = New System.Drawing.Size(624, 503)
        Me.DvwLancamentos.TabIndex = 1
        '
        'DvwGrupos
        '
        Me.DvwGrupos.AllowUserToOrderColumns = True
        Me.DvwGrupos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwGrupos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwGrupos.Location = New System.Drawing.Point(12, 294)
        Me.DvwGrupos.Name = "DvwGrupos"
        Me.DvwGrupos.Size = New System.Drawing.Size(350, 137)
        Me.DvwGrupos.TabIndex = 2
        '
        'ImportarBtn
        '
        Me.ImportarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportarBtn.Location = New System.Drawing.Point(494, 576)
        Me.ImportarBtn.Name = "ImportarBtn"
        Me.ImportarBtn.Size = New System.Drawing.Size(120, 23)
        Me.ImportarBtn.TabIndex = 28
        Me.ImportarBtn.Text = "&Importar DEMREC"
        Me.ImportarBtn.UseVisualStyleBackColor = True
        Me.ImportarBtn.Visible = False
        '
        'Ofd
        '
        Me.Ofd.Title = "Selecione o arquivo a ser importado"
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Enabled = False
        Me.StatusTxt.Location = New System.Drawing.Point(368, 521)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(624, 20)
        Me.StatusTxt.TabIndex = 20
        Me.StatusTxt.Visible = False
        '
        'FecharLbl
        '
        Me.FecharLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FecharLbl.AutoSize = True
        Me.FecharLbl.Location = New System.Drawing.Point(129, 581)
        Me.FecharLbl.Name = "FecharLbl"
        Me.FecharLbl.Size = New System.Drawing.Size(43, 13)
        Me.FecharLbl.TabIndex = 24
        Me.FecharLbl.Text = "Fechar:"
        '
        'FecharPkr
        '
        Me.FecharPkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FecharPkr.CustomFormat = ""
        Me.FecharPkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.FecharPkr.Location = New System.Drawing.Point(178, 578)
        Me.FecharPkr.Name = "FecharPkr"
        Me.FecharPkr.Size = New System.Drawing.Size(103, 20)
        Me.FecharPkr.TabIndex = 25
        '
        'DvwSintetico
        '
        Me.DvwSintetico.AllowUserToOrderColumns = True
        Me.DvwSintetico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwSintetico.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwSintetico.Location = New System.Drawing.Point(22, 306)
        Me.DvwSintetico.Name = "DvwSintetico"
        Me.DvwSintetico.Size = New System.Drawing.Size(60, 60)
        Me.DvwSintetico.TabIndex = 3
        '
        'EmpresasCbx
        '
        Me.EmpresasCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmpresasCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresasCbx.FormattingEnabled = True
        Me.EmpresasCbx.Location = New System.Drawing.Point(12, 549)
        Me.EmpresasCbx.Name = "EmpresasCbx"
        Me.EmpresasCbx.Size = New System.Drawing.Size(350, 21)
        Me.EmpresasCbx.TabIndex = 19
        '
        'ImprimirBtn
        '
        Me.ImprimirBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImprimirBtn.Location = New System.Drawing.Point(886, 576)
        Me.ImprimirBtn.Name = "ImprimirBtn"
        Me.ImprimirBtn.Size = New System.Drawing.Size(50, 23)
        Me.ImprimirBtn.TabIndex = 32
        Me.ImprimirBtn.Text = "Imprimir"
        Me.ImprimirBtn.UseVisualStyleBackColor = True
        '
        'AnaliticoBtn
        '
        Me.AnaliticoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnaliticoBtn.Location = New System.Drawing.Point(734, 576)
        Me.AnaliticoBtn.Name = "AnaliticoBtn"
        Me.AnaliticoBtn.Size = New System.Drawing.Size(90, 23)
        Me.AnaliticoBtn.TabIndex = 30
        Me.AnaliticoBtn.Text = "Analítico/ADM"
        Me.AnaliticoBtn.UseVisualStyleBackColor = True
        '
        'DvwAnalitico
        '
        Me.DvwAnalitico.AllowUserToOrderColumns = True
        Me.DvwAnalitico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwAnalitico.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwAnalitico.Location = New System.Drawing.Point(154, 306)
        Me.DvwAnalitico.Name = "DvwAnalitico"
        Me.DvwAnalitico.Size = New System.Drawing.Size(60, 60)
        Me.DvwAnalitico.TabIndex = 5
        '
        'DataAtePkr
        '
        Me.DataAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataAtePkr.Location = New System.Drawing.Point(259, 495)
        Me.DataAtePkr.Name = "DataAtePkr"
        Me.DataAtePkr.Size = New System.Drawing.Size(103, 20)
        Me.DataAtePkr.TabIndex = 12
        '
        'FechamentoBtn
        '
        Me.FechamentoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FechamentoBtn.Location = New System.Drawing.Point(287, 576)
        Me.FechamentoBtn.Name = "FechamentoBtn"
        Me.FechamentoBtn.Size = New System.Drawing.Size(75, 23)
        Me.FechamentoBtn.TabIndex = 26
        Me.FechamentoBtn.Text = "Fechamento"
        Me.FechamentoBtn.UseVisualStyleBackColor = True
        '
        'DetalharSomenteUltimoFechamentoChk
        '
        Me.DetalharSomenteUltimoFechamentoChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DetalharSomenteUltimoFechamentoChk.AutoSize = True
        Me.DetalharSomenteUltimoFechamentoChk.Location = New System.Drawing.Point(734, 551)
        Me.DetalharSomenteUltimoFechamentoChk.Name = "DetalharSomenteUltimoFechamentoChk"
        Me.DetalharSomenteUltimoFechamentoChk.Size = New System.Drawing.Size(178, 17)
        Me.DetalharSomenteUltimoFechamentoChk.TabIndex = 21
        Me.DetalharSomenteUltimoFechamentoChk.Text = "Detalhar só o último fechamento"
        Me.DetalharSomenteUltimoFechamentoChk.UseVisualStyleBackColor = True
        '
        'AdmChk
        '
        Me.AdmChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdmChk.AutoSize = True
        Me.AdmChk.Location = New System.Drawing.Point(942, 551)
        Me.AdmChk.Name = "AdmChk"
        Me.AdmChk.Size = New System.Drawing.Size(50, 17)
        Me.AdmChk.TabIndex = 22
        Me.AdmChk.Text = "ADM"
        Me.AdmChk.UseVisualStyleBackColor = True
        '
        'DvwExtrato
        '
        Me.DvwExtrato.AllowUserToOrderColumns = True
        Me.DvwExtrato.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwExtrato.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwExtrato.Location = New System.Drawing.Point(88, 306)
        Me.DvwExtrato.Name = "DvwExtrato"
        Me.DvwExtrato.Size = New System.Drawing.Size(60, 60)
        Me.DvwExtrato.TabIndex = 4
        '
        'ExtratoBtn
        '
        Me.ExtratoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExtratoBtn.Location = New System.Drawing.Point(830, 576)
        Me.ExtratoBtn.Name = "ExtratoBtn"
        Me.ExtratoBtn.Size = New System.Drawing.Size(50, 23)
        Me.ExtratoBtn.TabIndex = 31
        Me.ExtratoBtn.Text = "Extrato"
        Me.ExtratoBtn.UseVisualStyleBackColor = True
        '
        'SinteticoBtn
        '
        Me.SinteticoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SinteticoBtn.Location = New System.Drawing.Point(620, 576)
        Me.SinteticoBtn.Name = "SinteticoBtn"
        Me.SinteticoBtn.Size = New System.Drawing.Size(108, 23)
        Me.SinteticoBtn.TabIndex = 29
        Me.SinteticoBtn.Text = "Sintético"
        Me.SinteticoBtn.UseVisualStyleBackColor = True
        '
        'DvwFavorecido
        '
        Me.DvwFavorecido.AllowUserToOrderColumns = True
        Me.DvwFavorecido.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwFavorecido.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwFavorecido.Location = New System.Drawing.Point(220, 306)
        Me.DvwFavorecido.Name = "DvwFavorecido"
        Me.DvwFavorecido.Size = New System.Drawing.Size(60, 60)
        Me.DvwFavorecido.TabIndex = 6
        '
        'DataDePkr
        '
        Me.DataDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataDePkr.Location = New System.Drawing.Point(131, 495)
        Me.DataDePkr.Name = "DataDePkr"
        Me.DataDePkr.Size = New System.Drawing.Size(103, 20)
        Me.DataDePkr.TabIndex = 10
        '
        'DataAteLbl
        '
        Me.DataAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataAteLbl.AutoSize = True
        Me.DataAteLbl.Location = New System.Drawing.Point(240, 497)
        Me.DataAteLbl.Name = "DataAteLbl"
        Me.DataAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.DataAteLbl.TabIndex = 11
        Me.DataAteLbl.Text = "a"
        '
        'DataDeLbl
        '
        Me.DataDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DataDeLbl.AutoSize = True
        Me.DataDeLbl.BackColor = System.Drawing.Color.Yellow
        Me.DataDeLbl.Location = New System.Drawing.Point(12, 497)
        Me.DataDeLbl.Name = "DataDeLbl"
        Me.DataDeLbl.Size = New System.Drawing.Size(102, 13)
        Me.DataDeLbl.TabIndex = 9
        Me.DataDeLbl.Text = "Período a pesquisar"
        '
        'FavorecidoLbl
        '
        Me.FavorecidoLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FavorecidoLbl.AutoSize = True
        Me.FavorecidoLbl.Location = New System.Drawing.Point(12, 526)
        Me.FavorecidoLbl.Name = "FavorecidoLbl"
        Me.FavorecidoLbl.Size = New System.Drawing.Size(63, 13)
        Me.FavorecidoLbl.TabIndex = 13
        Me.FavorecidoLbl.Text = "Favorecido:"
        '
        'FavorecidoTxt
        '
        Me.FavorecidoTxt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FavorecidoTxt.Location = New System.Drawing.Point(81, 523)
        Me.FavorecidoTxt.MaxLength = 100
        Me.FavorecidoTxt.Name = "FavorecidoTxt"
        Me.FavorecidoTxt.Size = New System.Drawing.Size(205, 20)
        Me.FavorecidoTxt.TabIndex = 14
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(292, 521)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(70, 23)
        Me.PesquisarBtn.TabIndex = 15
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'NrFechamentoCbx
        '
        Me.NrFechamentoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.NrFechamentoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NrFechamentoCbx.FormattingEnabled = True
        Me.NrFechamentoCbx.Location = New System.Drawing.Point(12, 578)
        Me.NrFechamentoCbx.Name = "NrFechamentoCbx"
        Me.NrFechamentoCbx.Size = New System.Drawing.Size(111, 21)
        Me.NrFechamentoCbx.TabIndex = 23
        '
        'FechamentoPrevioChk
        '
        Me.FechamentoPrevioChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FechamentoPrevioChk.AutoSize = True
        Me.FechamentoPrevioChk.Location = New System.Drawing.Point(368, 580)
        Me.FechamentoPrevioChk.Name = "FechamentoPrevioChk"
        Me.FechamentoPrevioChk.Size = New System.Drawing.Size(86, 17)
        Me.FechamentoPrevioChk.TabIndex = 27
        Me.FechamentoPrevioChk.Text = "FECH prévio"
        Me.FechamentoPrevioChk.UseVisualStyleBackColor = True
        '
        'ClassificarPnl
        '
        Me.ClassificarPnl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ClassificarPnl.Controls.Add(Me.ClassificadosRdb)
        Me.ClassificarPnl.Controls.Add(Me.ClassificarRdb)
        Me.ClassificarPnl.Controls.Add(Me.TodosRdb)
        Me.ClassificarPnl.Location = New System.Drawing.Point(12, 466)
        Me.ClassificarPnl.Name = "ClassificarPnl"
        Me.ClassificarPnl.Size = New System.Drawing.Size(350, 23)
        Me.ClassificarPnl.TabIndex = 8
        '
        'ClassificadosRdb
        '
        Me.ClassificadosRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ClassificadosRdb.AutoSize = True
        Me.ClassificadosRdb.Location = New System.Drawing.Point(247, 3)
        Me.ClassificadosRdb.Name = "ClassificadosRdb"
        Me.ClassificadosRdb.Size = New System.Drawing.Size(85, 17)
        Me.ClassificadosRdb.TabIndex = 2
        Me.ClassificadosRdb.TabStop = True
        Me.ClassificadosRdb.Text = "classificados"
        Me.ClassificadosRdb.UseVisualStyleBackColor = True
        '
        'ClassificarRdb
        '
        Me.ClassificarRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ClassificarRdb.AutoSize = True
        Me.ClassificarRdb.Location = New System.Drawing.Point(119, 3)
        Me.ClassificarRdb.Name = "ClassificarRdb"
        Me.ClassificarRdb.Size = New System.Drawing.Size(80, 17)
        Me.ClassificarRdb.TabIndex = 1
        Me.ClassificarRdb.TabStop = True
        Me.ClassificarRdb.Text = "a classificar"
        Me.ClassificarRdb.UseVisualStyleBackColor = True
        '
        'TodosRdb
        '
        Me.TodosRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TodosRdb.AutoSize = True
        Me.TodosRdb.Location = New System.Drawing.Point(3, 3)
        Me.TodosRdb.Name = "TodosRdb"
        Me.TodosRdb.Size = New System.Drawing.Size(51, 17)
        Me.TodosRdb.TabIndex = 0
        Me.TodosRdb.TabStop = True
        Me.TodosRdb.Text = "todos"
        Me.TodosRdb.UseVisualStyleBackColor = True
        '
        'EmpresasFavorecidosGbx
        '
        Me.EmpresasFavorecidosGbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmpresasFavorecidosGbx.Controls.Add(Me.ContasFavorecidosLbl)
        Me.EmpresasFavorecidosGbx.Controls.Add(Me.FavorecidosRdb)
        Me.EmpresasFavorecidosGbx.Controls.Add(Me.EmpresasRdb)
        Me.EmpresasFavorecidosGbx.Location = New System.Drawing.Point(12, 437)
        Me.EmpresasFavorecidosGbx.Name = "EmpresasFavorecidosGbx"
        Me.EmpresasFavorecidosGbx.Size = New System.Drawing.Size(350, 23)
        Me.EmpresasFavorecidosGbx.TabIndex = 7
        '
        'ContasFavorecidosLbl
        '
        Me.ContasFavorecidosLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ContasFavorecidosLbl.AutoSize = True
        Me.ContasFavorecidosLbl.Location = New System.Drawing.Point(3, 5)
        Me.ContasFavorecidosLbl.Name = "ContasFavorecidosLbl"
        Me.ContasFavorecidosLbl.Size = New System.Drawing.Size(108, 13)
        Me.ContasFavorecidosLbl.TabIndex = 0
        Me.ContasFavorecidosLbl.Text = "Pesquisar lançtos por"
        '
        'FavorecidosRdb
        '
        Me.FavorecidosRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.FavorecidosRdb.AutoSize = True
        Me.FavorecidosRdb.Location = New System.Drawing.Point(247, 3)
        Me.FavorecidosRdb.Name = "FavorecidosRdb"
        Me.FavorecidosRdb.Size = New System.Drawing.Size(80, 17)
        Me.FavorecidosRdb.TabIndex = 2
        Me.FavorecidosRdb.TabStop = True
        Me.FavorecidosRdb.Text = "favorecidos"
        Me.FavorecidosRdb.UseVisualStyleBackColor = True
        '
        'EmpresasRdb
        '
        Me.EmpresasRdb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.EmpresasRdb.AutoSize = True
        Me.EmpresasRdb.Location = New System.Drawing.Point(119, 3)
        Me.EmpresasRdb.Name = "EmpresasRdb"
        Me.EmpresasRdb.Size = New System.Drawing.Size(70, 17)
        Me.EmpresasRdb.TabIndex = 1
        Me.EmpresasRdb.TabStop = True
        Me.EmpresasRdb.Text = "empresas"
        Me.EmpresasRdb.UseVisualStyleBackColor = True
        '
        'IncluirNoFechamentoBtn
        '
        Me.IncluirNoFechamentoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IncluirNoFechamentoBtn.Location = New System.Drawing.Point(368, 547)
        Me.IncluirNoFechamentoBtn.Name = "IncluirNoFechamentoBtn"
        Me.IncluirNoFechamentoBtn.Size = New System.Drawing.Size(120, 23)
        Me.IncluirNoFechamentoBtn.TabIndex = 16
        Me.IncluirNoFechamentoBtn.Text = "Incluir no fechamento"
        Me.IncluirNoFechamentoBtn.UseVisualStyleBackColor = True
        '
        'RetirarDoFechamentoBtn
        '
        Me.RetirarDoFechamentoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetirarDoFechamentoBtn.Location = New System.Drawing.Point(494, 547)
        Me.RetirarDoFechamentoBtn.Name = "RetirarDoFechamentoBtn"
        Me.RetirarDoFechamentoBtn.Size = New System.Drawing.Size(120, 23)
        Me.RetirarDoFechamentoBtn.TabIndex = 17
        Me.RetirarDoFechamentoBtn.Text = "Retirar do fechamento"
        Me.RetirarDoFechamentoBtn.UseVisualStyleBackColor = True
        '
        'ExcluirLancamentoBtn
        '
        Me.ExcluirLancamentoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExcluirLancamentoBtn.Location = New System.Drawing.Point(620, 547)
        Me.ExcluirLancamentoBtn.Name = "ExcluirLancamentoBtn"
        Me.ExcluirLancamentoBtn.Size = New System.Drawing.Size(108, 23)
        Me.ExcluirLancamentoBtn.TabIndex = 18
        Me.ExcluirLancamentoBtn.Text = "Excluir lançamento"
        Me.ExcluirLancamentoBtn.UseVisualStyleBackColor = True
        '
        'FRMLDPI4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 611)
        Me.Controls.Add(Me.ExcluirLancamentoBtn)
        Me.Controls.Add(Me.RetirarDoFechamentoBtn)
        Me.Controls.Add(Me.IncluirNoFechamentoBtn)
        Me.Controls.Add(Me.EmpresasFavorecidosGbx)
        Me.Controls.Add(Me.ClassificarPnl)
        Me.Controls.Add(Me.FechamentoPrevioChk)
        Me.Controls.Add(Me.NrFechamentoCbx)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.FavorecidoTxt)
        Me.Controls.Add(Me.FavorecidoLbl)
        Me.Controls.Add(Me.DataDeLbl)
        Me.Controls.Add(Me.DataAteLbl)
        Me.Controls.Add(Me.DataDePkr)
        Me.Controls.Add(Me.DvwFavorecido)
        Me.Controls.Add(Me.SinteticoBtn)
        Me.Controls.Add(Me.ExtratoBtn)
        Me.Controls.Add(Me.DvwExtrato)
        Me.Controls.Add(Me.AdmChk)
        Me.Controls.Add(Me.DetalharSomenteUltimoFechamentoChk)
        Me.Controls.Add(Me.FechamentoBtn)
        Me.Controls.Add(Me.DataAtePkr)
        Me.Controls.Add(Me.AnaliticoBtn)
        Me.Controls.Add(Me.ImprimirBtn)
        Me.Controls.Add(Me.EmpresasCbx)
        Me.Controls.Add(Me.DvwSintetico)
        Me.Controls.Add(Me.FecharPkr)
        Me.Controls.Add(Me.FecharLbl)
        Me.Controls.Add(Me.ImportarBtn)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DvwLancamentos)
        Me.Controls.Add(Me.DvwContas)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.DvwAnalitico)
        Me.Controls.Add(Me.DvwGrupos)
        Me.Name = "FRMLDPI4"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FRMLDPI4"
        CType(Me.DvwContas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwLancamentos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwGrupos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwSintetico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwAnalitico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwExtrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwFavorecido, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ClassificarPnl.ResumeLayout(False)
        Me.ClassificarPnl.PerformLayout()
        Me.EmpresasFavorecidosGbx.ResumeLayout(False)
        Me.EmpresasFavorecidosGbx.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SairBtn As Button
End Class
