Partial Class FRMCRFC1
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SairBtn = New System.Windows.Forms.Button()
        Me.DvwResumo = New System.Windows.Forms.DataGridView()
        Me.DvwQrus = New System.Windows.Forms.DataGridView()
        Me.CampoCbx = New System.Windows.Forms.ComboBox()
        Me.PesquisarBtn = New System.Windows.Forms.Button()
        Me.DataDePkr = New System.Windows.Forms.DateTimePicker()
        Me.DataAtePkr = New System.Windows.Forms.DateTimePicker()
        Me.DataDeLbl = New System.Windows.Forms.Label()
        Me.DataAteLbl = New System.Windows.Forms.Label()
        Me.StatusTxt = New System.Windows.Forms.TextBox()
        Me.SituacaoCbx = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.EmpresaCbx = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.FormaPagtoCbx = New System.Windows.Forms.ComboBox()
        Me.DadosCorridaGbx = New System.Windows.Forms.GroupBox()
        Me.LiberarDepositoTxt = New System.Windows.Forms.TextBox()
        Me.DepositoLbl = New System.Windows.Forms.Label()
        Me.DepositoTxt = New System.Windows.Forms.TextBox()
        Me.NomePerfilTxt = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NomeDepositanteTxt = New System.Windows.Forms.TextBox()
        Me.DepositanteTxt = New System.Windows.Forms.TextBox()
        Me.DepositanteLbl = New System.Windows.Forms.Label()
        Me.NovoVrCorridaTxt = New System.Windows.Forms.TextBox()
        Me.NovoVrCorridaLbl = New System.Windows.Forms.Label()
        Me.NovoNomeTxt = New System.Windows.Forms.TextBox()
        Me.NovoNomeLbl = New System.Windows.Forms.Label()
        Me.NovoExtra1Txt = New System.Windows.Forms.TextBox()
        Me.NovoExtra1Lbl = New System.Windows.Forms.Label()
        Me.NovoExtra2Txt = New System.Windows.Forms.TextBox()
        Me.NovoExtra2Lbl = New System.Windows.Forms.Label()
        Me.NovoCcTxt = New System.Windows.Forms.TextBox()
        Me.NovoCcLbl = New System.Windows.Forms.Label()
        Me.NovoDestinoTxt = New System.Windows.Forms.TextBox()
        Me.NovoDestinoLbl = New System.Windows.Forms.Label()
        Me.NovaOrigemTxt = New System.Windows.Forms.TextBox()
        Me.NovaOrigemLbl = New System.Windows.Forms.Label()
        Me.NovoUsuarioTxt = New System.Windows.Forms.TextBox()
        Me.NovoUsuarioLbl = New System.Windows.Forms.Label()
        Me.NovaMatriculaTxt = New System.Windows.Forms.TextBox()
        Me.NovaMatriculaLbl = New System.Windows.Forms.Label()
        Me.NovoVoucherTxt = New System.Windows.Forms.TextBox()
        Me.NovoVoucherLbl = New System.Windows.Forms.Label()
        Me.AtualizarMatriculaChk = New System.Windows.Forms.CheckBox()
        Me.GravarBtn = New System.Windows.Forms.Button()
        Me.NovaFormaPagtoCbx = New System.Windows.Forms.ComboBox()
        Me.NovoContratoTxt = New System.Windows.Forms.TextBox()
        Me.NovoPrefixoTxt = New System.Windows.Forms.TextBox()
        Me.NovaFormaPagtoLbl = New System.Windows.Forms.Label()
        Me.NovoContratoLbl = New System.Windows.Forms.Label()
        Me.NovoPrefixoLbl = New System.Windows.Forms.Label()
        Me.DvwQrusComissionadas = New System.Windows.Forms.DataGridView()
        Me.QtaBtn = New System.Windows.Forms.Button()
        Me.BoletoPbx = New System.Windows.Forms.PictureBox()
        Me.PerfilChk = New System.Windows.Forms.CheckBox()
        Me.VisualizarVoucherChk = New System.Windows.Forms.CheckBox()
        Me.QrusSemValorChk = New System.Windows.Forms.CheckBox()
        Me.ComissionadasBtn = New System.Windows.Forms.Button()
        Me.QrusTxt = New System.Windows.Forms.TextBox()
        Me.CorridaBoletoIdLbl = New System.Windows.Forms.Label()
        Me.ReativarCorridaBtn = New System.Windows.Forms.Button()
        Me.ValoresQruBtn = New System.Windows.Forms.Button()
        Me.ValoresMotBtn = New System.Windows.Forms.Button()
        Me.QrusPorDepositoBtn = New System.Windows.Forms.Button()
        Me.DvwQrusDepositos = New System.Windows.Forms.DataGridView()
        Me.DvwResumoDepositos = New System.Windows.Forms.DataGridView()
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwQrus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DadosCorridaGbx.SuspendLayout()
        CType(Me.DvwQrusComissionadas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwQrusDepositos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DvwResumoDepositos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SairBtn
        '
        Me.SairBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SairBtn.Location = New System.Drawing.Point(981, 456)
        Me.SairBtn.Name = "SairBtn"
        Me.SairBtn.Size = New System.Drawing.Size(75, 23)
        Me.SairBtn.TabIndex = 20
        Me.SairBtn.Text = "&Sair"
        Me.SairBtn.UseVisualStyleBackColor = True
        '
        'DvwResumo
        '
        Me.DvwResumo.AllowUserToOrderColumns = True
        Me.DvwResumo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumo.Location = New System.Drawing.Point(320, 12)
        Me.DvwResumo.Name = "DvwResumo"
        Me.DvwResumo.Size = New System.Drawing.Size(50, 20)
        Me.DvwResumo.TabIndex = 34
        '
        'DvwQrus
        '
        Me.DvwQrus.AllowUserToOrderColumns = True
        Me.DvwQrus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwQrus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwQrus.Location = New System.Drawing.Point(320, 12)
        Me.DvwQrus.Name = "DvwQrus"
        Me.DvwQrus.Size = New System.Drawing.Size(736, 389)
        Me.DvwQrus.TabIndex = 1
        '
        'CampoCbx
        '
        Me.CampoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CampoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CampoCbx.FormattingEnabled = True
        Me.CampoCbx.Location = New System.Drawing.Point(485, 458)
        Me.CampoCbx.Name = "CampoCbx"
        Me.CampoCbx.Size = New System.Drawing.Size(75, 21)
        Me.CampoCbx.TabIndex = 11
        '
        'PesquisarBtn
        '
        Me.PesquisarBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PesquisarBtn.Location = New System.Drawing.Point(840, 456)
        Me.PesquisarBtn.Name = "PesquisarBtn"
        Me.PesquisarBtn.Size = New System.Drawing.Size(75, 23)
        Me.PesquisarBtn.TabIndex = 18
        Me.PesquisarBtn.Text = "&1-Pesquisar"
        Me.PesquisarBtn.UseVisualStyleBackColor = True
        '
        'DataDePkr
        '
        Me.DataDePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataDePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataDePkr.Location = New System.Drawing.Point(66, 459)
        Me.DataDePkr.Name = "DataDePkr"
        Me.DataDePkr.Size = New System.Drawing.Size(100, 20)
        Me.DataDePkr.TabIndex = 4
        '
        'DataAtePkr
        '
        Me.DataAtePkr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataAtePkr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DataAtePkr.Location = New System.Drawing.Point(191, 459)
        Me.DataAtePkr.Name = "DataAtePkr"
        Me.DataAtePkr.Size = New System.Drawing.Size(100, 20)
        Me.DataAtePkr.TabIndex = 6
        '
        'DataDeLbl
        '
        Me.DataDeLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataDeLbl.AutoSize = True
        Me.DataDeLbl.Location = New System.Drawing.Point(12, 461)
        Me.DataDeLbl.Name = "DataDeLbl"
        Me.DataDeLbl.Size = New System.Drawing.Size(48, 13)
        Me.DataDeLbl.TabIndex = 3
        Me.DataDeLbl.Text = "Período:"
        '
        'DataAteLbl
        '
        Me.DataAteLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataAteLbl.AutoSize = True
        Me.DataAteLbl.Location = New System.Drawing.Point(172, 461)
        Me.DataAteLbl.Name = "DataAteLbl"
        Me.DataAteLbl.Size = New System.Drawing.Size(13, 13)
        Me.DataAteLbl.TabIndex = 5
        Me.DataAteLbl.Text = "a"
        '
        'StatusTxt
        '
        Me.StatusTxt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatusTxt.Location = New System.Drawing.Point(12, 430)
        Me.StatusTxt.Name = "StatusTxt"
        Me.StatusTxt.Size = New System.Drawing.Size(310, 20)
        Me.StatusTxt.TabIndex = 2
        '
        'SituacaoCbx
        '
        Me.SituacaoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SituacaoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SituacaoCbx.FormattingEnabled = True
        Me.SituacaoCbx.Location = New System.Drawing.Point(724, 458)
        Me.SituacaoCbx.Name = "SituacaoCbx"
        Me.SituacaoCbx.Size = New System.Drawing.Size(110, 21)
        Me.SituacaoCbx.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(404, 433)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Empresa:"
        '
        'EmpresaCbx
        '
        Me.EmpresaCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EmpresaCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EmpresaCbx.FormattingEnabled = True
        Me.EmpresaCbx.Location = New System.Drawing.Point(404, 458)
        Me.EmpresaCbx.Name = "EmpresaCbx"
        Me.EmpresaCbx.Size = New System.Drawing.Size(75, 21)
        Me.EmpresaCbx.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(482, 433)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Pesquisar por:"
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(721, 433)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Situação:"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(563, 433)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Forma Pagamento:"
        '
        'FormaPagtoCbx
        '
        Me.FormaPagtoCbx.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormaPagtoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FormaPagtoCbx.FormattingEnabled = True
        Me.FormaPagtoCbx.Location = New System.Drawing.Point(566, 458)
        Me.FormaPagtoCbx.Name = "FormaPagtoCbx"
        Me.FormaPagtoCbx.Size = New System.Drawing.Size(152, 21)
        Me.FormaPagtoCbx.TabIndex = 13
        '
        'DadosCorridaGbx
        '
        Me.DadosCorridaGbx.Controls.Add(Me.LiberarDepositoTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.DepositoLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.DepositoTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NomePerfilTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.Label2)
        Me.DadosCorridaGbx.Controls.Add(Me.NomeDepositanteTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.DepositanteTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.DepositanteLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoVrCorridaTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoVrCorridaLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoNomeTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoNomeLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoExtra1Txt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoExtra1Lbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoExtra2Txt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoExtra2Lbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoCcTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoCcLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoDestinoTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoDestinoLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovaOrigemTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovaOrigemLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoUsuarioTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoUsuarioLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovaMatriculaTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovaMatriculaLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoVoucherTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoVoucherLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.AtualizarMatriculaChk)
        Me.DadosCorridaGbx.Controls.Add(Me.GravarBtn)
        Me.DadosCorridaGbx.Controls.Add(Me.NovaFormaPagtoCbx)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoContratoTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoPrefixoTxt)
        Me.DadosCorridaGbx.Controls.Add(Me.NovaFormaPagtoLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoContratoLbl)
        Me.DadosCorridaGbx.Controls.Add(Me.NovoPrefixoLbl)
        Me.DadosCorridaGbx.Location = New System.Drawing.Point(12, 12)
        Me.DadosCorridaGbx.Name = "DadosCorridaGbx"
        Me.DadosCorridaGbx.Size = New System.Drawing.Size(302, 412)
        Me.DadosCorridaGbx.TabIndex = 21
        Me.DadosCorridaGbx.TabStop = False
        Me.DadosCorridaGbx.Text = "Dados da Corrida"
        '
        'LiberarDepositoTxt
        '
        Me.LiberarDepositoTxt.BackColor = System.Drawing.Color.Tomato
        Me.LiberarDepositoTxt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LiberarDepositoTxt.ForeColor = System.Drawing.Color.White
        Me.LiberarDepositoTxt.Location = New System.Drawing.Point(1, 384)
        Me.LiberarDepositoTxt.Name = "LiberarDepositoTxt"
        Me.LiberarDepositoTxt.Size = New System.Drawing.Size(60, 20)
        Me.LiberarDepositoTxt.TabIndex = 32
        Me.LiberarDepositoTxt.Text = "Depósito"
        Me.LiberarDepositoTxt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DepositoLbl
        '
        Me.DepositoLbl.AutoSize = True
        Me.DepositoLbl.Location = New System.Drawing.Point(9, 361)
        Me.DepositoLbl.Name = "DepositoLbl"
        Me.DepositoLbl.Size = New System.Drawing.Size(52, 13)
        Me.DepositoLbl.TabIndex = 35
        Me.DepositoLbl.Text = "Depósito:"
        Me.DepositoLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DepositoTxt
        '
        Me.DepositoTxt.Location = New System.Drawing.Point(67, 358)
        Me.DepositoTxt.MaxLength = 6
        Me.DepositoTxt.Name = "DepositoTxt"
        Me.DepositoTxt.Size = New System.Drawing.Size(60, 20)
        Me.DepositoTxt.TabIndex = 34
        '
        'NomePerfilTxt
        '
        Me.NomePerfilTxt.Location = New System.Drawing.Point(172, 20)
        Me.NomePerfilTxt.MaxLength = 5
        Me.NomePerfilTxt.Name = "NomePerfilTxt"
        Me.NomePerfilTxt.Size = New System.Drawing.Size(124, 20)
        Me.NomePerfilTxt.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(133, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Perfil:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NomeDepositanteTxt
        '
        Me.NomeDepositanteTxt.Location = New System.Drawing.Point(133, 332)
        Me.NomeDepositanteTxt.MaxLength = 100
        Me.NomeDepositanteTxt.Name = "NomeDepositanteTxt"
        Me.NomeDepositanteTxt.Size = New System.Drawing.Size(163, 20)
        Me.NomeDepositanteTxt.TabIndex = 30
        Me.NomeDepositanteTxt.TabStop = False
        '
        'DepositanteTxt
        '
        Me.DepositanteTxt.Location = New System.Drawing.Point(67, 332)
        Me.DepositanteTxt.MaxLength = 6
        Me.DepositanteTxt.Name = "DepositanteTxt"
        Me.DepositanteTxt.Size = New System.Drawing.Size(60, 20)
        Me.DepositanteTxt.TabIndex = 29
        '
        'DepositanteLbl
        '
        Me.DepositanteLbl.AutoSize = True
        Me.DepositanteLbl.Location = New System.Drawing.Point(0, 335)
        Me.DepositanteLbl.Name = "DepositanteLbl"
        Me.DepositanteLbl.Size = New System.Drawing.Size(67, 13)
        Me.DepositanteLbl.TabIndex = 28
        Me.DepositanteLbl.Text = "Depositante:"
        Me.DepositanteLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoVrCorridaTxt
        '
        Me.NovoVrCorridaTxt.Location = New System.Drawing.Point(67, 306)
        Me.NovoVrCorridaTxt.MaxLength = 10
        Me.NovoVrCorridaTxt.Name = "NovoVrCorridaTxt"
        Me.NovoVrCorridaTxt.Size = New System.Drawing.Size(60, 20)
        Me.NovoVrCorridaTxt.TabIndex = 25
        '
        'NovoVrCorridaLbl
        '
        Me.NovoVrCorridaLbl.AutoSize = True
        Me.NovoVrCorridaLbl.Location = New System.Drawing.Point(27, 309)
        Me.NovoVrCorridaLbl.Name = "NovoVrCorridaLbl"
        Me.NovoVrCorridaLbl.Size = New System.Drawing.Size(34, 13)
        Me.NovoVrCorridaLbl.TabIndex = 24
        Me.NovoVrCorridaLbl.Text = "Valor:"
        Me.NovoVrCorridaLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoNomeTxt
        '
        Me.NovoNomeTxt.Location = New System.Drawing.Point(67, 72)
        Me.NovoNomeTxt.MaxLength = 100
        Me.NovoNomeTxt.Name = "NovoNomeTxt"
        Me.NovoNomeTxt.Size = New System.Drawing.Size(229, 20)
        Me.NovoNomeTxt.TabIndex = 7
        Me.NovoNomeTxt.TabStop = False
        '
        'NovoNomeLbl
        '
        Me.NovoNomeLbl.AutoSize = True
        Me.NovoNomeLbl.Location = New System.Drawing.Point(10, 75)
        Me.NovoNomeLbl.Name = "NovoNomeLbl"
        Me.NovoNomeLbl.Size = New System.Drawing.Size(51, 13)
        Me.NovoNomeLbl.TabIndex = 6
        Me.NovoNomeLbl.Text = "Empresa:"
        Me.NovoNomeLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoExtra1Txt
        '
        Me.NovoExtra1Txt.Location = New System.Drawing.Point(67, 254)
        Me.NovoExtra1Txt.MaxLength = 100
        Me.NovoExtra1Txt.Name = "NovoExtra1Txt"
        Me.NovoExtra1Txt.Size = New System.Drawing.Size(229, 20)
        Me.NovoExtra1Txt.TabIndex = 21
        '
        'NovoExtra1Lbl
        '
        Me.NovoExtra1Lbl.AutoSize = True
        Me.NovoExtra1Lbl.Location = New System.Drawing.Point(18, 257)
        Me.NovoExtra1Lbl.Name = "NovoExtra1Lbl"
        Me.NovoExtra1Lbl.Size = New System.Drawing.Size(43, 13)
        Me.NovoExtra1Lbl.TabIndex = 20
        Me.NovoExtra1Lbl.Text = "Extra 1:"
        Me.NovoExtra1Lbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoExtra2Txt
        '
        Me.NovoExtra2Txt.Location = New System.Drawing.Point(67, 280)
        Me.NovoExtra2Txt.MaxLength = 100
        Me.NovoExtra2Txt.Name = "NovoExtra2Txt"
        Me.NovoExtra2Txt.Size = New System.Drawing.Size(229, 20)
        Me.NovoExtra2Txt.TabIndex = 23
        '
        'NovoExtra2Lbl
        '
        Me.NovoExtra2Lbl.AutoSize = True
        Me.NovoExtra2Lbl.Location = New System.Drawing.Point(18, 283)
        Me.NovoExtra2Lbl.Name = "NovoExtra2Lbl"
        Me.NovoExtra2Lbl.Size = New System.Drawing.Size(43, 13)
        Me.NovoExtra2Lbl.TabIndex = 22
        Me.NovoExtra2Lbl.Text = "Extra 2:"
        Me.NovoExtra2Lbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoCcTxt
        '
        Me.NovoCcTxt.Location = New System.Drawing.Point(67, 150)
        Me.NovoCcTxt.MaxLength = 25
        Me.NovoCcTxt.Name = "NovoCcTxt"
        Me.NovoCcTxt.Size = New System.Drawing.Size(229, 20)
        Me.NovoCcTxt.TabIndex = 13
        '
        'NovoCcLbl
        '
        Me.NovoCcLbl.AutoSize = True
        Me.NovoCcLbl.Location = New System.Drawing.Point(37, 153)
        Me.NovoCcLbl.Name = "NovoCcLbl"
        Me.NovoCcLbl.Size = New System.Drawing.Size(24, 13)
        Me.NovoCcLbl.TabIndex = 12
        Me.NovoCcLbl.Text = "CC:"
        Me.NovoCcLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoDestinoTxt
        '
        Me.NovoDestinoTxt.Location = New System.Drawing.Point(67, 228)
        Me.NovoDestinoTxt.MaxLength = 80
        Me.NovoDestinoTxt.Name = "NovoDestinoTxt"
        Me.NovoDestinoTxt.Size = New System.Drawing.Size(229, 20)
        Me.NovoDestinoTxt.TabIndex = 19
        '
        'NovoDestinoLbl
        '
        Me.NovoDestinoLbl.AutoSize = True
        Me.NovoDestinoLbl.Location = New System.Drawing.Point(15, 231)
        Me.NovoDestinoLbl.Name = "NovoDestinoLbl"
        Me.NovoDestinoLbl.Size = New System.Drawing.Size(46, 13)
        Me.NovoDestinoLbl.TabIndex = 18
        Me.NovoDestinoLbl.Text = "Destino:"
        Me.NovoDestinoLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovaOrigemTxt
        '
        Me.NovaOrigemTxt.Location = New System.Drawing.Point(67, 202)
        Me.NovaOrigemTxt.MaxLength = 80
        Me.NovaOrigemTxt.Name = "NovaOrigemTxt"
        Me.NovaOrigemTxt.Size = New System.Drawing.Size(229, 20)
        Me.NovaOrigemTxt.TabIndex = 17
        '
        'NovaOrigemLbl
        '
        Me.NovaOrigemLbl.AutoSize = True
        Me.NovaOrigemLbl.Location = New System.Drawing.Point(18, 205)
        Me.NovaOrigemLbl.Name = "NovaOrigemLbl"
        Me.NovaOrigemLbl.Size = New System.Drawing.Size(43, 13)
        Me.NovaOrigemLbl.TabIndex = 16
        Me.NovaOrigemLbl.Text = "Origem:"
        Me.NovaOrigemLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoUsuarioTxt
        '
        Me.NovoUsuarioTxt.Location = New System.Drawing.Point(67, 176)
        Me.NovoUsuarioTxt.MaxLength = 60
        Me.NovoUsuarioTxt.Name = "NovoUsuarioTxt"
        Me.NovoUsuarioTxt.Size = New System.Drawing.Size(229, 20)
        Me.NovoUsuarioTxt.TabIndex = 15
        '
        'NovoUsuarioLbl
        '
        Me.NovoUsuarioLbl.AutoSize = True
        Me.NovoUsuarioLbl.Location = New System.Drawing.Point(15, 179)
        Me.NovoUsuarioLbl.Name = "NovoUsuarioLbl"
        Me.NovoUsuarioLbl.Size = New System.Drawing.Size(46, 13)
        Me.NovoUsuarioLbl.TabIndex = 14
        Me.NovoUsuarioLbl.Text = "Usuário:"
        Me.NovoUsuarioLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovaMatriculaTxt
        '
        Me.NovaMatriculaTxt.Location = New System.Drawing.Point(67, 124)
        Me.NovaMatriculaTxt.MaxLength = 25
        Me.NovaMatriculaTxt.Name = "NovaMatriculaTxt"
        Me.NovaMatriculaTxt.Size = New System.Drawing.Size(229, 20)
        Me.NovaMatriculaTxt.TabIndex = 11
        '
        'NovaMatriculaLbl
        '
        Me.NovaMatriculaLbl.AutoSize = True
        Me.NovaMatriculaLbl.Location = New System.Drawing.Point(6, 127)
        Me.NovaMatriculaLbl.Name = "NovaMatriculaLbl"
        Me.NovaMatriculaLbl.Size = New System.Drawing.Size(55, 13)
        Me.NovaMatriculaLbl.TabIndex = 10
        Me.NovaMatriculaLbl.Text = "Matrícula:"
        Me.NovaMatriculaLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoVoucherTxt
        '
        Me.NovoVoucherTxt.Location = New System.Drawing.Point(67, 98)
        Me.NovoVoucherTxt.MaxLength = 16
        Me.NovoVoucherTxt.Name = "NovoVoucherTxt"
        Me.NovoVoucherTxt.Size = New System.Drawing.Size(60, 20)
        Me.NovoVoucherTxt.TabIndex = 9
        '
        'NovoVoucherLbl
        '
        Me.NovoVoucherLbl.AutoSize = True
        Me.NovoVoucherLbl.Location = New System.Drawing.Point(11, 101)
        Me.NovoVoucherLbl.Name = "NovoVoucherLbl"
        Me.NovoVoucherLbl.Size = New System.Drawing.Size(50, 13)
        Me.NovoVoucherLbl.TabIndex = 8
        Me.NovoVoucherLbl.Text = "Voucher:"
        Me.NovoVoucherLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'AtualizarMatriculaChk
        '
        Me.AtualizarMatriculaChk.AutoSize = True
        Me.AtualizarMatriculaChk.Location = New System.Drawing.Point(133, 360)
        Me.AtualizarMatriculaChk.Name = "AtualizarMatriculaChk"
        Me.AtualizarMatriculaChk.Size = New System.Drawing.Size(158, 17)
        Me.AtualizarMatriculaChk.TabIndex = 31
        Me.AtualizarMatriculaChk.Text = "Atualizar matrícula motorista"
        Me.AtualizarMatriculaChk.UseVisualStyleBackColor = True
        '
        'GravarBtn
        '
        Me.GravarBtn.Location = New System.Drawing.Point(194, 382)
        Me.GravarBtn.Name = "GravarBtn"
        Me.GravarBtn.Size = New System.Drawing.Size(102, 23)
        Me.GravarBtn.TabIndex = 33
        Me.GravarBtn.Text = "&4-Gravar"
        Me.GravarBtn.UseVisualStyleBackColor = True
        '
        'NovaFormaPagtoCbx
        '
        Me.NovaFormaPagtoCbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NovaFormaPagtoCbx.FormattingEnabled = True
        Me.NovaFormaPagtoCbx.Location = New System.Drawing.Point(194, 306)
        Me.NovaFormaPagtoCbx.Name = "NovaFormaPagtoCbx"
        Me.NovaFormaPagtoCbx.Size = New System.Drawing.Size(102, 21)
        Me.NovaFormaPagtoCbx.TabIndex = 27
        '
        'NovoContratoTxt
        '
        Me.NovoContratoTxt.Location = New System.Drawing.Point(67, 46)
        Me.NovoContratoTxt.MaxLength = 6
        Me.NovoContratoTxt.Name = "NovoContratoTxt"
        Me.NovoContratoTxt.Size = New System.Drawing.Size(60, 20)
        Me.NovoContratoTxt.TabIndex = 5
        '
        'NovoPrefixoTxt
        '
        Me.NovoPrefixoTxt.Location = New System.Drawing.Point(67, 20)
        Me.NovoPrefixoTxt.MaxLength = 5
        Me.NovoPrefixoTxt.Name = "NovoPrefixoTxt"
        Me.NovoPrefixoTxt.Size = New System.Drawing.Size(60, 20)
        Me.NovoPrefixoTxt.TabIndex = 1
        '
        'NovaFormaPagtoLbl
        '
        Me.NovaFormaPagtoLbl.AutoSize = True
        Me.NovaFormaPagtoLbl.Location = New System.Drawing.Point(133, 309)
        Me.NovaFormaPagtoLbl.Name = "NovaFormaPagtoLbl"
        Me.NovaFormaPagtoLbl.Size = New System.Drawing.Size(55, 13)
        Me.NovaFormaPagtoLbl.TabIndex = 26
        Me.NovaFormaPagtoLbl.Text = "Forma Pg:"
        Me.NovaFormaPagtoLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoContratoLbl
        '
        Me.NovoContratoLbl.AutoSize = True
        Me.NovoContratoLbl.Location = New System.Drawing.Point(11, 49)
        Me.NovoContratoLbl.Name = "NovoContratoLbl"
        Me.NovoContratoLbl.Size = New System.Drawing.Size(50, 13)
        Me.NovoContratoLbl.TabIndex = 4
        Me.NovoContratoLbl.Text = "Contrato:"
        Me.NovoContratoLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'NovoPrefixoLbl
        '
        Me.NovoPrefixoLbl.AutoSize = True
        Me.NovoPrefixoLbl.Location = New System.Drawing.Point(19, 23)
        Me.NovoPrefixoLbl.Name = "NovoPrefixoLbl"
        Me.NovoPrefixoLbl.Size = New System.Drawing.Size(42, 13)
        Me.NovoPrefixoLbl.TabIndex = 0
        Me.NovoPrefixoLbl.Text = "Prefixo:"
        Me.NovoPrefixoLbl.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DvwQrusComissionadas
        '
        Me.DvwQrusComissionadas.AllowUserToOrderColumns = True
        Me.DvwQrusComissionadas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwQrusComissionadas.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwQrusComissionadas.Location = New System.Drawing.Point(376, 12)
        Me.DvwQrusComissionadas.Name = "DvwQrusComissionadas"
        Me.DvwQrusComissionadas.Size = New System.Drawing.Size(50, 20)
        Me.DvwQrusComissionadas.TabIndex = 35
        '
        'QtaBtn
        '
        Me.QtaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QtaBtn.Location = New System.Drawing.Point(921, 456)
        Me.QtaBtn.Name = "QtaBtn"
        Me.QtaBtn.Size = New System.Drawing.Size(54, 23)
        Me.QtaBtn.TabIndex = 19
        Me.QtaBtn.Text = "&2-QTA"
        Me.QtaBtn.UseVisualStyleBackColor = True
        '
        'BoletoPbx
        '
        Me.BoletoPbx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoletoPbx.Location = New System.Drawing.Point(320, 83)
        Me.BoletoPbx.Name = "BoletoPbx"
        Me.BoletoPbx.Size = New System.Drawing.Size(736, 318)
        Me.BoletoPbx.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.BoletoPbx.TabIndex = 19
        Me.BoletoPbx.TabStop = False
        '
        'PerfilChk
        '
        Me.PerfilChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PerfilChk.AutoSize = True
        Me.PerfilChk.Location = New System.Drawing.Point(328, 433)
        Me.PerfilChk.Name = "PerfilChk"
        Me.PerfilChk.Size = New System.Drawing.Size(70, 17)
        Me.PerfilChk.TabIndex = 41
        Me.PerfilChk.Text = "Perfil"
        Me.PerfilChk.UseVisualStyleBackColor = True
        '
        'VisualizarVoucherChk
        '
        Me.VisualizarVoucherChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VisualizarVoucherChk.AutoSize = True
        Me.VisualizarVoucherChk.Location = New System.Drawing.Point(840, 433)
        Me.VisualizarVoucherChk.Name = "VisualizarVoucherChk"
        Me.VisualizarVoucherChk.Size = New System.Drawing.Size(112, 17)
        Me.VisualizarVoucherChk.TabIndex = 16
        Me.VisualizarVoucherChk.Text = "Visualizar voucher"
        Me.VisualizarVoucherChk.UseVisualStyleBackColor = True
        '
        'QrusSemValorChk
        '
        Me.QrusSemValorChk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QrusSemValorChk.AutoSize = True
        Me.QrusSemValorChk.Location = New System.Drawing.Point(953, 433)
        Me.QrusSemValorChk.Name = "QrusSemValorChk"
        Me.QrusSemValorChk.Size = New System.Drawing.Size(103, 17)
        Me.QrusSemValorChk.TabIndex = 17
        Me.QrusSemValorChk.Text = "QRUs sem valor"
        Me.QrusSemValorChk.UseVisualStyleBackColor = True
        '
        'ComissionadasBtn
        '
        Me.ComissionadasBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComissionadasBtn.Location = New System.Drawing.Point(297, 456)
        Me.ComissionadasBtn.Name = "ComissionadasBtn"
        Me.ComissionadasBtn.Size = New System.Drawing.Size(47, 23)
        Me.ComissionadasBtn.TabIndex = 7
        Me.ComissionadasBtn.Text = "&3-Comissionadas"
        Me.ComissionadasBtn.UseVisualStyleBackColor = True
        '
        'QrusTxt
        '
        Me.QrusTxt.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.QrusTxt.Location = New System.Drawing.Point(485, 407)
        Me.QrusTxt.Name = "QrusTxt"
        Me.QrusTxt.Size = New System.Drawing.Size(349, 20)
        Me.QrusTxt.TabIndex = 28
        '
        'CorridaBoletoIdLbl
        '
        Me.CorridaBoletoIdLbl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CorridaBoletoIdLbl.AutoSize = True
        Me.CorridaBoletoIdLbl.Location = New System.Drawing.Point(440, 410)
        Me.CorridaBoletoIdLbl.Name = "CorridaBoletoIdLbl"
        Me.CorridaBoletoIdLbl.Size = New System.Drawing.Size(39, 13)
        Me.CorridaBoletoIdLbl.TabIndex = 29
        Me.CorridaBoletoIdLbl.Text = "QRUs:"
        '
        'ReativarCorridaBtn
        '
        Me.ReativarCorridaBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReativarCorridaBtn.Location = New System.Drawing.Point(320, 405)
        Me.ReativarCorridaBtn.Name = "ReativarCorridaBtn"
        Me.ReativarCorridaBtn.Size = New System.Drawing.Size(114, 23)
        Me.ReativarCorridaBtn.TabIndex = 30
        Me.ReativarCorridaBtn.Text = "&Reativar corrida"
        Me.ReativarCorridaBtn.UseVisualStyleBackColor = True
        '
        'ValoresQruBtn
        '
        Me.ValoresQruBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValoresQruBtn.Location = New System.Drawing.Point(840, 405)
        Me.ValoresQruBtn.Name = "ValoresQruBtn"
        Me.ValoresQruBtn.Size = New System.Drawing.Size(105, 23)
        Me.ValoresQruBtn.TabIndex = 36
        Me.ValoresQruBtn.Text = "Valores QRU"
        Me.ValoresQruBtn.UseVisualStyleBackColor = True
        '
        'ValoresMotBtn
        '
        Me.ValoresMotBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValoresMotBtn.Location = New System.Drawing.Point(951, 405)
        Me.ValoresMotBtn.Name = "ValoresMotBtn"
        Me.ValoresMotBtn.Size = New System.Drawing.Size(105, 23)
        Me.ValoresMotBtn.TabIndex = 37
        Me.ValoresMotBtn.Text = "Valores MOT"
        Me.ValoresMotBtn.UseVisualStyleBackColor = True
        '
        'QrusPorDepositoBtn
        '
        Me.QrusPorDepositoBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QrusPorDepositoBtn.Location = New System.Drawing.Point(350, 456)
        Me.QrusPorDepositoBtn.Name = "QrusPorDepositoBtn"
        Me.QrusPorDepositoBtn.Size = New System.Drawing.Size(48, 23)
        Me.QrusPorDepositoBtn.TabIndex = 38
        Me.QrusPorDepositoBtn.Text = "&4-QRUS/depósito"
        Me.QrusPorDepositoBtn.UseVisualStyleBackColor = True
        '
        'DvwQrusDepositos
        '
        Me.DvwQrusDepositos.AllowUserToOrderColumns = True
        Me.DvwQrusDepositos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DvwQrusDepositos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwQrusDepositos.Location = New System.Drawing.Point(432, 12)
        Me.DvwQrusDepositos.Name = "DvwQrusDepositos"
        Me.DvwQrusDepositos.Size = New System.Drawing.Size(50, 20)
        Me.DvwQrusDepositos.TabIndex = 39
        '
        'DvwResumoDepositos
        '
        Me.DvwResumoDepositos.AllowUserToOrderColumns = True
        Me.DvwResumoDepositos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DvwResumoDepositos.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DvwResumoDepositos.Location = New System.Drawing.Point(488, 12)
        Me.DvwResumoDepositos.Name = "DvwResumoDepositos"
        Me.DvwResumoDepositos.Size = New System.Drawing.Size(50, 20)
        Me.DvwResumoDepositos.TabIndex = 40
        '
        'FRMCRFC1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1068, 491)
        Me.Controls.Add(Me.PerfilChk)
        Me.Controls.Add(Me.DvwResumoDepositos)
        Me.Controls.Add(Me.DvwQrusDepositos)
        Me.Controls.Add(Me.QrusPorDepositoBtn)
        Me.Controls.Add(Me.ValoresMotBtn)
        Me.Controls.Add(Me.ValoresQruBtn)
        Me.Controls.Add(Me.DvwResumo)
        Me.Controls.Add(Me.ReativarCorridaBtn)
        Me.Controls.Add(Me.CorridaBoletoIdLbl)
        Me.Controls.Add(Me.QrusTxt)
        Me.Controls.Add(Me.ComissionadasBtn)
        Me.Controls.Add(Me.DvwQrusComissionadas)
        Me.Controls.Add(Me.QrusSemValorChk)
        Me.Controls.Add(Me.VisualizarVoucherChk)
        Me.Controls.Add(Me.BoletoPbx)
        Me.Controls.Add(Me.QtaBtn)
        Me.Controls.Add(Me.FormaPagtoCbx)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.EmpresaCbx)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SituacaoCbx)
        Me.Controls.Add(Me.StatusTxt)
        Me.Controls.Add(Me.DataAteLbl)
        Me.Controls.Add(Me.DataDeLbl)
        Me.Controls.Add(Me.DataAtePkr)
        Me.Controls.Add(Me.DataDePkr)
        Me.Controls.Add(Me.PesquisarBtn)
        Me.Controls.Add(Me.CampoCbx)
        Me.Controls.Add(Me.DvwQrus)
        Me.Controls.Add(Me.SairBtn)
        Me.Controls.Add(Me.DadosCorridaGbx)
        Me.Name = "FRMCRFC1"
        Me.Text = "FRMCRFC1 - Consulta QRUs"
        CType(Me.DvwResumo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwQrus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DadosCorridaGbx.ResumeLayout(False)
        Me.DadosCorridaGbx.PerformLayout()
        CType(Me.DvwQrusComissionadas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BoletoPbx, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwQrusDepositos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DvwResumoDepositos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
